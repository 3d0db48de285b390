' Edits an appointment's chart details: its marketing plan and source, its privacy notice dates
' and notes, co-management, statement and outsource flags, and eight user-defined fields. The
' marketing plan combo drives the rest, since its click handler sets myPlanType and msPlanID and
' shows the control that fits the plan type. That control is the provider search, the patient
' lookup dialog, free text, or the location combo. Handlers set mbDirty only while mbLoading is
' False. cmdOK_Click saves only a dirty form, after validation, and then logs privacy notice
' changes and user-defined field changes. MMGetApptMrktInfo must run the plan click handler before
' it fills in the source, because the handler clears msPlanSourceID and the text.
Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].Consent
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.GlobalProcVars
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Core

Partial Friend Class frmChartDtl
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Routines carried over"

    ''' <summary>
    ''' The controls are listed from last to first, so cmdCancel is handled first and cboRendering
    ''' last. If each call puts its control at the top of the order, cboRendering ends up first and
    ''' cmdCancel last.
    ''' </summary>
    Private Sub SetTabOrder()

        ' Set tab control order
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdFlow)
        SetToTopTabIndex(cmdWhoWhen)
        SetToTopTabIndex(txtNoticeNotes)
        SetToTopTabIndex(cboNotice)
        SetToTopTabIndex(txtNoticeReceived)
        SetToTopTabIndex(txtNoticeSent)
        SetToTopTabIndex(cmdCoManage)
        SetToTopTabIndex(txtCoManage)
        SetToTopTabIndex(chkCoManage)
        SetToTopTabIndex(cboUserNoteDesc)
        SetToTopTabIndex(txtMarketDetails)
        SetToTopTabIndex(cboMarketLocation)
        SetToTopTabIndex(txtMarketData)
        SetToTopTabIndex(cboMarketPlan)

        ' The user-defined boxes run from txtUD(8) down to txtUD(1), so that in the final order
        ' they fall between cboMarketPlan and chkExemptOutsource in ascending order.
        SetToTopTabIndex(txtUD(8))
        SetToTopTabIndex(txtUD(7))
        SetToTopTabIndex(txtUD(6))
        SetToTopTabIndex(txtUD(5))
        SetToTopTabIndex(txtUD(4))
        SetToTopTabIndex(txtUD(3))
        SetToTopTabIndex(txtUD(2))
        SetToTopTabIndex(txtUD(1))

        SetToTopTabIndex(chkExemptOutsource)
        SetToTopTabIndex(chkPrintStmt)
        SetToTopTabIndex(txtReferring)
        SetToTopTabIndex(cboRendering)

    End Sub

    ''' <summary>
    ''' Returns True only when the appointment row has a non-empty mrkt_source_type and a plan type
    ''' from 0 to 3. It returns False when either ID is empty, when the type is missing, when the
    ''' type is unknown, or when an error occurs before a case assigns True.
    ''' </summary>
    Private Function MMGetApptMrktInfo() As Boolean
        ' Only indexes 1 and 2 are used; they pass the two combo and text controls that receive
        ' the selected columns.
        Dim avParms(2) As Object
        Dim b As Short
        Dim trans As New GalraNo.Epm.Components.Odbc.MITAREXTransType

        On Error GoTo ProcError
        MMGetApptMrktInfo = False

        ' Either empty ID skips the query entirely and leaves the result False.
        If msApptID = vbNullString Or msPersonID = vbNullString Then
            GoTo ProcExit
        End If

        With trans
            .Init()
            .Trans = "Select"
            .Table = "appointments"
            .Columns = "mrkt_plan_id, mrkt_details "
            .VarColumns = "mrkt_source_id, mrkt_source_type, mrkt_comments "
            ' Single quotes in each ID are doubled so that the value stays inside its quoted SQL
            ' literal.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "' and appt_id = '" & Replace(msApptID, "'", "''") & "'"
        End With 'trans
        avParms(1) = cboMarketPlan
        avParms(2) = txtMarketDetails
        b = gcMisc.Process(gcODBC.DBTransSingle(avParms, trans, Nothing))

        ' The comparison with vbNullString is True for any non-empty source type string.
        If trans.Vars(2) > vbNullString Then

            ' The plan click handler sets myPlanType, shows the matching controls and clears
            ' msPlanSourceID and txtMarketData. It must therefore run before the Select below,
            ' which reads myPlanType and then fills those fields back in.
            cboMarketPlan_ClickEvent(cboMarketPlan, New System.EventArgs())

            Select Case myPlanType

                Case 0 ' physician
                    ' For a physician plan, the first variable column holds the provider ID, and
                    ' its description is shown in the text box.
                    msPlanSourceID = trans.Vars(1)
                    txtMarketData.Text = gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msPlanSourceID, 0, Nothing)
                    MMGetApptMrktInfo = True

                Case 1 ' Patient
                    ' For a patient plan, the source is a person ID, and a second query fills
                    ' txtMarketData with that person's name columns.
                    msPlanSourceID = trans.Vars(1)

                    With trans
                        .Init()
                        .Trans = "select"
                        .Table = "person"
                        .Columns = "first_name,middle_name,last_name"
                        .Where = "where person_id = '" & Replace(msPlanSourceID, "'", "''") & "'"
                        .FormatCol(1) = 16
                    End With 'trans
                    ' Only avParms(1) is repointed, so the name query writes into txtMarketData.
                    avParms(1) = txtMarketData
                    b = gcMisc.Process(gcODBC.DBTransSingle(avParms, trans, Nothing))

                    MMGetApptMrktInfo = True

                Case 2 ' Marketing Data

                    ' Marketing data has no source record; the free text comes from the third
                    ' variable column, mrkt_comments.
                    msPlanSourceID = vbNullString
                    txtMarketData.Text = trans.Vars(3)

                    MMGetApptMrktInfo = True

                Case 3 ' Facility/Location
                    msPlanSourceID = trans.Vars(1)
                    ' For a location plan, the location name is written as text into the combo
                    ' rather than selected by index.
                    cboMarketLocation.Text = gcODBC.DBGetCodeFileDesc("mf_location_mstr,location_name,location_id", msPlanSourceID, 0, Nothing)
                    MMGetApptMrktInfo = True
            End Select

        End If

