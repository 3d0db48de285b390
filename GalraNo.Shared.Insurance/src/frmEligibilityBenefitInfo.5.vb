' Drives the eligibility and benefit info dialog: OK saves through SQL with an insert or update
' call type, Cancel closes, and the lookup and drill buttons edit the linked service codes and
' encounter. Text edits, searches and encounter changes set mbDirty, which cmdOK_Click reads to
' decide whether anything must be saved. CheckBenefitInfoDetails sets meMode from whether
' msBenefitInfoID exists in person_payer_benefit_info. GetBenefitInfo loads msBenefitInfo, which
' cmdOK_Click checks before it asks for a new encounter-linked form. Several methods replace the
' form-level mcTrans with a fresh transaction object before each query.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App

Partial Friend Class frmEligibilityBenefitInfo
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Passed to SQL to choose the database operation; cmdOK_Click uses only the insert and update
    ''' values.
    ''' </summary>
    Private Enum SQLCallTypes
        ngSQLLoadInfo = 1
        ngSQLInsertBenefitInfo = 2
        ngSQLUpdateBenefitInfo = 3
    End Enum


    ''' <summary>
    ''' CheckBenefitInfoDetails sets ngModeOpen when the benefit row exists and ngModeNew otherwise,
    ''' and cmdOK_Click uses that to choose insert or update.
    ''' </summary>
    Public Enum InsListMode
        ngModeUndefined = 0
        ngModeNew = 1
        ngModeOpen = 2
    End Enum



