''' <summary>
''' Holds one set of status-display values: whether reporting is on, whether a menu is enabled,
''' extra title text, progress-panel visibility and percentage, and a numbered status message. Each
''' property only reads or writes its own backing field, with no validation or side effects, so
''' ProgressPercentage takes any integer, including negatives or values over 100. The two string
''' fields start as empty strings but can be set to Nothing. The values are independent of one
''' another, so they can be set in any order.
''' </summary>
Public Class MITAREXStatusInfo

#Region "Class Level Declaration"

    Private mbIsReporting As Boolean
    Private mbMenuEnabled As Boolean
    Private msAppendTitle As String = String.Empty
    Private mbProgressPanelVisible As Boolean
    Private miProgressPercentage As Integer

    Private miStatusMsgNumber As Integer
    Private msStatusMsgMessage As String = String.Empty

#End Region

#Region "Properties"

    Public Property IsReporting() As Boolean
        Get
            Return mbIsReporting
        End Get
        Set(ByVal value As Boolean)
            mbIsReporting = value
        End Set
    End Property

    Public Property MenuEnabled() As Boolean
        Get
            Return mbMenuEnabled
        End Get
        Set(ByVal value As Boolean)
            mbMenuEnabled = value
        End Set
    End Property

    Public Property AppendTitle() As String
        Get
            Return msAppendTitle
        End Get
        Set(ByVal value As String)
            msAppendTitle = value
        End Set
    End Property

    Public Property ProgressPanelVisible() As Boolean
        Get
            Return mbProgressPanelVisible
        End Get
        Set(ByVal value As Boolean)
            mbProgressPanelVisible = value
        End Set
    End Property

    Public Property ProgressPercentage() As Integer
        Get
            Return miProgressPercentage
        End Get
        Set(ByVal value As Integer)
            miProgressPercentage = value
        End Set
    End Property

    Public Property StatusMsgNumber() As Integer
        Get
            Return miStatusMsgNumber
        End Get
        Set(ByVal value As Integer)
            miStatusMsgNumber = value
        End Set
    End Property

    Public Property StatusMsgMessage() As String
        Get
            Return msStatusMsgMessage
        End Get
        Set(ByVal value As String)
            msStatusMsgMessage = value
        End Set
    End Property

#End Region

End Class
