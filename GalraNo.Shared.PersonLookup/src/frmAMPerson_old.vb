' Event handlers and helpers for a person-editing form. Text and date handlers set mbDirty, plus a
' section flag such as mbAddrDirty, mbPrivacyDirty or mbUDSDirty, and most of them skip this while
' mbLoading is set so that filling the form does not count as an edit. Focus, key, list and timer
' events of the search text boxes are passed on to matching search helper objects, which own the
' lookup behaviour. The medical record number helpers get the next counter value from a stored
' procedure, pad it, and check for a clash in the patient table. ValidateEMPIExternalID makes the
' shared person and patient objects match msPersonID before it checks the external MPI link.
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.AppHelper
Imports stdole
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Core
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Consent
Imports GalraNo.Epm.Components.Control
Imports GalraNo.Epm.Components.Crypto
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Scheduler
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Setups
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Tasks
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Tasks.ListTask
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Visits
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Data
Imports GalraNo.NextMD.UI
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.ImGear
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Core.SEC
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm

#Region "Controls events"

    ''' <summary>
    ''' The city box is a control array, and Index picks the element that raised the event so that
    ''' only that element is capitalised. A city edit marks both the whole form and the address
    ''' section dirty.
    ''' </summary>
    Private Sub txtCity_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtCity.TextChanged
        Dim Index As Short = txtCity.GetIndex(eventSender)
        ' Text placed while loading must not mark the form dirty, so the handler returns before
        ' any flag or capitalisation change.
        If mbLoading Then Exit Sub
        mbDirty = True
        mbAddrDirty = True
        gcEventsSettings.CapitalizeFirstCharacter(txtCity.Item(Index))
    End Sub

    Private Sub txtExpDate_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtExpDate.Change
        If Not mbLoading Then mbDirty = True
    End Sub

    Private Sub txtFirst_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtFirst.TextChanged
        If Not mbLoading Then
            mbDirty = True
            gcEventsSettings.CapitalizeFirstCharacter(txtFirst)
        End If
    End Sub

    Private Sub txtIntHomePhone_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtIntHomePhone.TextChanged
        If Not mbLoading Then mbDirty = True
    End Sub

    Private Sub txtIntWorkPhone_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtIntWorkPhone.TextChanged
        If Not mbLoading Then mbDirty = True
    End Sub

    Private Sub txtIntZip_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtIntZip.TextChanged
        If Not mbLoading Then mbDirty = True
    End Sub

    Private Sub txtLast_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtLast.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtLast)
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' The two maiden name boxes are kept the same: each handler copies its own text into the other
    ''' box, so an edit on either tab shows on both.
    ''' </summary>
    Private Sub txtMothersMaidenName_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtMothersMaidenName.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtMothersMaidenName)
            txtBirthMothersMaidenName2.Text = txtMothersMaidenName.Text
            mbDirty = True
        End If
    End Sub

    Private Sub txtBirthMothersFName_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtBirthMothersFName.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtBirthMothersFName)
            mbDirty = True
        End If
    End Sub

    Private Sub txtBirthMothersLName_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtBirthMothersLName.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtBirthMothersLName)
            mbDirty = True
        End If
    End Sub

    Private Sub txtBirthMothersMName_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtBirthMothersMName.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtBirthMothersMName)
            mbDirty = True
        End If
    End Sub

    Private Sub txtBirthMothersMaidenName2_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtBirthMothersMaidenName2.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtBirthMothersMaidenName2)
            txtMothersMaidenName.Text = txtBirthMothersMaidenName2.Text
            mbDirty = True
        End If
    End Sub

    Private Sub txtMedRec_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtMedRec.TextChanged
        If Not mbLoading Then mbDirty = True
    End Sub

    Private Sub txtMiddle_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtMiddle.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtMiddle)
            mbDirty = True
        End If
    End Sub

    Private Sub txtNickname_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtNickname.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtNickname)
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' This handler has no mbLoading check, so text set while the form loads also marks the form
    ''' and the privacy section dirty.
    ''' </summary>
    Private Sub txtNoticeNotes_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtNoticeNotes.TextChanged
        mbDirty = True
        mbPrivacyDirty = True
        gcEventsSettings.CapitalizeFirstCharacter(txtNoticeNotes)
    End Sub

    ''' <summary>
    ''' The received and sent date handlers also skip the mbLoading check and set the privacy flag
    ''' together with mbDirty.
    ''' </summary>
    Private Sub txtNoticeReceived_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtNoticeReceived.Change
        mbPrivacyDirty = True
        mbDirty = True
    End Sub

    Private Sub txtNoticeSent_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtNoticeSent.Change
        mbPrivacyDirty = True
        mbDirty = True
    End Sub

    Private Sub txtOtherIDNbr_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtOtherIDNbr.TextChanged
        If Not mbLoading Then mbDirty = True
    End Sub

    ''' <summary>
    ''' The PCP box sets mbDirty without checking mbLoading, as the PDP box below does.
    ''' </summary>
    Private Sub txtPCP_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPCP.TextChanged
        mbDirty = True
        gcEventsSettings.CapitalizeFirstCharacter(txtPCP)
    End Sub

    ''' <summary>
    ''' On Error Resume Next discards any error raised by the search helper's focus handling, and On
    ''' Error GoTo 0 switches normal error handling back on before the handler ends.
    ''' </summary>
    Private Sub txtPCP_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPCP.Enter

        On Error Resume Next

        If txtPCP.Enabled Then mcPrimaryCareSearch.TextBoxGotFocus()
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Key handling for the PCP box is left entirely to mcPrimaryCareSearch. The value passed as
    ''' KeyCode is KeyData divided by &amp;H10000 with integer division, so the low 16 bits of
    ''' KeyData are dropped.
    ''' </summary>
    Private Sub txtPCP_KeyDown(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPCP.KeyDown
        Dim KeyCode As Short = eventArgs.KeyData \ &H10000
        mcPrimaryCareSearch.TextBoxKeyDown(eventArgs, KeyCode)
    End Sub

    Private Sub txtPCP_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPCP.KeyPressEvent
        mcPrimaryCareSearch.TextBoxKeyPress(eventArgs)

    End Sub

    ''' <summary>
    ''' The helper's lost-focus logic must run first because it may change the list selection that
    ''' is read next. An empty box clears msPrimaryCare. Otherwise msPrimaryCare takes column 0 of
    ''' the selected lstSearch row, so a name typed without picking a row (ListIndex = -1) still
    ''' leaves msPrimaryCare empty.
    ''' </summary>
    Private Sub txtPCP_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPCP.Leave

        mcPrimaryCareSearch.TextBoxLostFocus()
        If txtPCP.Text = vbNullString Then
            msPrimaryCare = vbNullString
        Else
            msPrimaryCare = (If(lstSearch.ListIndex = -1, vbNullString, lstSearch.CellText(lstSearch.ListIndex, 0)))
        End If
    End Sub

    Private Sub txtPDP_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPDP.TextChanged
        mbDirty = True
        gcEventsSettings.CapitalizeFirstCharacter(txtPDP)
    End Sub

    Private Sub txtPDP_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPDP.Enter

        mcPrimaryDentalSearch.TextBoxGotFocus()
    End Sub

    Private Sub txtPDP_KeyDown(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPDP.KeyDown
        Dim KeyCode As Short = eventArgs.KeyData \ &H10000
        mcPrimaryDentalSearch.TextBoxKeyDown(eventArgs, KeyCode)
    End Sub

    Private Sub txtPDP_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPDP.KeyPressEvent
        mcPrimaryDentalSearch.TextBoxKeyPress(eventArgs)
    End Sub

    ''' <summary>
    ''' Works like txtPCP_Leave, but uses the dental helper and lstSearchDental and sets
    ''' msPrimaryDental.
    ''' </summary>
    Private Sub txtPDP_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPDP.Leave

        mcPrimaryDentalSearch.TextBoxLostFocus()
        If txtPDP.Text = vbNullString Then
            msPrimaryDental = vbNullString
        Else
            msPrimaryDental = (If(lstSearchDental.ListIndex = -1, vbNullString, lstSearchDental.CellText(lstSearchDental.ListIndex, 0)))
        End If

    End Sub

    Private Sub txtPrev_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPrev.TextChanged
        If Not mbLoading Then
            gcEventsSettings.CapitalizeFirstCharacter(txtPrev)
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Any edit in a user-defined search box marks the form dirty, even while loading.
    ''' </summary>
    Private Sub txtSearchUD_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSearchUD.Change
        Dim Index As Short = txtSearchUD.GetIndex(eventSender)
        mbDirty = True
    End Sub

    ''' <summary>
    ''' The 14 user-defined search boxes form one control array. Element 0 maps to
    ''' mcClientDef1Search and so on up to element 13, which maps to mcClientDef14Search. An index
    ''' outside 0 to 13 matches no Case and is ignored. The key-down, key-press and leave handlers
    ''' below use the same mapping.
    ''' </summary>
    Private Sub txtSearchUD_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSearchUD.Enter
        Dim Index As Short = txtSearchUD.GetIndex(eventSender)
        Select Case Index

            Case 0
                mcClientDef1Search.TextBoxGotFocus()
            Case 1
                mcClientDef2Search.TextBoxGotFocus()
            Case 2
                mcClientDef3Search.TextBoxGotFocus()
            Case 3
                mcClientDef4Search.TextBoxGotFocus()
            Case 4
                mcClientDef5Search.TextBoxGotFocus()
            Case 5
                mcClientDef6Search.TextBoxGotFocus()
            Case 6
                mcClientDef7Search.TextBoxGotFocus()
            Case 7
                mcClientDef8Search.TextBoxGotFocus()
            Case 8
                mcClientDef9Search.TextBoxGotFocus()
            Case 9
                mcClientDef10Search.TextBoxGotFocus()
            Case 10
                mcClientDef11Search.TextBoxGotFocus()
            Case 11
                mcClientDef12Search.TextBoxGotFocus()
            Case 12
                mcClientDef13Search.TextBoxGotFocus()
            Case 13
                mcClientDef14Search.TextBoxGotFocus()
        End Select

    End Sub

    Private Sub txtSearchUD_KeyDownEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearchUD.KeyDownEvent
        Dim KeyCode As Short = eventArgs.KeyData \ &H10000,
            Index As Short = txtSearchUD.GetIndex(eventSender)
        Select Case Index
            Case 0
                mcClientDef1Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 1
                mcClientDef2Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 2
                mcClientDef3Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 3
                mcClientDef4Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 4
                mcClientDef5Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 5
                mcClientDef6Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 6
                mcClientDef7Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 7
                mcClientDef8Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 8
                mcClientDef9Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 9
                mcClientDef10Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 10
                mcClientDef11Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 11
                mcClientDef12Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 12
                mcClientDef13Search.TextBoxKeyDown(eventArgs, KeyCode)
            Case 13
                mcClientDef14Search.TextBoxKeyDown(eventArgs, KeyCode)
        End Select
    End Sub

    Private Sub txtSearchUD_KeyPressEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearchUD.KeyPressEvent
        Dim Index As Short = txtSearchUD.GetIndex(eventSender)
        Select Case Index
            Case 0
                mcClientDef1Search.TextBoxKeyPress(eventArgs)
            Case 1
                mcClientDef2Search.TextBoxKeyPress(eventArgs)
            Case 2
                mcClientDef3Search.TextBoxKeyPress(eventArgs)
            Case 3
                mcClientDef4Search.TextBoxKeyPress(eventArgs)
            Case 4
                mcClientDef5Search.TextBoxKeyPress(eventArgs)
            Case 5
                mcClientDef6Search.TextBoxKeyPress(eventArgs)
            Case 6
                mcClientDef7Search.TextBoxKeyPress(eventArgs)
            Case 7
                mcClientDef8Search.TextBoxKeyPress(eventArgs)
            Case 8
                mcClientDef9Search.TextBoxKeyPress(eventArgs)
            Case 9
                mcClientDef10Search.TextBoxKeyPress(eventArgs)
            Case 10
                mcClientDef11Search.TextBoxKeyPress(eventArgs)
            Case 11
                mcClientDef12Search.TextBoxKeyPress(eventArgs)
            Case 12
                mcClientDef13Search.TextBoxKeyPress(eventArgs)
            Case 13
                mcClientDef14Search.TextBoxKeyPress(eventArgs)
        End Select
    End Sub

    ''' <summary>
    ''' After the helper has handled the lost focus, a box whose list has no selected row is
    ''' emptied. Free text that was never matched to a list entry is therefore dropped, not kept.
    ''' </summary>
    Private Sub txtSearchUD_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSearchUD.Leave
        Dim Index As Short = txtSearchUD.GetIndex(eventSender)
        Select Case Index
            Case 0
                mcClientDef1Search.TextBoxLostFocus()
            Case 1
                mcClientDef2Search.TextBoxLostFocus()
            Case 2
                mcClientDef3Search.TextBoxLostFocus()
            Case 3
                mcClientDef4Search.TextBoxLostFocus()
            Case 4
                mcClientDef5Search.TextBoxLostFocus()
            Case 5
                mcClientDef6Search.TextBoxLostFocus()
            Case 6
                mcClientDef7Search.TextBoxLostFocus()
            Case 7
                mcClientDef8Search.TextBoxLostFocus()
            Case 8
                mcClientDef9Search.TextBoxLostFocus()
            Case 9
                mcClientDef10Search.TextBoxLostFocus()
            Case 10
                mcClientDef11Search.TextBoxLostFocus()
            Case 11
                mcClientDef12Search.TextBoxLostFocus()
            Case 12
                mcClientDef13Search.TextBoxLostFocus()
            Case 13
                mcClientDef14Search.TextBoxLostFocus()
        End Select
        If lstSearchUD(Index).ListIndex = -1 Then
            txtSearchUD(Index).Text = vbNullString
        End If

    End Sub

    Private Sub txtSSN_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSSN.TextChanged
        If mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Puts the caret at the first character each time the SSN box gets focus.
    ''' </summary>
    Private Sub txtSSN_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSSN.Enter
        txtSSN.SelectionStart = 0
    End Sub

    ''' <summary>
    ''' A zip change marks both the form and the address section dirty, as a city change does.
    ''' </summary>
    Private Sub txtZip_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtZip.TextChanged
        Dim Index As Short = txtZip.GetIndex(eventSender)
        If mbLoading Then Exit Sub
        mbDirty = True
        mbAddrDirty = True

    End Sub

    ''' <summary>
    ''' Zip element 0 is served by mcZip and every other element by mcZip2, so a third zip box would
    ''' share mcZip2.
    ''' </summary>
    Private Sub txtZip_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtZip.Enter
        Dim Index As Short = txtZip.GetIndex(eventSender)

        If Index = 0 Then
            mcZip.ZipGotFocus()
        Else
            mcZip2.ZipGotFocus()
        End If
    End Sub

    Private Sub txtZip_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtZip.Leave
        Dim Index As Short = txtZip.GetIndex(eventSender)

        If Index = 0 Then
            mcZip.ZipLostFocus()
        Else
            mcZip2.ZipLostFocus()
        End If

    End Sub

    ''' <summary>
    ''' Returns the next medical record number as a 12-digit zero-padded string, or Nothing when the
    ''' database call fails or the procedure reports a non-zero result code. For example, a counter
    ''' value of 42 becomes "000000000042".
    ''' </summary>
    Private Function GetNextMedRecNbr() As String

        ' ReDim(1) makes a two-slot array, and only slot 1 is filled and read.
        ReDim maobjTransTS(1)
        maobjTransTS(1) = New MITAREXTransTSType
        With maobjTransTS(1).Procedure
            .ProcedureName = "ng_get_system_counter_nbr"
            ' Each practice has its own counter, because the counter type is the practice ID with
            ' "med_rec" appended.
            .AddParmVar("pi_counter_type", gcMisc.PracticeID & "med_rec", TransTypeFormat.mmFormatText)
        End With

        ' Both flags are False on the batch call, and the returned status goes through
        ' ProcessPersonError before any output parameter is read.
        Dim lErr As Short = gcODBC.DBExecManyTS(maobjTransTS, False, False)
        Dim iError As PersonErrorCodes = ProcessPersonError(lErr)
        If iError = PersonErrorCodes.ngPersonNoErrors Then
            Dim nId As String = VB6.Format(maobjTransTS(1).Procedure.Parm("po_counter_nbr").ParmValue, "000000000000")

            Dim scode As Short = maobjTransTS(1).Procedure.Parm("po_result_code").ParmValue
            Dim smsg As String = maobjTransTS(1).Procedure.Parm("po_result_message").ParmValue
            ' The zero-padded value is built first but discarded when po_result_code is non-zero.
            ' po_result_message is read but is not returned or shown.
            If scode <> 0 Then Return Nothing
            Return nId
        End If
        Return Nothing


    End Function

    ''' <summary>
    ''' A MedrecLength preference of "C" or "D" pads the number with "0" to 12 characters, as
    ''' GetNextMedRecNbr and DupeMedRecNbr do. Any other value, including an empty one, goes through
    ''' DBFormat with Lpad. The preference is read once for each comparison.
    ''' </summary>
    Private Function FormatMedRecNbr(ByRef sMedRecNbr As String) As String

        If (gcODBC.GetPracticePref(PreferenceKeyID.MedrecLength, False) = "C" Or gcODBC.GetPracticePref(PreferenceKeyID.MedrecLength, False) = "D") Then
            Return gcMisc.PadString(sMedRecNbr, "0", 12)
        Else
            Return gcODBC.DBFormat(sMedRecNbr, TransTypeFormat.Lpad, True)
        End If

    End Function

    ''' <summary>
    ''' Returns True when another patient in the current practice already holds the number.
    ''' </summary>
    Private Function DupeMedRecNbr(ByRef sMedRecNbr As String) As Boolean
        On Error GoTo CatchAnyException

        Dim sPerson(,) As String = Nothing,
            iCount1 As Short,
            iCount2 As Integer,
            iError As PersonErrorCodes,
            iNbrColumns As Short

        ' An empty number leaves the function before any query, so it returns the default False
        ' and an empty number never counts as a duplicate.
        If sMedRecNbr = vbNullString Then Exit Function
        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "patient"
            .Columns = "med_rec_nbr"
            ' With no person ID the form is adding a new person, so any match is a clash. When
            ' editing, rows for msPersonID are excluded so that a person's own current number is
            ' not reported against them. Each value is padded to 12 characters with "0" and passed
            ' through DBCheckSingleQuotes before it is added to the WHERE text.
            If msPersonID = vbNullString Then
                .Where = "where practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) &
                          "' AND med_rec_nbr = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PadString(sMedRecNbr, "0", 12)) & "' "
            Else
                .Where = "where practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) &
                "' AND med_rec_nbr = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PadString(sMedRecNbr, "0", 12)) & "' and person_id <> '" & gcODBC.DBCheckSingleQuotes(msPersonID) & "' "
            End If
        End With
        ' iCount1 is the status code, and the rows come back in sPerson, with the column and row
        ' counts in iNbrColumns and iCount2.
        iCount1 = gcODBC.DBLoadArray(mcTrans, sPerson, iNbrColumns, iCount2, Nothing)
        iError = ProcessPersonError(iCount1)
        ' iCount2 is the number of rows returned. Any row at all means the number is taken. A failed
        ' lookup is also treated as taken.
        If iCount2 > 0 Or iError <> PersonErrorCodes.ngPersonNoErrors Then
            DupeMedRecNbr = True
        Else
            DupeMedRecNbr = False
        End If
        sPerson = Nothing
        Exit Function

' After the error message is shown, the function returns True, so a failed query reads as a
' duplicate.
CatchAnyException:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DupeMedRecNbr")
        DupeMedRecNbr = True
    End Function
    ''' <summary>
    ''' A Change on a UDS combo is passed to the click handler, so typing into the combo and picking
    ''' from it run the same add-remove action and set the same dirty flags.
    ''' </summary>
    Private Sub cboUDS_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboUDS.Change
        Dim Index As Short = cboUDS.GetIndex(eventSender)
        cboUDS_ClickEvent(cboUDS.Item(Index), New System.EventArgs())
    End Sub


    Private Sub cboUDS_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboUDS.ClickEvent
        Dim Index As Short = cboUDS.GetIndex(eventSender)
        ' The SrchAddRemove_Click action is run on the one combo element that raised the event.
        gcEventsSettings.UseObject(cboUDS.Item(Index), EventAction.SrchAddRemove_Click, Nothing)
        mbUDSDirty = True : mbDirty = True

    End Sub

    ''' <summary>
    ''' The UDS primary medical coverage search is driven wholly by mcUDSPrimaryMedCovSearch. The
    ''' button, list, timer and text box handlers below only pass their events to it, and the list
    ''' handlers widen Button and Shift to Integer where the helper needs that.
    ''' </summary>
    Private Sub cmdSearchUDS_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSearchUDS.ClickEvent

        mcUDSPrimaryMedCovSearch.ButtonClick()

    End Sub

    ''' <summary>
    ''' The False argument is passed on as the second value of ListBoxItemChange when the list caret
    ''' moves.
    ''' </summary>
    Private Sub lstSearchUDS_CaretChange(Index As Integer) Handles lstSearchUDS.CaretChange
        mcUDSPrimaryMedCovSearch.ListBoxItemChange(Index, False)

    End Sub

    Private Sub lstSearchUDS_ColumnSize() Handles lstSearchUDS.ColumnSize

        mcUDSPrimaryMedCovSearch.ListBoxColumnSize()
    End Sub

    Private Sub lstSearchUDS_ItemClick(Index As Integer,
                                     ColNum As Short,
                                     AreaType As Short,
                                     ByVal Button As Short,
                                     Shift As Short) Handles lstSearchUDS.ItemClick
        mcUDSPrimaryMedCovSearch.ListBoxItemClick(Index, ColNum, AreaType, CInt(Button), CInt(Shift))
    End Sub

    Private Sub lstSearchUDS_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearchUDS.MouseMove
        mcUDSPrimaryMedCovSearch.ListBoxMouseMove(Button, Shift, x, y)

    End Sub

    Private Sub lstSearchUDS_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSearchUDS.MouseUp
        mcUDSPrimaryMedCovSearch.ListBoxMouseUp(Button, Shift, x, y)

    End Sub

    ''' <summary>
    ''' Timer ticks go to the helper's TimerEvent.
    ''' </summary>
    Private Sub tmrSearchUDS_Tick(eventSender As System.Object, eventArgs As System.EventArgs) Handles tmrSearchUDS.Tick

        mcUDSPrimaryMedCovSearch.TimerEvent()

    End Sub

    ''' <summary>
    ''' Every edit of the UDS search box sets both flags, even while the form is loading.
    ''' </summary>
    Private Sub txtSearchUDS_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSearchUDS.TextChanged

        mbDirty = True : mbUDSDirty = True
    End Sub

    Private Sub txtSearchUDS_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSearchUDS.Enter

        mcUDSPrimaryMedCovSearch.TextBoxGotFocus()

    End Sub


    Private Sub txtSearchUDS_KeyDown(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearchUDS.KeyDown
        Dim KeyCode As Short = eventArgs.KeyData \ &H10000
        mcUDSPrimaryMedCovSearch.TextBoxKeyDown(eventArgs, KeyCode)
    End Sub

    Private Sub txtSearchUDS_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearchUDS.KeyPressEvent
        mcUDSPrimaryMedCovSearch.TextBoxKeyPress(eventArgs)
    End Sub

    Private Sub txtSearchUDS_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtSearchUDS.Leave
        mcUDSPrimaryMedCovSearch.TextBoxLostFocus()
    End Sub

#End Region

    ''' <summary>
    ''' Ensures that the person in msPersonID has a link to an external MPI record, creating one
    ''' through the medical record number if none exists. Any run-time error is reported through
    ''' MMErrorMsg and the routine ends without rethrowing.
    ''' </summary>
    Private Sub ValidateEMPIExternalID()
        Dim objEMPI As NGCEMPI

        On Error GoTo ValidateEMPIExternalIDErr

        'Exit if there is no need to use an external matching program
        If gcEMPI.UseQrfInd = "N" Then
            ' Work is done only when UseQrfInd is "N" and the MPI mode is Legacy. In every other
            ' case the routine does nothing.
            If gcEMPI.MPIMode <> NGCEMPI.ngMPIMode.Legacy Then
                Exit Sub
            End If

            If msPersonID = vbNullString Then Exit Sub

            ' gcPerson and gcPatient are shared objects that may still hold another person. An
            ' object with a different PersonID is dropped and then created again for msPersonID,
            ' and an object for the same person is refreshed with PopulateProperties, so the later
            ' steps always work on current data for this person.
            If gcPerson Is Nothing Then
            ElseIf gcPerson.PersonID <> msPersonID Then
                gcPerson = Nothing
            End If

            If gcPatient Is Nothing Then
            ElseIf gcPatient.PersonID <> msPersonID Then
                gcPatient = Nothing
            End If

            If gcPerson Is Nothing Then
                CreatePersonObject(msPersonID)
            Else
                gcPerson.PopulateProperties()
            End If
            If gcPatient Is Nothing Then
                CreatePatientObject(msPersonID)
            Else
                gcPatient.PopulateProperties()
            End If

            ' An empty PersonID here means the person has no patient record. In that case the
            ' routine stops when PatSynchInd is "Y".
            If gcPatient.PersonID = vbNullString And gcEMPI.PatSynchInd = "Y" Then
                Exit Sub
            End If

            'A check needs to be made to see if the EPM person is linked to an EMPI person.  If we're in PatSynchMode, the patient should have a link.
            'Call the EMPI and get the patient.
            objEMPI = gcEMPI
            With objEMPI
                ' NGPersonID must be set before GetExternalID, which fills ExternalID for that
                ' person.
                .NGPersonID = msPersonID
                .GetExternalID()
                If .ExternalID <> vbNullString Then
                    ' For an existing link, the refreshed person and patient objects are handed to
                    ' the EMPI object before GetPerson is called with the external ID. A Count of
                    ' 0 after that call means the linked external record was not found, and a
                    ' warning is shown, but processing continues.
                    .NGPerson = gcPerson
                    .NGPatient = gcPatient
                    .GetPerson(.ExternalID)

                    'Validate that we actually got a result.
                    If .Count = 0 Then
                        gcMisc.ShowMessageBox("Unexpected data condition- no patients found in external source with external id:" & .ExternalID, MsgBoxStyle.Exclamation, "Unexpected Data Condition")
                    End If
                Else
                    ' With no link yet, the EMPI object is first loaded from the shared objects.
                    ' When the patient has a medical record number, the external ID for that
                    ' number is fetched and a link is created to gcPerson.ExternalID. No link is
                    ' attempted when the number is empty.
                    LoadEMPIDataFromObjects()
                    If gcPatient.MedRecNbr <> "" Then
                        Dim strExternalID As String = gcEMPI.GetEEByMRN(gcPatient.MedRecNbr)
                        .GetPerson(strExternalID)
                        .CreatePatientLink(msPersonID, gcPerson.ExternalID)
                    End If
                    ' The external ID is read again after the link step so that ExternalID shows
                    ' any link made just above.
                    .NGPersonID = msPersonID
                    .GetExternalID()
                End If
            End With
        End If
        Exit Sub

' The label is reached only on a run-time error. The normal path leaves earlier through Exit Sub,
' so no message is shown on success.
ValidateEMPIExternalIDErr:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateEMPIExternalID")

    End Sub

End Class
