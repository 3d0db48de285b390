''' <summary>
''' Carries one financial transaction message together with its transaction and record IDs, error
''' description, external system and unique IDs, agent name and override and posting-date flags.
''' Setting Message also passes the same text to FT1Seg, an NGEPMCFT1Segment created along with each
''' instance, so the segment object always receives the latest message text. The other members
''' simply store and return their values.
''' </summary>
Public Class NGEPMCEMRMessage

    ''' <summary>
    ''' Holds the message text exactly as set; its copy is also passed to FT1Seg.
    ''' </summary>
    Dim msMessage As String
    Dim msTransactionID As String
    Dim mlRecordID As Integer
    Dim msErrorDescription As String
    Dim msExtSystemID As String
    Dim msExtUniqID As String
    Dim msAgentName As String
    ''' <summary>
    ''' The flags are kept as strings and are not interpreted here.
    ''' </summary>
    Dim msOverrideFlag As String
    Dim msPostingDateFlag As String

    Public ReadOnly Property Messages() As Collection
        '---------------------------------------------------------------------------------------
        Get
            Messages = Nothing

        End Get
    End Property

    Private Function ParseMessages() As Boolean
    End Function
    '---------------------------------------------------------------------------------------
    Public Property RecordID() As Integer
        '---------------------------------------------------------------------------------------
        Get
            RecordID = mlRecordID
        End Get
        Set(ByVal Value As Integer)
            mlRecordID = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property TransactionID() As String
        '---------------------------------------------------------------------------------------
        Get
            TransactionID = msTransactionID
        End Get
        Set(ByVal Value As String)
            msTransactionID = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property Message() As String
        '---------------------------------------------------------------------------------------
        Get
            Message = msMessage
        End Get
        Set(ByVal Value As String)
            msMessage = Value
            ' The text goes to whichever segment object FT1Seg refers to at the time, so FT1Seg
            ' must not be Nothing when Message is set.
            FT1Seg.Message = msMessage
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property ErrorDescription() As String
        '---------------------------------------------------------------------------------------
        Get
            ErrorDescription = msErrorDescription
        End Get
        Set(ByVal Value As String)
            msErrorDescription = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property ExtSystemID() As String
        '---------------------------------------------------------------------------------------
        Get
            ExtSystemID = msExtSystemID
        End Get
        Set(ByVal Value As String)
            msExtSystemID = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property ExtUniqID() As String
        '---------------------------------------------------------------------------------------
        Get
            ExtUniqID = msExtUniqID
        End Get
        Set(ByVal Value As String)
            msExtUniqID = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property AgentName() As String
        '---------------------------------------------------------------------------------------
        Get
            AgentName = msAgentName
        End Get
        Set(ByVal Value As String)
            msAgentName = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property OverrideFlag() As String
        '---------------------------------------------------------------------------------------
        Get
            OverrideFlag = msOverrideFlag
        End Get
        Set(ByVal Value As String)
            msOverrideFlag = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property PostingDateFlag() As String
        '---------------------------------------------------------------------------------------
        Get
            PostingDateFlag = msPostingDateFlag
        End Get
        Set(ByVal Value As String)
            msPostingDateFlag = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Sub ParseMultipleMsgSegments(ByVal iValue As Short)
    End Sub


    ''' <summary>
    ''' A public field created with each instance; callers may replace it, and later Message
    ''' assignments go to the replacement.
    ''' </summary>
    Public FT1Seg As New NGEPMCFT1Segment

    Private Sub Class_Terminate_Renamed()
        ' Dropping the reference leaves FT1Seg as Nothing, after which setting Message would fail.
        FT1Seg = Nothing

    End Sub
End Class
