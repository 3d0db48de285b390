' Sets up the report filter dialog's controls, runs the dialog either shown or silently, hands
' back a reordered column list, and marks the filter as changed when the user edits filter combos.
' MMSetupControls styles the buttons and panels and sets limits on inputs. It also applies
' report-specific disclaimers and the save permission, using mcReportProperties and mcMisc. Go
' either shows the form modally or calls the Load and OK handlers directly, so the same path
' builds the filter with or without a visible dialog. The event handlers share the mbLoading,
' mbDirty and mbFilter flags: changes made while mbLoading is True are ignored, and user changes
' set both other flags. The custom-filter handler also shows or hides the "TO" input for a row,
' depending on the operator picked.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region "Declarations"

    ''' <summary>
    ''' Prepares every control before the user sees the form: button images, input limits, hidden
    ''' option panels, spinner ranges, disclaimer text and save permission; any runtime error jumps
    ''' to MMErr and is reported under this procedure's name.
    ''' </summary>
    Private Sub MMSetupControls()
        On Error GoTo MMErr

        Dim iTab As Short

        With mcMisc
            ' Each command button gets its image by key; an empty key is passed for the plain OK,
            ' Cancel, Save and Header buttons, while the promote and demote arrows use UP/UPALL
            ' and DOWN/DOWNALL for single-step and move-to-end.
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdPromote(0), "UP")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdPromote(1), "UPALL")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDemote(0), "DOWN")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWNALL")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdPromoteCols, "UP")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdPromoteColsTop, "UPALL")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDemoteCols, "DOWN")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDemoteColsBottom, "DOWNALL")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOptions, "REPORTOPTIONS")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdSave, "")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdHeader, "")

            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pCheck, "CHECK")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pHide, "LISTHIDDEN")
        End With

        ' Lets custom money filters go down to -999999, so negative amounts can be entered.
        txtCustomMoney(0).MinValue = -999999

        With txtCustomInt(0)
            .RawData = Nothing
            ' Integer custom filters accept only the ten digit characters, so signs and decimal
            ' points cannot be typed.
            .CharacterTable = "0123456789"
            .UseUnderline = False
        End With

        With txtCustomDecimal(0)
            .RawData = Nothing
            .CharacterTable = "01234567890."
        End With

        ' Appends the report name to the designer caption, for example "Report Filter: Aging
        ' Summary" if the caption were "Report Filter".
        Text = Text & ": " & mcReportProperties.ReportName

        ' Runs once per filter tab, from 0 to NumTabs - 1, so vseTab needs an element for every
        ' tab index.
        For iTab = 0 To tabFilter.NumTabs - 1
            With vseTab(iTab)
                .TabStop = False
            End With
        Next iTab

        ' Each optional criteria panel below is drawn flat and starts hidden; this method never
        ' makes any of them visible.
        With pnlSource
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlStatus
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlPrimEncRateBillStatus
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlSecEncRateBillStatus
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlPayerType
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlChargeAge
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlUnposted
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlUnapplied
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlExcIncludeAll
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlBadDebt
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlIndicator(0)
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlEventSourceType
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlSecurityItem
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlEligRefType
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlSingleIndicator
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlNameRange
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlStmt
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlRqStatus
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlCOB
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlMediaType
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlEmployeeStatus
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlEncounterDays
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlPatientInsurance
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlNumber
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With
        With pnlApptTime
            .BevelOuter = MITAREXPanel.BevelSettings.Flat
            .Visible = False
        End With

        ' Opens the dialog on the first tab.
        tabFilter.CurrTab = 0

        'Initialize Report Options Form and Set to mcReportProperties
        If mcReportProperties.ReportTotalsOnly = True Then
            chkSumOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSumOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The database increment spinner starts at the report's stored value and moves in steps of
        ' 50 between 100 and 5000; for example, 4980 plus one step is held at 5000 by MaxValue.
        With spnDB
            .MinValue = 100
            .MaxValue = 5000
            .CtlText = CStr(mcReportProperties.ReportDBIncrement)
            .Increment = 50
            .LockEdit = False
        End With

        With spnAge(0)
            ' Without the override, the age spinner is capped at the report's maximum age; with
            ' it, no maximum is set here and the spinner is widened to 1300 twips, with the label
            ' beside it moved right to 1425 twips to make room.
            If mbOverrideMaxAgeNbr = False Then
                .MaxValue = mcReportFunctions.mmReportMaxAge
            Else
                .Width = VB6.TwipsToPixelsX(1300)
                Me.lblChargeAge.Item(1).Left = VB6.TwipsToPixelsX(1425)
            End If
            ' Negative ages down to -9999 are allowed in both modes.
            .MinValue = -9999
            .Increment = 1
            .LockEdit = False
        End With

        With spnAge(1)
            ' The second age spinner follows the same rule; in override mode it is moved to 1700
            ' twips as well as widened, so it does not overlap the widened first spinner.
            If mbOverrideMaxAgeNbr = False Then
                .MaxValue = mcReportFunctions.mmReportMaxAge
            Else
                .Left = VB6.TwipsToPixelsX(1700)
                .Width = VB6.TwipsToPixelsX(1300)
            End If
            .MinValue = -9999
            .Increment = 1
            .LockEdit = False
        End With
        ' Both number range boxes take at most 12 characters.
        With txtNumber(0)
            .MaxLength = 12
        End With

        With txtNumber(1)
            .MaxLength = 12
        End With

        ' The user name is upper-cased before matching, so the database increment controls appear
        ' for the listed names in any letter case and stay hidden for everyone else.
        Select Case (UCase(mcMisc.User))
            Case "ADMIN", "JDOE", "ASMITH", "BJONES"
                lblDB.Visible = True
                spnDB.Visible = True
            Case Else
                lblDB.Visible = False
                spnDB.Visible = False
        End Select

        ' Hidden by default, so only the reports matched below show a disclaimer.
        lblDisclaimer.Visible = False

        ' Matching uses the original report name or the current name. For Insurance Aging Analysis
        ' only the position changes, so the label keeps the text set in the designer.
        If mcReportProperties.ReportOrigName = "Insurance Aging Analysis" Or mcReportProperties.ReportName = "Insurance Aging Analysis" Then
            lblDisclaimer.Visible = True
            lblDisclaimer.Top = VB6.TwipsToPixelsY(5750)

        ElseIf mcReportProperties.ReportOrigName = "Contractual Analysis" Or mcReportProperties.ReportName = "Contractual Analysis" Then
            lblDisclaimer.Visible = True
            lblDisclaimer.Top = VB6.TwipsToPixelsY(3120)
            lblDisclaimer.Text = "Void Charges are not included for this report."

        ElseIf mcReportProperties.ReportOrigName = "Unduplicated Patients" Or mcReportProperties.ReportOrigName = "Change in A/R By Encounter w/o Enc Rate" Then
            lblDisclaimer.Visible = True
            lblDisclaimer.Top = VB6.TwipsToPixelsY(3120)
            lblDisclaimer.Text = "This report is not intended to match, or be a substitute for, the reports in the GalraNo UDS reporting tool."

        ElseIf mcReportProperties.ReportOrigName = "Qualified Encounter" Then
            lblDisclaimer.Visible = True
            lblDisclaimer.Top = VB6.TwipsToPixelsY(5750)
            lblDisclaimer.Text = "This report is not intended to match, or be a substitute for, the reports in the GalraNo UDS reporting tool."

        End If

        ' Sets the security type to "SAVE" before the permission check on the next line.
        mcReportMisc.MemReportSecurityAllowedType = "SAVE"
        ' Save is enabled when UserModifyMemReportSecurity passes for this ReportID or
        ' AccessAllMemReports is True.
        cmdSave.Enabled = mcReportMisc.UserModifyMemReportSecurity(mcReportProperties.ReportID) Or mcReportMisc.AccessAllMemReports

        'Initialize Filter ListBox
        With lstTabs
            ' The settings list gets the shared misc and ODBC objects, shows a single titled
            ' column and starts empty.
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Columns = 1
            .ColumnText(0) = "Settings List"
            .ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.Outlook2007
            .Clear()
        End With

        tabFilter.ShowTabButton = True

        'This must be done
        With ssScrollFilter2
            ' Fixes the scroll area at 446 by 413 pixels.
            .Size = New System.Drawing.Size(446, 413)
        End With

        ' The ampersands give the Find buttons the keyboard shortcuts Alt+F and Alt+N.
        CmdFilter2FindNexttext.Text = "Find &Next"
        CmdFilter2Findtext.Text = "&Find"
        CmdFindNextSorting.Text = "Find &Next"
        CmdFindSorting.Text = "&Find"

        Exit Sub
MMErr:
        ' Passes the error to the shared handler with the form type and procedure name, then
        ' leaves the method without finishing the remaining setup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupControls")
    End Sub

    '******************************************************************************
    '* Name:     Go
    '*
    '* Purpose:  This procedure is the entry point for external execution
    '*
    '* Inputs:   <none>
    '*
    '* Returns:  <none>
    '*
    '****************************************************************************
    Public Sub Go()
        ' The three filter flags are set to True before either path runs, so the Load and OK
        ' handlers see the dates and locations filters enabled.
        Try
            mbFilterDates = True
            mbFilterSingleDates = True
            mbLocations = True

            If mbDisplayFilter Then
                ' When the filter is to be displayed, the user drives the form through ShowDialog
                ' as a modal dialog.
                ShowDialog()
            Else
                ' Without display, the form stays hidden and the Load and OK handlers are called
                ' directly in that order. The controls are therefore set up before OK reads them,
                ' and the report is built with no user input.
                Visible = False
                frmReportFilter_Load(New Object, New System.EventArgs)
                cmdOK_Click(cmdOK, New System.EventArgs)
            End If
        Catch ex As Exception
            ' Any exception from either path is reported through mcMisc.MMErrorMsg with no form or
            ' procedure name.
            mcMisc.MMErrorMsg(ex, "", "")
        Finally
            ' Inside Finally, so ReRaiseError runs after both success and failure.
            mcMisc.ReRaiseError()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the caller's column array with the reordered columns kept by this form, then clears
    ''' the form's copy. A second call, or a call before any reordering, returns with cColumns left
    ''' unchanged.
    ''' </summary>
    Public Sub ReorderedReportColumns(ByRef cColumns() As MITAREXReportColumns)

        Dim iCtr As Short

        If macReorderedColumns Is Nothing Then
            Exit Sub
        Else
            ' From here on, errors do not stop the method; only error 9 (subscript out of range)
            ' raised by the ReDim is checked afterwards.
            On Error Resume Next
            cColumns = Nothing
            ' The new array has the same upper bound as the stored one. If the ReDim raises error
            ' 9, the method returns without copying, and the stored columns are not cleared.
            ReDim cColumns(UBound(macReorderedColumns))
            If Err.Number = 9 Then Exit Sub
            ' Copying starts at index 1, so element 0 of the returned array is left as Nothing and
            ' the columns are treated as 1-based.
            For iCtr = 1 To UBound(macReorderedColumns)
                cColumns(iCtr) = New MITAREXReportColumns
                cColumns(iCtr) = macReorderedColumns(iCtr)
            Next iCtr
            ' Clearing the stored array means the reordered columns are handed out only once.
            macReorderedColumns = Nothing
        End If

    End Sub
