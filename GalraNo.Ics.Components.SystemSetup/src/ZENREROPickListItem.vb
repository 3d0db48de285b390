' Holds one pick-list entry: its GUID, description and sequence number, plus the key it is stored
' under in ZENREROPickList. GUID values go through FixGUID_ both when set and when read.
Option Compare Text

Public Class ZENREROPickListItem

    #Region "Private Variables"
    Private _
        miSequence As Integer, _
        msDesc As String, _
        msGUID As String, _
        msColKey As String

    Private Const COL_KEY_PREFIX As String = "COLKEY~"
    #End Region

    #Region "Constructor"
    Public Sub New()

        msDesc = String.Empty : msGUID = String.Empty : msColKey = String.Empty

    End Sub
    #End Region

    #Region "Public Properties"
    Public Property ColKey() As String
        Get
            ' The key is fixed the first time it is read. With Desc "Red" it becomes "COLKEY~Red"
            ' and stays so even if Desc changes later. Reading it before Desc is set freezes it as
            ' the bare prefix.
            If String.IsNullOrEmpty(msColKey) Then
                msColKey = COL_KEY_PREFIX & msDesc
            End If

            Return msColKey
        End Get

        Set(ByVal sColKey As String)
            ' Once a key exists, including one produced by an earlier read, any further set
            ' throws.
            If Not String.IsNullOrEmpty(msColKey) Then
                Throw New ApplicationException("The ColKey property is already set.  If you would like to use a custom ColKey value, it must be set before the Name property.")
            Else
                msColKey = sColKey
            End If
        End Set
    End Property

    Public Property GUID() As String
        Get
            Return FixGUID_(msGUID)
        End Get
        Set(ByVal sGUID As String)
            msGUID = FixGUID_(sGUID)
        End Set
    End Property

    Public Property Desc() As String
        Get
            Return msDesc
        End Get
        Set(ByVal sDesc As String)
            msDesc = sDesc
        End Set
    End Property

    Public Property SequenceNumber() As Integer
        Get
            Return miSequence
        End Get
        Set(ByVal iSequence As Integer)
            miSequence = iSequence
        End Set
    End Property
    #End Region

End Class
