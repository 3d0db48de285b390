' Runs the chart detail form from load to close: it fills the form, tracks unsaved edits, prompts
' on close and logs scripted changes to the chart user-defined fields as significant events. Load
' runs a fixed sequence while mbLoading is set, so most text-change handlers do not mark the form
' dirty, and it clears mbDirty at the end. The co-manage and referring text boxes share one list
' box (lstSearch) and one timer (tmrSearch), and mySearchMode decides which search helper receives
' their events. Each text box's Enter handler sets mySearchMode, so the helper that last gained
' focus handles the list box and timer events.
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Collections

Partial Friend Class frmChartDtl
    Inherits NGEPMBaseForm

	
	''' <summary>
	''' Compares the eight saved original values with the current txtUD texts and logs one event per
	''' changed field. The original array is zero-based and the control array starts at 1, so
	''' masChartUDOriginalValues(0) pairs with txtUD(1). On success and on error alike, CleanUp
	''' clears the flag and the array, so a second call does nothing until the originals are saved
	''' again.
	''' </summary>
	Private Sub TrackChartUDFields()
		'This procedure calls a sub
		' to record any scripted changes to the Chart UD fields for entries in the Significant Events Tracking log.
		
		On Error GoTo ErrHandler
		
		' Without this guard the calls below would index masChartUDOriginalValues, which CleanUp
		' sets to Nothing after every run.
		If Not mbOrigPHIValuesSaved Then Exit Sub
			
		LogChartUDSigEvents(masChartUDOriginalValues(0), (txtUD(1).Text), EventIDConstants.evtscripted_CND_1_value, 1)
		LogChartUDSigEvents(masChartUDOriginalValues(1), (txtUD(2).Text), EventIDConstants.evtscripted_CND_2_value, 2)
		LogChartUDSigEvents(masChartUDOriginalValues(2), (txtUD(3).Text), EventIDConstants.evtscripted_CND_3_value, 3)
		LogChartUDSigEvents(masChartUDOriginalValues(3), (txtUD(4).Text), EventIDConstants.evtscripted_CND_4_value, 4)
		LogChartUDSigEvents(masChartUDOriginalValues(4), (txtUD(5).Text), EventIDConstants.evtscripted_CND_5_value, 5)
		LogChartUDSigEvents(masChartUDOriginalValues(5), (txtUD(6).Text), EventIDConstants.evtscripted_CND_6_value, 6)
		LogChartUDSigEvents(masChartUDOriginalValues(6), (txtUD(7).Text), EventIDConstants.evtscripted_CND_7_value, 7)
		LogChartUDSigEvents(masChartUDOriginalValues(7), (txtUD(8).Text), EventIDConstants.evtscripted_CND_8_value, 8)
			
' An error in one field jumps here, so the fields after it are not logged for this run.
CleanUp:
		mbOrigPHIValuesSaved = False
		masChartUDOriginalValues = Nothing
		Exit Sub
		
ErrHandler: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "TrackChartUDFields")
		GoTo CleanUp
	End Sub
	
	''' <summary>
	''' Logs only when the trimmed new value differs from the old one. Only the new value is
	''' trimmed, so old "A" against new "A " logs nothing, while old "A " against new "A" logs a
	''' change. Each call builds its own layer, saves one event and then removes the layer from the
	''' global collection.
	''' </summary>
	Private Sub LogChartUDSigEvents(ByRef sOldValue As String, ByRef sNewValue As String, ByRef eID As EventIDConstants, ByVal iUDField As Integer)
		'right now, used exclusively to log entries to the Significant Events Tracking log for
		'changes scripted to the chart user definable fields
		
		On Error GoTo ErrHandler
		
		Dim cObjEvents As MITAREXEvents
		Dim cObjEvns As MITAREXEvent
		Dim cLayer As MITAREXLayer
		Dim tmp As Object
		
		If Trim(sNewValue) <> sOldValue Then
			' A fresh layer on the global gcSigEvents collection holds this single event; the
			' chart source ID set below ties it to the current person.
			cLayer = gcSigEvents.MMLayers.Add()
			cObjEvents = cLayer.MMEvents
			cObjEvents.MMSourceIDs(SourceIDConstants.sourceid_chart).ID = msPersonID
			cObjEvns = cObjEvents.Add()
			If Len(Trim(sOldValue)) = 0 Then
				sOldValue = "<none>"
			End If
			If Len(Trim(sNewValue)) = 0 Then
				sNewValue = "<none>"
			End If
			With cObjEvns
				.PracticeID = gcMisc.PracticeID
				.ID = eID
				.OldData = sOldValue
				.NewData = sNewValue
			End With
			With cObjEvents
				' Save writes the event and Clear empties the collection, so it cannot be saved a
				' second time through this layer.
				.Save()
				.Clear()
			End With
			' The index is read before Remove and written back to the local layer object
			' afterwards; removal keeps temporary layers from piling up in gcSigEvents across
			' calls.
			tmp = cLayer.Index
			gcSigEvents.MMLayers.Remove(tmp)
			cLayer.Index = tmp
		End If
ExitSub: 
		cObjEvns = Nothing
		cObjEvents = Nothing
		cLayer = Nothing
		Exit Sub
		
ErrHandler: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "LogChartUDSigEvents")
		' On Error GoTo -1 resets the active error, so the Resume Next that follows takes effect
		' inside the handler; a failure while removing the layer then does not re-enter it.
		On Error GoTo -1
		On Error Resume Next
		' Cleans up the temporary layer when the error came after it was created; cLayer is still
		' Nothing if the failure came earlier.
		If Not cLayer Is Nothing Then gcSigEvents.MMLayers.Remove(cLayer.Index)
		GoTo ExitSub
	End Sub
	

    ''' <summary>
    ''' Lets the referring search helper run its button action, the same path as typing in
    ''' txtReferring.
    ''' </summary>
    Private Sub cmdReferring_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdReferring.ClickEvent

        mcReferringSearch.ButtonClick()

    End Sub

    ''' <summary>
    ''' Builds a descriptor for the patient row matching the current practice and person, then hands
    ''' it to the who/when viewer with time zones enabled.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdWhoWhen.ClickEvent

        Dim cObjODBC As New MITAREXTransType
        Dim cObjWhoWhen As New MITAREXWhoWhen(gcMisc, gcODBC)

        With cObjODBC
            .Init()
            .Table = "patient"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & msPersonID & "'"
        End With

        'transfer the value
        InitPass(cObjWhoWhen)

        With cObjWhoWhen
            .TimeZoneEnabled = True
            .TransObject = cObjODBC
            .Go()
        End With

        cObjODBC = Nothing
        cObjWhoWhen = Nothing

    End Sub


    ''' <summary>
    ''' The order matters: mbLoading is set before any data is loaded, and the originals are saved
    ''' only after SQL("SELECT") and the caption lookup. The co-manage checkbox handler is then run
    ''' once against the loaded state. mbDirty is cleared at the end because txtUD_TextChanged
    ''' ignores mbLoading and may have set it while the fields were filled.
    ''' </summary>
    Private Sub frmChartDtl_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        gcMisc.SetFormDefaults(Me, True)

        SetTabOrder()

        mbLoading = True
        mbOrigPHIValuesSaved = False
        FormUseObjects()
        InitSearch()
        SQL("LOAD")
        SQL("SELECT")
        PositionControls()

        NGGetPersonInfo()

        SaveOriginalChartUDValues()


        chkCoManage_CheckStateChanged(chkCoManage, New System.EventArgs())

        ValidateData(False)
        ' Seeds the privacy notice helper with the values just loaded into the notice controls.
        With mcPrivacyNotice
            .PrivacyNoticeIssued = txtNoticeSent.Text
            .PrivacyNoticeReceived = txtNoticeReceived.Text
            .PrivacyNoticeReason = cboNotice.Text
            .PrivacyNoticeNotes = txtNoticeNotes.Text
        End With

        gcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusMsgClear, Nothing)
        mbDirty = False
        mbLoading = False
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Appends "Last, First Middle" to the form caption, for example "Chart" becomes "Chart - Last,
    ''' First Middle". The result array is read as (column, row) starting at 1, taking row 1 only.
    ''' An empty msPersonID, or a non-positive pl_ATypes, leaves the caption unchanged.
    ''' </summary>
    Private Sub NGGetPersonInfo()
        Dim psPatientData(,) As String
        Dim COdbc As New MITAREXTransType
        Dim ret As Integer
        Dim piATypes As Integer
        Dim pl_ATypes As Long

        On Error GoTo ErrHandler

        If msPersonID <> vbNullString Then
            With COdbc
                .Init()
                .Trans = "SELECT"
                .Table = "person"
                .Columns = "last_name, first_name, middle_name"
                .Where = "WHERE person_id = '" & msPersonID & "' and practice_id = '" & gcMisc.PracticeID & "'"
            End With

            ret = gcMisc.Process(gcODBC.DBLoadArray(COdbc, psPatientData, piATypes, pl_ATypes, Nothing))

            If pl_ATypes > 0 Then
                Me.Text = Me.Text & " - " & psPatientData(1, 1) & ", " & psPatientData(2, 1) & " " & psPatientData(3, 1)
            End If
        End If
       
cleanup:
        psPatientData = Nothing
        COdbc = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "NGGetPersonInfo")
        GoTo cleanup
    End Sub

    ''' <summary>
    ''' The cancel flag is kept in a local and copied back in Finally, so every early Exit Sub still
    ''' applies it. Cancel keeps the form open, and No sets miStatus to 3006 and closes without
    ''' saving. Any other answer runs cmdOK_Click; if mbDirty is still set afterwards, the save did
    ''' not finish and the close is cancelled.
    ''' </summary>
    Private Sub frmChartDtl_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim i As Short

        Try
            If mbDirty Then
                i = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
                If i = MsgBoxResult.Cancel Then
                    cancel = True
                    Exit Sub

                ElseIf i = MsgBoxResult.No Then
                    miStatus = 3006


                Else
                    cmdOK_Click(cmdOK, New System.EventArgs())
                    If mbDirty = True Then
                        cancel = True
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception is rethrown, but Finally still copies the cancel flag to the event
            ' args first.
            Throw ex
        Finally
            eventArgs.Cancel = cancel
        End Try

    End Sub

    ''' <summary>
    ''' In auto-flow mode, posts the next flow number to the playbook only when it is positive, and
    ''' then resets both flow fields. The search helpers and per-chart state are cleared last, so a
    ''' reused form starts fresh.
    ''' </summary>
    Private Sub frmChartDtl_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If mbAutoFlow Then
            mbAutoFlow = False
            If miNextFlow > 0 Then
                'post form closed message
                'pass in the next flow
                gcPlaybook.MMPostMessage(QBCalls.qbAppMessagePost2Module, Me, New Object() {miNextFlow})
            End If
            miNextFlow = 0
        End If

        mcSearch = Nothing
        mcSearch2 = Nothing
        mcReferringSearch = Nothing
        mcPrivacyNotice = Nothing

        mbChartCreate = False
        msApptID = vbNullString
        mbSQLOnly = False

        DisposeFonts()
    End Sub

    ''' <summary>
    ''' Walks only the form's direct Controls collection, not nested children. Reflection picks out
    ''' each control whose type exposes a Font property, and that control's font is disposed.
    ''' </summary>
    Private Sub DisposeFonts()
        Dim oControl As Control
        For Each oControl In Controls
            If Not oControl.GetType().GetProperty("Font") Is Nothing Then
                oControl.Font.Dispose()
            End If

        Next
    End Sub



    ''' <summary>
    ''' This and the similar handlers below skip setting mbDirty while mbLoading is set, so filling
    ''' the form during load does not count as an edit.
    ''' </summary>
    Private Sub txtMarketDetails_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarketDetails.TextChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub txtNoticeNotes_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNoticeNotes.TextChanged
        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub txtNoticeReceived_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNoticeReceived.Change
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub txtReferring_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReferring.TextChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub txtReferring_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReferring.Enter
        mySearchMode = 3
        mcReferringSearch.TextBoxGotFocus()
    End Sub

    Private Sub txtReferring_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtReferring.KeyDown
        ' Integer division of KeyData by &H10000 leaves the modifier bits as 1 for Shift, 2 for
        ' Control and 4 for Alt. For example, Ctrl+A has KeyData &H20041, which gives 2.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        mcReferringSearch.TextBoxKeyDown(eventArgs, Shift)
    End Sub
    Private Sub txtReferring_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtReferring.KeyPressEvent
        mcReferringSearch.TextBoxKeyPress(eventArgs)
    End Sub

    Private Sub txtReferring_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReferring.Leave
        mcReferringSearch.TextBoxLostFocus()
        SetPhys(txtReferring, lstSearch)
    End Sub

    ''' <summary>
    ''' Unlike the other change handlers, this one ignores mbLoading, which is why the Load handler
    ''' clears mbDirty at its end.
    ''' </summary>
    Private Sub txtUD_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUD.TextChanged
        Dim Index As Short = txtUD.GetIndex(eventSender)
        mbDirty = True
    End Sub

    ''' <summary>
    ''' The one timer serves every search helper; mySearchMode picks the helper, and any value other
    ''' than 1, 2 or 3 does nothing.
    ''' </summary>
    Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
        Select Case mySearchMode
            Case 1
                mcSearch.TimerEvent()
            Case 2
                mcSearch2.TimerEvent()
            Case 3
                mcReferringSearch.TimerEvent()
        End Select
    End Sub
    Private Sub txtCoManage_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoManage.TextChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
    Private Sub txtCoManage_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoManage.Enter
        mySearchMode = 1
        mcSearch.TextBoxGotFocus()
    End Sub

    Private Sub txtCoManage_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtCoManage.KeyDown
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        mcSearch.TextBoxKeyDown(eventArgs, Shift)
    End Sub
    Private Sub txtCoManage_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtCoManage.KeyPressEvent
        mcSearch.TextBoxKeyPress(eventArgs)
    End Sub

    ''' <summary>
    ''' Column 0 of the selected row holds provider_id, which is hidden because ColumnWidth(0) is 0.
    ''' A ListIndex of -1 means nothing is selected, so the stored co-managing provider ID is
    ''' cleared.
    ''' </summary>
    Private Sub txtCoManage_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoManage.Leave
        mcSearch.TextBoxLostFocus()
        With lstSearch
            If .ListIndex > -1 Then
                msCoPhysID = .List(.ListIndex, 0).Text
            Else
                msCoPhysID = vbNullString
            End If
        End With
    End Sub

    ''' <summary>
    ''' This and the list box handlers below route lstSearch events to whichever helper mySearchMode
    ''' names, since the helpers share the one list box.
    ''' </summary>
    Private Sub lstSearch_CaretChange(ByVal Index As Integer) Handles lstSearch.CaretChange
        Select Case mySearchMode
            Case 1
                mcSearch.ListBoxItemChange(Index, False)
            Case 2
                mcSearch2.ListBoxItemChange(Index, False)
            Case 3
                mcReferringSearch.ListBoxItemChange(Index, False)
        End Select
    End Sub

    Private Sub lstSearch_ColumnSize() Handles lstSearch.ColumnSize
        Select Case mySearchMode
            Case 1
                mcSearch.ListBoxColumnSize()
            Case 2
                mcSearch2.ListBoxColumnSize()
            Case 3
                mcReferringSearch.ListBoxColumnSize()
        End Select
    End Sub

    Private Sub lstSearch_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSearch.ItemClick
        Select Case mySearchMode
            Case 1
                mcSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
            Case 2
                mcSearch2.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
            Case 3
                mcReferringSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
        End Select
    End Sub

    Private Sub lstSearch_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseMove
        Select Case mySearchMode
            Case 1
                mcSearch.ListBoxMouseMove(Button, Shift, x, y)
            Case 2
                mcSearch2.ListBoxMouseMove(Button, Shift, x, y)
            Case 3
                mcReferringSearch.ListBoxMouseMove(Button, Shift, x, y)
        End Select
    End Sub

    Private Sub lstSearch_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearch.MouseUp
        Select Case mySearchMode
            Case 1
                mcSearch.ListBoxMouseUp(Button, Shift, x, y)
            Case 2
                mcSearch2.ListBoxMouseUp(Button, Shift, x, y)
            Case 3
                mcReferringSearch.ListBoxMouseUp(Button, Shift, x, y)
        End Select
    End Sub

    ''' <summary>
    ''' Configures mcSearch for the co-manage provider box and mcReferringSearch for the referring
    ''' provider box. Both point at the same lstSearch, tmrSearch and cmdCancel. Each calls
    ''' SetDefault before its own settings, so those settings are applied on top of the defaults.
    ''' </summary>
    Private Sub InitSearch()

        With mcSearch
            .TextBox = txtCoManage
            .Button = cmdCoManage
            .ListBox = lstSearch
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .ListBox.MMMisc = .MMMisc
            .ListBox.MMODBC = .MMODBC
            .Timer = tmrSearch
            .FormCancel = cmdCancel

            .SetDefault()

            .SelectFromList = False
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin

            ' When the enterprise preference is on, the search joins practice_mstr_files and keeps
            ' only providers filed under the current practice with file type 'PR'. Otherwise it
            ' searches every provider not marked deleted.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EntPrefDocumentOrganization, False) Then
                .TransTables = "provider_mstr, practice_mstr_files pmf"
                .TransWhereBase = "where pmf.practice_id = '" & gcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"
            Else
                .TransTables = "provider_mstr"
                .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y')"
            End If

            .TransColumns = "provider_id,description,address_line_1,address_line_2,city,state,zip,country_id"
            .TransFormat(3) = 63
            .TransMaxRecords = 30

            ' The search matches on column 1 (description); column 0 carries provider_id, which is
            ' kept hidden but read back when the box loses focus.
            .SearchColumn = 1
            .Columns = 3

            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7

            .Go()

        End With

        ' Same setup as the co-manage search, except that both WHERE variants also require
        ' provider_type_referring_ind = 'Y'.
        With mcReferringSearch
            .TextBox = txtReferring
            .Button = cmdReferring
            .ListBox = lstSearch
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .ListBox.MMMisc = .MMMisc
            .ListBox.MMODBC = .MMODBC
            .Timer = tmrSearch
            .FormCancel = cmdCancel

            .SetDefault()

            .SelectFromList = False
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin

            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EntPrefDocumentOrganization, False) Then
                .TransTables = "provider_mstr, practice_mstr_files pmf"
                .TransWhereBase = "where pmf.practice_id = '" & gcMisc.PracticeID & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and provider_type_referring_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
            Else
                .TransTables = "provider_mstr"
                .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y') and provider_type_referring_ind = 'Y' "
            End If

            .TransColumns = "provider_id,description,address_line_1,address_line_2,city,state,zip,country_id"
            .TransFormat(3) = 63
            .TransMaxRecords = 30

            .SearchColumn = 1
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7
            .Go()
        End With

    End Sub
End Class