#Region " Properties "

    ''' <summary>
    ''' In open mode with no edits, OK acts as Cancel. Otherwise a new record is inserted, or the
    ''' encounter prompt may stop the close, or the existing record is updated.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Dim sCode As String = String.Empty
        Dim sCodeDesc As String = String.Empty
        Dim vbAccept As Short
        ' Static, so the flag keeps its value between OK clicks on this form. After the prompt
        ' sets it, the next click inserts a new row instead of updating.
        Static bcreateNewForm As Boolean = False
        If meMode <> InsListMode.ngModeNew Then
            If Not mbDirty Then
                Call cmdCancel_Click(cmdCancel, New System.EventArgs())
                Exit Sub
            End If
        End If
        If meMode = InsListMode.ngModeNew Then
            SQL(SQLCallTypes.ngSQLInsertBenefitInfo)
        Else
            sCode = mcODBC.GetPracticePref(PreferenceKeyID.ngENCOUNTERBASEDINSURANCE).ToString().Trim().ToUpper()
            ' Trimmed and upper-cased, so a stored value such as " y" still matches "Y" below.
            sCodeDesc = mcODBC.GetPracticePref(PreferenceKeyID.ngDISPLAYENCINSBENEFIT).ToString().Trim().ToUpper()
            ' Example: preference "Y", no encounter ID, encounter mode on and msBenefitInfo "N"
            ' all hold, so the user is asked to create a new encounter-linked form instead of
            ' saving.
            If sCodeDesc = "Y" And msEncounterID = String.Empty And mbEncounterMode = True And Not msBenefitInfo = "Y" Then
                vbAccept = mcMisc.ShowMessageBox("You must create a new Eligibility & Benefit Info form that can be associated to an encounter", MsgBoxStyle.Information, "GalraNo")
                ' Any other result skips the save and falls through to clear the flags and close.
                If vbAccept = MsgBoxResult.Ok Then
                    grpEncBenefitInfo.Visible = True
                    ' msEncounterID is empty on this path, so LoadEncFields returns without
                    ' querying. The encounter must be picked through the drill menu.
                    LoadEncFields(msEncounterID)
                    bcreateNewForm = True
                    Exit Sub
                End If
            Else
                If bcreateNewForm Then
                    SQL(SQLCallTypes.ngSQLInsertBenefitInfo)
                Else
                    SQL(SQLCallTypes.ngSQLUpdateBenefitInfo)
                End If
            End If
        End If
        ' Both dirty flags are cleared only after the save path has run, just before the form
        ' closes.
        mbDirty = False
        mbDirtyProcCode = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The search fills _lstTempTable_0, and LoadServiceItems then reads it through
    ''' mclstTempTable0. That works only after MMSetupFilterTables has pointed the alias at that
    ''' list.
    ''' </summary>
    Private Sub _cmdLookup_1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _cmdLookup_1.Click
        MMLoadSearchAddRemove(_lstTempTable_0)
        LoadServiceItems()
    End Sub

    Private Sub MMSetupFilterListbox()
        MMSetupFilterListColumns(_lstTempTable_0)
        With mclstTempTable0
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Columns = _lstTempTable_0.Columns
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .Clear()
        End With
    End Sub

    ''' <summary>
    ''' Only a completed search marks the form dirty, so a cancelled search leaves the save state
    ''' unchanged.
    ''' </summary>
    Private Sub MMLoadSearchAddRemove(ByRef cListBox As System.Windows.Forms.Control)
        Dim cSearchAR As New GalraNo.Epm.Components.Search.SearchAddRemove.SearchAddRemove(mcMisc, mcODBC, mcPlaybook)
        Dim iStatus As GalraNo.Epm.Components.Search.SearchAddRemove.AddRemoveStatus

        With cSearchAR
            .Mode = Epm.Components.Search.SearchAddRemove.AddRemoveSearchMode.ngEncounterBasedInsurance
            .ListPass = cListBox
            iStatus = .SearchItems()

            If iStatus = GalraNo.Epm.Components.Search.SearchAddRemove.AddRemoveStatus.ngSearchCompleted Then
                mbDirty = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' On Error Resume Next hides any failure while the list box array is built.
    ''' </summary>
    Private Sub InitControls()
        On Error Resume Next

        lstTempTable = New GalraNo.Epm.Components.ListBox.MITAREXListBoxArray()
    End Sub

    ''' <summary>
    ''' The alias must be assigned first, because MMSetupFilterListbox configures the list through
    ''' mclstTempTable0.
    ''' </summary>
    Private Sub MMSetupFilterTables()
        mclstTempTable0 = _lstTempTable_0
        MMSetupFilterListbox()

    End Sub

    ''' <summary>
    ''' Sets up three columns, with the SIM code in column 0, which LoadServiceItems reads when it
    ''' builds the code string.
    ''' </summary>
    Public Function MMSetupFilterListColumns(ByRef cListBox As GalraNo.Epm.Components.ListBox.MITAREXListBox) As Boolean

        With cListBox
            .Clear()
            .Columns = 3
            .ColumnWidth(0) = 80
            .ColumnWidth(1) = 160
            .ColumnWidth(2) = 160
            .ColumnText(0) = "SIM"
            .ColumnText(1) = "SIM Desc"
            .ColumnText(2) = "SIM Lib ID"

            .ScrollBars = GalraNo.Epm.Components.ListBox.ListBoxScrollBarConstants.scrollVert

        End With

    End Function

    ''' <summary>
    ''' Joins column 0 of every row with ";" into cell (2, 16) of sprInfo, walking from the last row
    ''' to the first. Rows A, B, C build ";C;B;A", and Substring(1) removes the leading separator to
    ''' give "C;B;A". An empty list clears the cell, and both dirty flags are set either way.
    ''' </summary>
    Public Sub LoadServiceItems()

        Dim iLCV As Integer
        Dim sText As String = String.Empty

        mbDirtyProcCode = True
        mbDirty = True


        If mclstTempTable0.ListCount > 0 Then
            For iLCV = mclstTempTable0.ListCount - 1 To 0 Step -1
                sText = sText & ";" & mclstTempTable0.CellText(iLCV, 0)
            Next
            sText = sText.Substring(1)
            sprInfo.SetText(2, 16, sText)
        Else
            sprInfo.SetText(2, 16, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Each field is paired with the label at the same index for mcMisc.ValidateForm. bFlag is
    ''' passed through by reference, and the arrays are cleared before the result is returned.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim VarArrCheckFields(3) As Object
        Dim VarArrCheckLabels(3) As Object

        VarArrCheckFields(0) = txtUdqn1
        VarArrCheckFields(1) = txtUdqn2
        VarArrCheckFields(2) = txtNotes


        VarArrCheckLabels(0) = lblUdqn1
        VarArrCheckLabels(1) = lblUdqn2
        VarArrCheckLabels(2) = lblNotes

        Dim bValidate As Boolean
        bValidate = mcMisc.ValidateForm(VarArrCheckFields, VarArrCheckLabels, bFlag)
        Array.Clear(VarArrCheckFields, 0, VarArrCheckFields.Length)
        Array.Clear(VarArrCheckLabels, 0, VarArrCheckLabels.Length)
        Return bValidate

    End Function

    ''' <summary>
    ''' Sets meMode to Open if a row with msBenefitInfoID exists and to New otherwise. In VB,
    ''' comparing a string to Nothing is also true for an empty string, so both an empty and an
    ''' unset ID skip the query and give New.
    ''' </summary>
    Private Sub CheckBenefitInfoDetails()
        Dim asData(,) As String = Nothing
        Dim vbAcceptNewCode As Short
        Dim viRows As Integer
        Dim viCols As Short
        If Not msBenefitInfoID = Nothing Then
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_payer_benefit_info"
                .Columns = "benefit_info_id"
                .Where = "WHERE benefit_info_id = '" & msBenefitInfoID & "'"
            End With
            vbAcceptNewCode = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asData, viCols, viRows))
        Else
            viRows = 0
        End If
        If viRows > 0 Then
            meMode = InsListMode.ngModeOpen

        Else
            meMode = InsListMode.ngModeNew
        End If
    End Sub

    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNotes.TextChanged
        mbDirty = True

    End Sub

    ''' <summary>
    ''' Assigns a fresh transaction to the form-level mcTrans. It is filled with a query only when a
    ''' benefit ID is known, so an unsaved record hands the who/when viewer an uninitialized
    ''' transaction.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdWhoWhen.ClickEvent
        mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' Only display who when info if record has been saved to db
        If msBenefitInfoID <> Nothing Then
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_payer_benefit_info"
                .Where = "WHERE benefit_info_id = '" & msBenefitInfoID & "'"
            End With
        End If
        Dim mMITAREXWhoWhen As GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen = New GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen(mcMisc, mcODBC)
        With mMITAREXWhoWhen
            .TransObject = mcTrans
            .Go()
        End With
    End Sub

    Private Sub txtUdqn1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtUdqn1.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtUdqn2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtUdqn2.TextChanged
        mbDirty = True
    End Sub
    Private Sub cmdDrill_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDrill.Click
        ShowPopupMenu(cmdDrill)
    End Sub
    ''' <summary>
    ''' Menu items are numbered from 1. "Clear Encounter" is enabled only while an encounter number
    ''' is shown, and any result below 1 does nothing. The menu is destroyed after every call.
    ''' </summary>
    Private Sub ShowPopupMenu(Optional ByRef objMenu As Object = Nothing)
        Dim cMenu As Epm.Components.PopupMenu.MITAREXPopupMenuList = New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList()
        Dim iRetVal As Short

        With cMenu
            'AddItem Header, Tag, Enabled, IsGrayed, IsChecked
            .AddItem("Open Existing Encounters...", 0, True, True)
            .AddItem("Clear Encounter", 0, True, True)
            .Item(1).Enabled = True
            If txtEncounterNbr.Text <> String.Empty Then
                .Item(2).Enabled = True
            Else
                .Item(2).Enabled = False
            End If

            'Refresh menu before display
            .Refresh()

            'Get selection
            iRetVal = .PopupMenu(0, cmdDrill)
        End With

        If iRetVal >= 1 Then
            Select Case iRetVal
                Case 1
                    OpenExistingEncounter()
                Case 2
                    ClearEncounter()
            End Select
        End If

        cMenu.Destroy()
    End Sub
    ''' <summary>
    ''' The encounter search is limited to this patient and payer. Only a "SELECTED" status stores
    ''' the encounter and person IDs and fills the encounter fields; any other result closes the
    ''' lookup and returns.
    ''' </summary>
    Private Sub OpenExistingEncounter()
        Using cEncLkp As New ModalEncLookup(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcSecurity, mcLicense, mcSigEvents)
            With cEncLkp
                .Mode = .mmModeInsuranceSearch
                .PersonID = msPatientPersonID
                .PayerID = msPayerID
                .ModeParent = .mmParentBenefit    'make sure we came from the insurance modal benefit form
                .Go()
                If .Status = "SELECTED" Then
                    msEncounterID = .EncounterID
                    msPersonID = .PersonID
                    .Close()
                Else
                    .Close()
                    Exit Sub
                End If
                LoadEncFields(msEncounterID)
            End With
        End Using
    End Sub
    ''' <summary>
    ''' This local mcTrans shadows the form field, so the shared transaction object is left
    ''' untouched. After the user confirms, enc_id on the current benefit row is set to Nothing and
    ''' the encounter text boxes are emptied.
    ''' </summary>
    Private Sub ClearEncounter()
        Dim iAnswer As Short
        Dim values(1) As Object
        Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        iAnswer = mcMisc.ShowMessageBox("Confirm delete of the Encounter link to the Patient Responsibility Calculation?", vbOKCancel + vbQuestion, "GalraNo")
        If iAnswer = DialogResult.OK Then

            With mcTrans
                .Init()

                .Trans = "update"
                .Columns = Nothing
                .Table = "person_payer_benefit_info"
                .Where = "where benefit_info_id = '" & msBenefitInfoID & "'"
                .VarColumns = "enc_id"
                .Vars(1) = Nothing
                .VarFormat(1) = Epm.Components.Odbc.TransTypeFormat.mmFormatText
            End With
            iAnswer = mcMisc.Process(mcODBC.DBTransSingle(values, mcTrans))
            ' Clearing this box raises txtEncounterNbr_TextChanged, which marks the form dirty.
            txtEncounterNbr.Text = String.Empty
            txtDate.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' This also fires when code sets the text, as LoadEncFields and ClearEncounter do, so those
    ''' updates count as edits.
    ''' </summary>
    Private Sub txtEncounterNbr_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtEncounterNbr.TextChanged
        mbDirty = True
    End Sub
    ''' <summary>
    ''' The optional String parameter meMode shadows the form's InsListMode field here, so the test
    ''' below uses the argument. An empty encounter ID makes the method do nothing.
    ''' </summary>
    Private Sub LoadEncFields(ByVal asSQLData As String, Optional ByVal meMode As String = Nothing)

        Dim aiCol As Short
        Dim aiRows As Integer
        Dim asTemp(,) As String = Nothing
        Dim bSuccess As Short

        mcTrans = New Epm.Components.Odbc.MITAREXTransType()
        If asSQLData <> String.Empty Then
            ' Mode 2 loads the encounter number and billable date straight from patient_encounter,
            ' for encounters with status 'I' only.
            If CDbl(meMode) = 2 Then
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_encounter"
                    .Columns = "enc_nbr,billable_timestamp"
                    .Where = "WHERE enc_status='I' and enc_id = '" & asSQLData & "'"
                    .FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
                End With
                bSuccess = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTemp, aiCol, aiRows))
                If aiRows > 0 Then
                    ' Results are indexed (column, row) from 1: (1,1) is enc_nbr and (2,1) is
                    ' billable_timestamp, formatted as a date-time by FormatCol(2).
                    txtEncounterNbr.Text = asTemp(1, 1)
                    txtDate.Text = asTemp(2, 1)
                End If
            Else
                'Lets see if we have the data in person payer benefit info table or patient encounter table
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person_payer_benefit_info"
                    .Columns = "1"
                    .Where = "Where person_id = '" & msPersonID & "' and enc_id = '" & asSQLData & "' and payer_id = '" & msPayerID & "'"
                End With
                bSuccess = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTemp, aiCol, aiRows))
                ' Encounter fields are filled only when no benefit row for this person, encounter
                ' and payer exists yet. Otherwise the text boxes keep their current values.
                If aiRows = 0 Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "patient_encounter"
                        .Columns = "enc_nbr,billable_timestamp"
                        .Where = "WHERE enc_status='I' and enc_id = '" & asSQLData & "'"
                        .FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
                    End With
                    bSuccess = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTemp, aiCol, aiRows))
                    If aiRows > 0 Then
                        txtEncounterNbr.Text = asTemp(1, 1)
                        txtDate.Text = asTemp(2, 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads new_benefit into msBenefitInfo, which cmdOK_Click compares with "Y" to decide whether
    ''' to ask for a new encounter-linked form. With no ID or no matching row, msBenefitInfo keeps
    ''' its previous value.
    ''' </summary>
    Public Sub GetBenefitInfo()
        Dim asTemp(,) As String = Nothing
        Dim aiCol As Short
        Dim aiRows As Integer
        Dim bSuccess As Short
        mcTrans = New Epm.Components.Odbc.MITAREXTransType()
        If msBenefitInfoID <> String.Empty Then
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "person_payer_benefit_info"
                .Columns = "new_benefit"
                .Where = "WHERE Benefit_info_id =  '" & msBenefitInfoID & "'"
                .FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
            End With
            bSuccess = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTemp, aiCol, aiRows))
            If aiRows > 0 Then
                msBenefitInfo = asTemp(1, 1)
            End If
        End If

    End Sub

#End Region


End Class