ProcExit:
        ' Clears the references to the form controls and drops the transaction object on every
        ' exit path.
        System.Array.Clear(avParms, 0, avParms.Length)
        trans = Nothing
        Exit Function

' Errors are reported and then routed to ProcExit, so the function returns whatever result was
' assigned before the failure.
ProcError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetApptMrktInfo")
        GoTo ProcExit
    End Function

    ''' <summary>
    ''' Each edit outside loading marks the form dirty and takes the source ID from column 1 of the
    ''' current location row.
    ''' </summary>
    Private Sub cboMarketLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMarketLocation.Change

        If mbLoading Then Return

        mbDirty = True

        msPlanSourceID = gcMisc.MMGetCurrentComboValue(cboMarketLocation, 1, cboMarketLocation.ListIndex)

    End Sub

    Private Sub cboMarketLocation_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMarketLocation.ClickEvent

        gcEventsSettings.UseObject(cboMarketLocation, EventAction.TestForVbNull, Nothing)

    End Sub

    ''' <summary>
    ''' The Down arrow passes a list index change to the shared event settings object; other keys
    ''' are ignored.
    ''' </summary>
    Private Sub cboMarketLocation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMarketLocation.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboMarketLocation, EventAction.ListIndexChanged, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Leaving the combo reruns the change handler, so a location typed or changed without a click
    ''' is still captured.
    ''' </summary>
    Private Sub cboMarketLocation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMarketLocation.Leave

        cboMarketLocation_Change(cboMarketLocation, New System.EventArgs())

    End Sub

    Private Sub cboMarketPlan_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMarketPlan.Change

        If mbLoading Then Return

        mbDirty = True

    End Sub

    ''' <summary>
    ''' Handles three cases. Index -1 disables the source controls, and index 0 clears the plan,
    ''' acting as a blank entry. Any other row reads the plan ID from column 1 and the type from
    ''' column 2 and sets up the source control. For example, a row whose column 2 is 3 shows the
    ''' location combo and hides the text box and the lookup button.
    ''' </summary>
    Private Sub cboMarketPlan_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMarketPlan.ClickEvent

        Dim oQuickBarButton As MITAREXFpBtn

        If Not mbLoading Then mbDirty = True

        If cboMarketPlan.ListIndex = -1 Then

            ' 255 marks no plan; no case in this form handles it, so lookups and loading do
            ' nothing for it.
            myPlanType = 255

            With txtMarketData
                .Text = vbNullString
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                .Enabled = False
            End With ' txtMarketData

            With cboMarketLocation
                .Text = vbNullString
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                .Enabled = False
            End With ' cboMarketLocation

            cmdLookup.Visible = False

        ElseIf cboMarketPlan.ListIndex = 0 Then

            ' mbLoading is raised while the selection is reset, so any Change or Click handlers
            ' fired by these assignments return without marking the form dirty.
            mbLoading = True

            msPlanID = vbNullString
            myPlanType = 255
            msPlanSourceID = vbNullString
            cboMarketPlan.ListIndex = -1
            cboMarketPlan.Text = vbNullString

            mbLoading = False

        Else

            msPlanID = gcMisc.MMGetCurrentComboValue(cboMarketPlan, 1, cboMarketPlan.ListIndex)
            myPlanType = gcMisc.MMGetCurrentComboValue(cboMarketPlan, 2, cboMarketPlan.ListIndex)

            ' A new plan always drops the previous source ID, so an ID from another plan type is
            ' never kept.
            msPlanSourceID = vbNullString

            Select Case myPlanType

                Case 0  ' physician

                    cmdLookup.Visible = True

                    txtMarketData.Visible = True
                    cboMarketLocation.Visible = False

                    With txtMarketData
                        .Text = vbNullString
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                        .Enabled = True
                    End With ' txtMarketData

                    ' Each physician selection reconfigures mcSearch2 from scratch on
                    ' txtMarketData, cmdLookup, lstSearch and tmrSearch, then starts it with Go.
                    With mcSearch2
                        .TextBox = txtMarketData
                        .Button = cmdLookup
                        .ListBox = lstSearch
                        .MMMisc = gcMisc
                        .MMODBC = gcODBC

                        'the above does not set the properties for the listbox
                        .ListBox.MMMisc = .MMMisc
                        .ListBox.MMODBC = .MMODBC

                        .Timer = tmrSearch
                        .FormCancel = cmdCancel
                        .SetDefault()
                        .SelectFromList = False
                        .ListItems = 8
                        .SearchMode = .mmSearchModeBegin

                        ' When the enterprise preference is on, only providers linked to the
                        ' current practice through practice_mstr_files with type 'PR' are
                        ' searched. Both branches skip providers whose delete_ind is 'Y'; a NULL
                        ' delete_ind counts as not deleted.
                        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LimitPracIDsOnLookup, _
                                                                      False) Then


                            .TransTables = "provider_mstr, practice_mstr_files pmf"
                            .TransWhereBase = "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PR' and pmf.mstr_file_id = provider_mstr.provider_id and (delete_ind IS NULL or delete_ind <> 'Y')"

                        Else
                            .TransTables = "provider_mstr"
                            .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y')"
                        End If

                        .TransColumns = "provider_id,description,address_line_1,address_line_2,city,state,zip,country_id"
                        .TransFormat(3) = 63
                        .TransMaxRecords = 30
                        .SearchColumn = 1
                        .Columns = 3
                        .ColumnWidth(0) = 0
                        .ColumnWidth(1) = 100
                        .ColumnWidth(2) = 7
                        .Enabled = True
                        .Go()
                    End With  'mcSearch2
                    lblMarketingData.Text = "Physician"

                Case 1 ' patient

                    ' The button is treated as an MITAREXFpBtn to resize and move it; VB6 twips
                    ' are converted to pixels. For example, at 15 twips per pixel, 240 becomes 16
                    ' and 4920 becomes 328.
                    oQuickBarButton = cmdLookup
                    With oQuickBarButton
                        .Visible = True
                        .Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(240))
                        .Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(4920))
                    End With
                    GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdLookup, "")
                    txtMarketData.Visible = True
                    cboMarketLocation.Visible = False
                    lblMarketingData.Text = "Patient"
                    mcSearch2.Enabled = False

                    ' The patient text is disabled because it is filled only by the lookup dialog
                    ' in cmdLookup_ClickEvent.
                    With txtMarketData
                        .Text = vbNullString
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                        .Enabled = False
                    End With ' txtMarketData

                Case 2 ' marketing data

                    lblMarketingData.Text = "Marketing Data"
                    mcSearch2.Enabled = False
                    cmdLookup.Visible = False
                    txtMarketData.Visible = True
                    cboMarketLocation.Visible = False

                    ' Marketing data is typed directly, so the box is enabled and no search or
                    ' lookup is attached.
                    With txtMarketData
                        .Text = vbNullString
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                        .Enabled = True
                    End With ' txtMarketData

                Case 3 ' Facility/Location

                    cmdLookup.Visible = False
                    txtMarketData.Visible = False

                    ' The location combo is emptied and deselected, so the user must pick a
                    ' location for the new plan.
                    With cboMarketLocation
                        .Visible = True
                        .Enabled = True
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                        .ListIndex = -1
                        .Text = vbNullString
                    End With ' cboMarketLocation

                    mcSearch2.Enabled = False

                    lblMarketingData.Text = "Facility/Location"

                Case Else

                    ' Any other type value shows an error and leaves the source controls as they
                    ' were.
                    gcMisc.ShowMessageBox("Internal Error: Illegal Plan type." & vbNewLine & gcMisc.ErrorContactMsg, vbCritical, "")

            End Select

        End If

        ' Runs after every branch, including the cleared and invalid cases.
        ValidateData(False)

    End Sub

    ''' <summary>
    ''' Returns early while loading, or when focus has gone to cmdCancel, so leaving the combo
    ''' through Cancel neither tests the value nor marks the form dirty. Controls are compared by
    ''' their window handles.
    ''' </summary>
    Private Sub cboNotice_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.ClickEvent

        If mbLoading Then Return

        If Microsoft.VisualBasic.Compatibility.VB6.Support.GetActiveControl().Handle.ToInt32() = cmdCancel.Handle.ToInt32() Then Return

        gcEventsSettings.UseObject(cboNotice, EventAction.TestForVbNull, Nothing)

        mbDirty = True

    End Sub

    ''' <summary>
    ''' CloseUp and Leave both route to the click handler, so a choice made by mouse or by tabbing
    ''' away is handled the same way.
    ''' </summary>
    Private Sub cboNotice_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.CloseUp
        cboNotice_ClickEvent(cboNotice, New System.EventArgs())
    End Sub

    Private Sub cboNotice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboNotice.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboNotice, EventAction.ListIndexChanged, Nothing)
        End If

    End Sub

    Private Sub cboNotice_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.Leave
        cboNotice_ClickEvent(cboNotice, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Follows the same pattern as cboNotice: it skips loading and Cancel focus, otherwise it tests
    ''' the value and sets mbDirty.
    ''' </summary>
    Private Sub cboRendering_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.ClickEvent

        If mbLoading Then Return

        If Microsoft.VisualBasic.Compatibility.VB6.Support.GetActiveControl().Handle.ToInt32() = cmdCancel.Handle.ToInt32() Then Return

        gcEventsSettings.UseObject(cboRendering, EventAction.TestForVbNull, Nothing)

        mbDirty = True

    End Sub

    Private Sub cboRendering_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.CloseUp
        cboRendering_ClickEvent(cboRendering, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Strips every list item's text from the details, first with its ". " suffix and then bare,
    ''' then puts the chosen text and ". " in front. For example, with the items "Ad" and
    ''' "Referral", the details "Ad. called twice" and "Referral" chosen, the result is "Referral.
    ''' called twice". An empty choice leaves only the stripped text.
    ''' </summary>
    Private Sub cboUserNoteDesc_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUserNoteDesc.ClickEvent


        Dim sTempMktDetails As String
        Dim x As Short

        sTempMktDetails = txtMarketDetails.Text
        For x = 0 To cboUserNoteDesc.ListCount - 1

            sTempMktDetails = Replace(sTempMktDetails, cboUserNoteDesc.ListItems(x).Text & ". ", vbNullString)

            sTempMktDetails = Replace(sTempMktDetails, cboUserNoteDesc.ListItems(x).Text, vbNullString)

        Next x

        txtMarketDetails.Text = IIf(cboUserNoteDesc.Text <> vbNullString, cboUserNoteDesc.Text & ". " & sTempMktDetails, cboUserNoteDesc.Text & sTempMktDetails)
    End Sub

    Private Sub cboRendering_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboRendering.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboRendering, EventAction.ListIndexChanged, Nothing)
        End If

    End Sub

    Private Sub cboRendering_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRendering.Leave
        cboRendering_ClickEvent(cboRendering, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Unchecking clears the co-managing physician text and ID and disables its search. Checking
    ''' enables them again but does not restore the previous text.
    ''' </summary>
    Private Sub chkCoManage_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCoManage.CheckStateChanged

        If Not mbLoading Then mbDirty = True

        If (chkCoManage.CheckState = System.Windows.Forms.CheckState.Unchecked) Then

            With txtCoManage
                .Text = vbNullString
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                .Enabled = False
            End With ' txtCoManage

            msCoPhysID = vbNullString

            mcSearch.Enabled = False

        Else

            With txtCoManage
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                .Enabled = True
            End With ' txtCoManage


            mcSearch.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this sets mbDirty even while mbLoading is True.
    ''' </summary>
    Private Sub chkPrintStmt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrintStmt.CheckStateChanged

        mbDirty = True

    End Sub

    ''' <summary>
    ''' Closes only if miNextFlow is positive after the message is posted. miNextFlow is set by
    ''' MMProcessMessage on SetNextFlow and by cmdFlow.
    ''' </summary>
    Private Sub cmdArrow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdArrow.ClickEvent

        gcPlaybook.MMPostMessage(QBCalls.WhichButtonPressed, Me, cmdArrow)

        If miNextFlow > 0 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Only SetNextFlow is acted on, and only when its first parameter is not Nothing; all other
    ''' messages are ignored.
    ''' </summary>
    Public Sub MMProcessMessage(ByRef eMsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)

        Select Case eMsgID
            Case QBCalls.SetNextFlow
                If Not IsNothing(avParms(0)) Then
                    miNextFlow = avParms(0)
                End If
        End Select

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        miStatus = Playbook.ButtonPressed.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' mySearchMode records which search is active: 1 for co-management here, 2 in
    ''' cmdLookup_ClickEvent.
    ''' </summary>
    Private Sub cmdCoManage_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCoManage.ClickEvent

        mySearchMode = 1

        mcSearch.ButtonClick()

    End Sub

    ''' <summary>
    ''' Sets the next flow to 99 and then saves through cmdOK. If validation fails, the form stays
    ''' open with miNextFlow still 99; if nothing changed, cmdOK cancels instead.
    ''' </summary>
    Private Sub cmdFlow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFlow.ClickEvent

        miNextFlow = 99

        cmdOK_Click(cmdOK, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' For a physician plan, the click goes to mcSearch2. For a patient plan, a person lookup
    ''' dialog opens, and if it is saved, the person's ID and "Last, First Middle" name are taken
    ''' from gcPerson. Other plan types create and release the dialog without showing it.
    ''' </summary>
    Private Sub cmdLookup_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLookup.ClickEvent

        Dim lookup As New frmPersonLookup

        mySearchMode = 2

        ' now we need to check if its a phys or patient and display the appropriate screen
        With mcSearch2

            Select Case myPlanType

                Case 0 'physician

                    .ButtonClick()

                Case 1 ' patient

                    With lookup
                        .myMode = SearchMode.ngSearchChartDetails
                        .PatientPersonID = vbNullString
                        .PersonID = vbNullString
                        .AddModifyPatient = True
                        .AddModifyPerson = True
                        .Go()
                        If .PersonStatus = Playbook.ButtonPressed.Save Then
                            ' The person and patient objects are rebuilt only when the chosen
                            ' person differs from the one gcPerson already holds.
                            If Not gcPerson.PersonID = .PersonID Then
                                CreatePersonObject(.PersonID)
                                CreatePatientObject(.PersonID)
                            End If

                            msPlanSourceID = gcPerson.PersonID
                            txtMarketData.Text = gcPerson.LastName & ", " & gcPerson.FirstName & " " & gcPerson.MiddleName

                        End If

                        .Close()

                    End With

            End Select

        End With

        lookup = Nothing

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' A clean form is treated as Cancel, so miStatus becomes Cancel and nothing is written; a
        ' dirty form must pass ValidateData(True) first.
        If mbDirty = False Then

            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub

        Else
            If Not ValidateData(True) Then Exit Sub
        End If

        ' With no selection, msPlanID and myPlanType keep whatever the plan click handler last
        ' set.
        If cboMarketPlan.ListIndex > -1 Then

            msPlanID = gcMisc.MMGetCurrentComboValue(cboMarketPlan, 1, cboMarketPlan.ListIndex)
            myPlanType = gcMisc.MMGetCurrentComboValue(cboMarketPlan, 2, cboMarketPlan.ListIndex)

        End If

        Cursor.Current = Cursors.WaitCursor

        SQL("UPDATE")

        'Change the patient ID to facilitate the movement of data
        gcPlaybook.MMPostMessage(QBCalls.SetPatientId, Me, msPersonID)

        'Log any changes
        With mcPrivacyNotice
            ' Each of the four privacy fields is logged only when the stored property differs from
            ' the on-screen text. The property is passed first and the text second, with a label
            ' that names the field.
            If Not .PrivacyNoticeIssued = txtNoticeSent.Text Then
                .MMLogSigEvents(.PrivacyNoticeIssued, txtNoticeSent.Text, msPersonID, "Issued Date: ")
            End If
            If Not .PrivacyNoticeReceived = txtNoticeReceived.Text Then
                .MMLogSigEvents(.PrivacyNoticeReceived, txtNoticeReceived.Text, msPersonID, "Received Date: ")
            End If
            If Not .PrivacyNoticeReason = cboNotice.Text Then
                .MMLogSigEvents(.PrivacyNoticeReason, cboNotice.Text, msPersonID, "Reason: ")
            End If
            If Not .PrivacyNoticeNotes = txtNoticeNotes.Text Then
                .MMLogSigEvents(.PrivacyNoticeNotes, txtNoticeNotes.Text, msPersonID, "Note Text: ")
            End If
        End With

        TrackChartUDFields()

        miStatus = Playbook.ButtonPressed.Save
        mbDirty = False
        Me.Close()

        ' Runs after Close, so the wait cursor stays in place until the form has finished closing.
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Takes a trimmed copy of txtUD(1) to txtUD(8) in indexes 0 to 7, so that txtUD(n) is stored
    ''' at index n-1.
    ''' </summary>
    Private Sub SaveOriginalChartUDValues()

        On Error GoTo ProcError

        ReDim masChartUDOriginalValues(7)
        masChartUDOriginalValues(0) = Trim(txtUD(1).Text)
        masChartUDOriginalValues(1) = Trim(txtUD(2).Text)
        masChartUDOriginalValues(2) = Trim(txtUD(3).Text)
        masChartUDOriginalValues(3) = Trim(txtUD(4).Text)
        masChartUDOriginalValues(4) = Trim(txtUD(5).Text)
        masChartUDOriginalValues(5) = Trim(txtUD(6).Text)
        masChartUDOriginalValues(6) = Trim(txtUD(7).Text)
        masChartUDOriginalValues(7) = Trim(txtUD(8).Text)

        ' The flag is set only after all eight values are copied, so a failure in any read leaves
        ' it unset.
        mbOrigPHIValuesSaved = True

ProcExit:
        Exit Sub

ProcError:
        ' Errors are reported, and the snapshot is left partly filled, with mbOrigPHIValuesSaved
        ' unchanged.
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveOriginalChartUDValues")
        GoTo ProcExit

    End Sub

#End Region


End Class
