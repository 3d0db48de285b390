' Records a significant event for a person when privacy-notice data changes; the four string
' properties only hold values and are not read by the logging method. MMLogSigEvents adds a
' temporary layer to the shared gcSigEvents collection and tags its events with the person as
' patient source. It then adds one PrivacyNoticeModified event carrying the old and new data,
' saves it, and removes the layer on both the normal and the error path.
Imports GalraNo.Epm.Components.SignificantEvents

Class MITAREXPrivacyNotice

    Private msPrivacyNoticeIssued As String
    Private msPrivacyNoticeReceived As String
    Private msPrivacyNoticeReason As String
    Private msPrivacyNoticeNotes As String

    Public Property PrivacyNoticeIssued() As String
        Get
            PrivacyNoticeIssued = msPrivacyNoticeIssued
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeIssued = Value
        End Set
    End Property

    Public Property PrivacyNoticeReceived() As String
        Get
            PrivacyNoticeReceived = msPrivacyNoticeReceived
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeReceived = Value
        End Set
    End Property

    Public Property PrivacyNoticeReason() As String
        Get
            PrivacyNoticeReason = msPrivacyNoticeReason
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeReason = Value
        End Set
    End Property

    Public Property PrivacyNoticeNotes() As String
        Get
            PrivacyNoticeNotes = msPrivacyNoticeNotes
        End Get
        Set(ByVal Value As String)
            msPrivacyNoticeNotes = Value
        End Set
    End Property

    Public Sub MMLogSigEvents(ByRef sOldData As String, ByRef sNewData As String, ByRef sPersonID As String, ByRef sDesc As String)
        Dim oEvent As GalraNo.Epm.Components.SignificantEvents.MITAREXEvent
        Dim oEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXEvents
        Dim oMMLayer As GalraNo.Epm.Components.SignificantEvents.MITAREXLayer
        Dim oTranType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        On Error GoTo PROC_ERR

        ' The layer stays in the shared gcSigEvents collection until Remove is called with its
        ' Index, so every exit path below has to remove it.
        oMMLayer = gcSigEvents.MMLayers.Add(Nothing)
        oEvents = oMMLayer.MMEvents
        oEvents.MMSourceIDs(GalraNo.Epm.Components.SignificantEvents.SourceIDConstants.PatientID).ID = sPersonID

        oEvent = oEvents.Add(Nothing)

        With oEvent
            .PracticeID = gcMisc.PracticeID
            .ID = GalraNo.Epm.Components.SignificantEvents.EventIDConstants.PrivacyNoticeModified
            .Reason = sDesc
            ' Appends to whatever Message the new event already holds rather than replacing it,
            ' e.g. an existing "X" with sDesc "Y" becomes "X--Y".
            .Message = .Message & "--" & sDesc
            .OldData = sOldData
            .NewData = sNewData
        End With

        With oEvents
            ' Save must come before Clear, or the event would be dropped before it is written.
            .Save()
            .Clear()
        End With

        With gcSigEvents.MMLayers
            .Remove(oMMLayer.Index)
        End With

PROC_EXIT:
        oTranType = Nothing
        oEvent = Nothing
        oEvents = Nothing
        oMMLayer = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLogSigEvents")
        ' GoTo -1 ends the active error so that Resume Next takes effect; without it a failure in
        ' the cleanup Remove would not be trapped.
        On Error GoTo -1
        On Error Resume Next
        If Not oMMLayer Is Nothing Then gcSigEvents.MMLayers.Remove(oMMLayer.Index)
        GoTo PROC_EXIT

    End Sub
End Class