#End Region
#Region "Events"


    Private Sub cboAgingDates_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgingDates.ClickEvent
        ' Changes fired while the form is filling its controls are ignored; a user change marks
        ' the form dirty and the filter as changed.
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboAgingDatesInvoice_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgingDatesInvoice.Change
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    ''' <summary>
    ''' The list is sorted through mcEventSettings only when not running on the report server. This
    ''' happens before the loading check, so it also runs while controls are being filled.
    ''' </summary>
    Private Sub cboApptStatus_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboApptStatus.ClickEvent

        If mcODBC.ReportServer = False Then
            mcEventSettings.UseObject(cboApptStatus, EventSettings.EventAction.SortList, Nothing)
        End If

        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCatDesc_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCatDesc.Change
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCatDesc_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCatDesc.ClickEvent
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCodeDesc_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCodeDesc.Change
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCodeDesc_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCodeDesc.ClickEvent
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCode.Change
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCode.ClickEvent
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCategoryCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCategoryCode.Change
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboClaimStatusCategoryCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClaimStatusCategoryCode.ClickEvent
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboFromTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFromTime.Change
        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboFromTime_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFromTime.ClickEvent


        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    ''' <summary>
    ''' Like the appointment status combo, the provider list is sorted locally before the loading
    ''' check, then a user change sets the dirty and filter flags.
    ''' </summary>
    Private Sub cboProvPrefName_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProvPrefName.ClickEvent


        If mcODBC.ReportServer = False Then
            mcEventSettings.UseObject(cboProvPrefName, EventSettings.EventAction.SortList, Nothing)
        End If

        If mbLoading Then Exit Sub

        mbDirty = True
        mbFilter = True

    End Sub

    ''' <summary>
    ''' Runs when the operator is chosen on a custom filter row. It shows a second "TO" input for a
    ''' between filter and hides it otherwise, then clears or formats the inputs and marks the
    ''' filter changed.
    ''' </summary>
    Private Sub cboCustomFilterExp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCustomFilterExp.ClickEvent
        Dim iIndex As Short
        Dim ctlTextBoxFrom, ctlTextBoxTo As Object

        Dim ctlFromText As String
        ' The sender identifies which row of the control array fired, and iIndex is used to read
        ' that row's settings from masCustomFilter.
        iIndex = cboCustomFilterExp.GetIndex(eventSender)
        ctlTextBoxFrom = Nothing
        ctlTextBoxTo = Nothing
        ' Resets the row's highlight colour on every click, even during loading or on other tabs.
        cboCustomFilterExp(iIndex).BackColor = System.Drawing.Color.White

        If mcODBC.ReportServer = False Then
            mcEventSettings.UseObject(cboCustomFilterExp(iIndex), EventSettings.EventAction.SortList, Nothing)
        End If

        ' The input boxes are handled only on tab 2, the custom filter tab, and only for user
        ' clicks.
        If mbLoading Or Not tabFilter.CurrTab = 2 Then Exit Sub

        ' Column 2 of masCustomFilter holds the row's input type, which is compared with "DATE"
        ' and "DATETIME" below; column 1 is converted to Short and passed with it to find the
        ' row's input boxes.
        ctlFromText = masCustomFilter(2, iIndex)

        'UPGRADE_WARNING: Cannot resolve default property of object MMGetTextBoxControl(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ctlTextBoxFrom = MMGetTextBoxControl(ctlFromText, CShort(masCustomFilter(1, iIndex)), "FROM")

        'UPGRADE_WARNING: Cannot resolve default property of object MMGetCurrentComboValue(cboCustomFilterExp().[ListIndex]). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(iIndex), 1, cboCustomFilterExp(iIndex).ListIndex) = ReportFilter.FILTER_BETWEEN Then
            'UPGRADE_WARNING: Cannot resolve default property of object MMIsTextBoxControlLoaded(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If MMIsTextBoxControlLoaded(ctlFromText, CShort(masCustomFilter(1, iIndex))) Then
                'UPGRADE_WARNING: Cannot resolve default property of object MMDisplayTextBoxControl(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MMDisplayTextBoxControl(ctlFromText, CShort(masCustomFilter(1, iIndex)), True)
                'UPGRADE_WARNING: Cannot resolve default property of object MMGetTextBoxControl(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ctlTextBoxTo = MMGetTextBoxControl(ctlFromText, CShort(masCustomFilter(1, iIndex)), "TO")
            Else
                'UPGRADE_WARNING: Cannot resolve default property of object MMCreateBoxControl(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ctlTextBoxTo = MMCreateBoxControl(ctlFromText, CShort(masCustomFilter(1, iIndex)), "TO")
            End If
        Else
            'UPGRADE_WARNING: Cannot resolve default property of object MMIsTextBoxControlLoaded(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If MMIsTextBoxControlLoaded(ctlFromText, CShort(masCustomFilter(1, iIndex))) Then
                'UPGRADE_WARNING: Cannot resolve default property of object MMDisplayTextBoxControl(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MMDisplayTextBoxControl(ctlFromText, CShort(masCustomFilter(1, iIndex)), False)
                'UPGRADE_WARNING: Cannot resolve default property of object MMGetTextBoxControl(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ctlTextBoxTo = MMGetTextBoxControl(ctlFromText, CShort(masCustomFilter(1, iIndex)), "TO")
            End If
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not ctlTextBoxFrom Is Nothing Then

            ' An empty operator means the row has no condition, so both inputs are cleared. DATE
            ' and DATETIME rows use the date-specific clearing, and the boxes are then formatted
            ' with False.
            If Me.cboCustomFilterExp(iIndex).CtlText = vbNullString Then
                If ctlFromText = "DATE" Or ctlFromText = "DATETIME" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MMClearDateTextBox(ctlTextBoxFrom, ctlFromText)
                    'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Not ctlTextBoxTo Is Nothing Then MMClearDateTextBox(ctlTextBoxTo, ctlFromText)
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    MMClearTextBox(ctlTextBoxFrom, ctlFromText)
                    'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Not ctlTextBoxTo Is Nothing Then MMClearTextBox(ctlTextBoxTo, ctlFromText)
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MMFormatTextBox(ctlTextBoxFrom, False)
                'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not ctlTextBoxTo Is Nothing Then MMFormatTextBox(ctlTextBoxTo, False)
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxFrom. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                MMFormatTextBox(ctlTextBoxFrom, True)
                'UPGRADE_WARNING: Couldn't resolve default property of object ctlTextBoxTo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not ctlTextBoxTo Is Nothing Then MMFormatTextBox(ctlTextBoxTo, True)
            End If

            ' Dirty and filter flags are set only when a "FROM" box was found for the row.
            mbDirty = True
            mbFilter = True
        End If
    End Sub


#End Region
End Class
