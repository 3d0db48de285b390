' Sets up and loads the insurance maintenance form from employer, payer and preference state held
' in form fields. InitControls stops at once when no payer ID is set; otherwise it sets value
' ranges, tab and website visibility and the two insurance card panels.
' CheckPatResponsiblityEnabled can only turn mbPatResponsibiltyEnabled on, and SetupListBoxes
' reads that flag to choose the wider eligibility-benefit and financial-info layouts, so it must
' run before SetupListBoxes. SetupListBoxes binds each list wrapper field to its control and fixes
' its column layout. ProcessFormMode then branches on meMode to issue the SQL call types that load
' the data.
#Region " Imports "

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Insurance.AuthMaint

#End Region

Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Private Methods "

    ''' <summary>
    ''' Sets the employer checkbox from the employer fields, then runs the mode-specific loading.
    ''' Any meMode other than new or open gets only the checkbox step, because the Select has no
    ''' Case Else.
    ''' </summary>
    Private Sub ProcessFormMode()

        ' Len returns an Integer that converts to True when non-zero, so the box is checked when
        ' either trimmed value is non-blank. For example, msEmpID = "  " and msEmpName = "" give
        ' Len("") = 0, so the box is unchecked.
        If Len(Trim(msEmpID) + Trim(msEmpName)) Then
            chkEmployer.CheckState = CheckState.Checked
        Else
            chkEmployer.CheckState = CheckState.Unchecked
            ' Setting CheckState raises CheckStateChanged only when the state actually changes, so
            ' the handler is called directly to make sure the unchecked handling runs even if the
            ' box was already unchecked.
            Call chkEmployer_CheckStateChanged(chkEmployer, New System.EventArgs())
        End If

        Select Case meMode

            Case InsListMode.ngModeNew
                ' The label is overwritten only when a name exists; otherwise it keeps whatever
                ' text it already has.
                If Len(Trim(msEmpName)) Then lblEmployer.Text = msEmpName
                SQL(SQLCallTypes.ngSQLSelectPayerMaster)
                InitZip()
                chkActive.CheckState = CheckState.Checked
                ' A new record disables cmdMenu(0) and the external ID list, unlike open mode,
                ' which leaves both as they are.
                cmdMenu(0).Enabled = False
                lstExternal.Enabled = False
                LoadExternal(True)
                ' The who/when button is hidden in new mode and shown again in open mode, so
                ' reopening the form in the other mode restores it.
                cmdWhoWhen.Enabled = False
                cmdWhoWhen.Visible = False

            Case InsListMode.ngModeOpen
                ' The reload flag decides which of the two payer queries fills the form; every
                ' later step in this branch is the same either way.
                If mbPayerMaintReloaded Then
                    SQL(SQLCallTypes.ngSQLSelectPayerMaster)
                Else
                    SQL(SQLCallTypes.ngSQLSelectPersonPayers)
                End If
                InitZip()
                ToggleActivation()
                TogglePrimary()
                ' Authorizations, referrals, eligibility references, eligibility benefits and
                ' financial info are loaded one after another, after activation and primary state
                ' have been set.
                SQL(SQLCallTypes.ngSQLGetAuthorizations)
                SQL(SQLCallTypes.ngSQLGetReferrals)
                SQL(SQLCallTypes.ngSQLGetEligRef)
                SQL(SQLCallTypes.ngSQLGetEligibilityBenefit)
                SQL(SQLCallTypes.ngSQLGetFinanacialInfo)
                ' Open mode passes False where new mode passes True.
                LoadExternal(False)
                cmdWhoWhen.Enabled = True
                cmdWhoWhen.Visible = True

        End Select
    End Sub
    '(1879) - Adding logic to account for verbiage on actual insurance card and if it exists or not.
    Private Sub InitControls()

        ' A blank payer ID, including one of only spaces, shows a message and returns before any
        ' control is configured, so every later setting keeps its designer value.
        If Len(Trim(msPayerID)) = 0 Then
            Call mcMisc.ShowMessageBox("There is no Payer ID provided in order to open Insurance Maintenance.", MsgBoxStyle.Information, "")
            Exit Sub
        End If

        ' Both preferences are read with False as the default value passed to the lookup.
        mbPractLevelInsContract = mcODBC.GetPracticePref(CType(1749, PreferenceKeyID), False)

        ' The payer master co-pay indicator is cached in a field here, once per InitControls call.
        mbPayerMstrCopayPercentInd = GetPayerMstrCopayInd()

        'Adding in code regarding enterprise settings for Multi Copay
        mbMultiCopay = mcODBC.GetEnterprisePref(CType(4106, EnterprisePreferenceKeyID), False)

        ' 1158 - Put a cap on the currency field since they can overflow it upon a blank val
        txtCoPay.MinValue = 0
        ' Both co-pay amount fields get a floor of zero, which the comment above ties to overflow
        ' on blank values.
        txtPracCoPay.MinValue = 0

        ' Three integer digits matches the 0 to 999 range set just after, so a typed value cannot
        ' exceed the maximum by width alone.
        txtCopayPercent.FmtIntDigits = 3
        txtCopayPercent.MaxValue = 999
        txtCopayPercent.MinValue = 0

        txtPracCopayPercent.FmtIntDigits = 3
        txtPracCopayPercent.MaxValue = 999
        txtPracCopayPercent.MinValue = 0

        tabIns.TabsPerPage = 0
        tabIns.TabHeight = 21

        ' TabPages is zero-based, so index 6 is the seventh tab and index 7 the eighth; these
        ' indexes must stay in step with the designer order.
        tabIns.TabPages(6).Visible = mcODBC.GetPracticePref(CType(1750, PreferenceKeyID), False)

        ' The website tab follows DoesPayerWebsiteExist, while the browser and tab icon below
        ' follow msWebSite, so the two checks decide separately.
        tabIns.TabPages(7).Visible = DoesPayerWebsiteExist()

        ' The browser is pointed at a blank page before anything else, so no earlier page stays
        ' shown.
        brwPayer.Navigate(New Uri("about:blank"))
        ' In Visual Basic an empty string compares equal to vbNullString, so both Nothing and ""
        ' count as having no website.
        brwPayer.Visible = (msWebSite <> vbNullString)

        If (msWebSite <> vbNullString) Then
            tabIns.TabPicture(7) = pLeafSmall
        Else
            tabIns.TabPicture(7) = Nothing
        End If

        txtEmail.Characters = -1

        '(2632) -  Hiding Co-Pays from Tab 1 and Adding CoPay Tab with List
        'Determining of CoPays button on Tab1 should be visible
        cmdMenu(4).Visible = mbMultiCopay
        'Determining if ListBox should be visible
        lstCoPays.Visible = mbMultiCopay

        ' Add PvInsCard controls to form
        pnlCard.Controls.Add(pvInsCard1)
        ' Both card controls fill the same panel; only the first is visible at start, so switching
        ' cards means flipping their Visible flags.
        pnlCard.Controls.Add(pvInsCard2)
        pvInsCard1.Visible = True
        pvInsCard2.Visible = False
        pvInsCard1.Dock = DockStyle.Fill
        pvInsCard2.Dock = DockStyle.Fill

        'Payer website
        brwPayer.ScriptErrorsSuppressed = True


    End Sub


    ''' <summary>
    ''' Check Patient Responsibility Enabled feature
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckPatResponsiblityEnabled()
        ' Sets mbPatResponsibiltyEnabled to True when the sys_info indicator is "N" and practice
        ' preference 2139 is on; it never clears the flag, so a False result leaves any earlier
        ' value in place.
        Dim msArray(,) As String
        Dim miCount As Short, miUBound As Short, miRetVal As Integer
        Dim meTrans As New MITAREXTransType

        ' Init is called before the fields are set, and the request reads the single column
        ' hide_benefit_info_ind from sys_info.
        With meTrans
            .Init()
            .Trans = "select"
            .Table = "sys_info"
            .Columns = "hide_benefit_info_ind"
        End With

        ' DBLoadArray fills msArray and sets miUBound and miRetVal through its arguments; the call
        ' result goes through mcMisc.Process.
        miCount = mcMisc.Process(mcODBC.DBLoadArray(meTrans, msArray, miUBound, miRetVal, Nothing))

        ' AndAlso keeps msArray from being read unless miRetVal is 1; the first cell is read at
        ' index (1, 1), and the local is True only when that trimmed value is exactly "N".
        Dim hideBenefitIfoInd As Boolean = ((miRetVal = 1) AndAlso (Trim(msArray(1, 1)) = "N"))

        ' The practice preference is looked up only after the sys_info check has passed, because
        ' AndAlso short-circuits.
        If (hideBenefitIfoInd) AndAlso mcODBC.GetPracticePref(CType(2139, PreferenceKeyID), False) Then
            mbPatResponsibiltyEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' Each list wrapper field is assigned from its control and then given SetDefault, the shared
    ''' mcMisc and mcODBC, a column count, and headers and widths by zero-based index. SetHeader is
    ''' called after the columns are defined.
    ''' </summary>
    Private Sub SetupListBoxes()

        ' The wrapper field takes the control itself, and SetDefault then receives the same
        ' control.
        mclstAuths = lstAuths
        mclstAuths.SetDefault(lstAuths)

        With mclstAuths
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Clear()
            .Columns = 10
            .ColumnText(0) = vbNullString
            .ColumnText(1) = "Eff Date"
            .ColumnText(2) = "Exp Date"
            .ColumnText(3) = "Auth Code"
            .ColumnText(4) = "Referral Nbr"
            .ColumnText(5) = "Encounters"
            '(1240)
            .ColumnText(6) = "Encounters Left"
            .ColumnText(7) = "Units"
            '(1240)
            .ColumnText(8) = "Units Left"
            .ColumnText(9) = "Description"
            ' Columns 0 and 4 have zero width, so the leading column and the referral number stay
            ' off screen.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 80
            .ColumnWidth(2) = 80
            .ColumnWidth(3) = 80
            .ColumnWidth(4) = 0
            .ColumnWidth(5) = 40
            .ColumnWidth(6) = 60
            .ColumnWidth(7) = 40
            .ColumnWidth(8) = 60
            .ColumnWidth(9) = 7
            ' The four encounter and unit count columns get the same 4096 value for both header
            ' text style and cell style.
            .ColumnStyle(0) = 256
            '(1240)
            .ColumnTextStyle(5) = CType(4096, HeaderStyles)
            .ColumnTextStyle(6) = CType(4096, HeaderStyles)
            .ColumnTextStyle(7) = CType(4096, HeaderStyles)
            .ColumnTextStyle(8) = CType(4096, HeaderStyles)
            .ColumnStyle(5) = 4096
            .ColumnStyle(6) = 4096
            .ColumnStyle(7) = 4096
            .ColumnStyle(8) = 4096
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        ' The referral list repeats the authorization layout column for column; only the headers
        ' of columns 3 and 4 differ.
        mclstRefs = lstRefs
        mclstRefs.SetDefault(lstRefs)

        With mclstRefs
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Clear()
            .Columns = 10
            .ColumnText(0) = vbNullString
            .ColumnText(1) = "Eff Date"
            .ColumnText(2) = "Exp Date"
            .ColumnText(3) = "Ref Code"
            .ColumnText(4) = ""
            .ColumnText(5) = "Encounters"
            '(1240)
            .ColumnText(6) = "Encounters Left"
            .ColumnText(7) = "Units"
            '(1240)
            .ColumnText(8) = "Units Left"
            .ColumnText(9) = "Description"
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 80
            .ColumnWidth(2) = 80
            .ColumnWidth(3) = 80
            .ColumnWidth(4) = 0
            .ColumnWidth(5) = 40
            .ColumnWidth(6) = 60
            .ColumnWidth(7) = 40
            .ColumnWidth(8) = 60
            .ColumnWidth(9) = 7
            .ColumnStyle(0) = 256
            '(1240)
            .ColumnTextStyle(5) = CType(4096, HeaderStyles)
            .ColumnTextStyle(6) = CType(4096, HeaderStyles)
            .ColumnTextStyle(7) = CType(4096, HeaderStyles)
            .ColumnTextStyle(8) = CType(4096, HeaderStyles)
            .ColumnStyle(5) = 4096
            .ColumnStyle(6) = 4096
            .ColumnStyle(7) = 4096
            .ColumnStyle(8) = 4096
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
        '(2802)
        mclstElig = lstEligibility
        ' The eligibility list is the only list here with more than ten columns; all of columns 12
        ' through 17 have no header, zero width and style 256.
        mclstElig.SetDefault(lstEligibility)

        With mclstElig
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Clear()
            .Columns = 18
            .ColumnText(0) = vbNullString
            .ColumnText(1) = "Date/Time"
            .ColumnText(2) = "Request Type"
            .ColumnText(3) = "Status"
            .ColumnText(4) = "Insured Name"
            .ColumnText(5) = "Payer Name"
            .ColumnText(6) = "Provider Name"
            .ColumnText(7) = "Referring Provider Name"
            .ColumnText(8) = "Rejection Definition"
            .ColumnText(9) = "Follow-up Action"
            .ColumnText(10) = "Note"
            .ColumnText(11) = "Creator"
            .ColumnText(12) = Nothing
            .ColumnText(13) = Nothing
            .ColumnText(14) = Nothing
            .ColumnText(15) = Nothing
            .ColumnText(16) = Nothing
            .ColumnText(17) = Nothing
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 87
            .ColumnWidth(2) = 100
            .ColumnWidth(3) = 107
            .ColumnWidth(4) = 133
            .ColumnWidth(5) = 133
            .ColumnWidth(6) = 133
            .ColumnWidth(7) = 80
            .ColumnWidth(8) = 167
            .ColumnWidth(9) = 133
            .ColumnWidth(10) = 133
            .ColumnWidth(11) = 140
            .ColumnWidth(12) = 0
            .ColumnWidth(13) = 0
            .ColumnWidth(14) = 0
            .ColumnWidth(15) = 0
            .ColumnWidth(16) = 0
            .ColumnWidth(17) = 0
            .ColumnStyle(0) = 256
            .ColumnStyle(12) = 256
            .ColumnStyle(13) = 256
            .ColumnStyle(14) = 256
            .ColumnStyle(15) = 256
            .ColumnStyle(16) = 256
            .ColumnStyle(17) = 256
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            ' CustomReorderColumns is keyed by the form name; the authorization, referral and
            ' co-pay lists do not call it.
            .CustomReorderColumns(Me.Name)
        End With

        '1858 making a borrowed reference to existing object and
        'populating the listbox with external ID data
        mclstExternal = lstExternal

        ' Unlike the first three lists, this block calls SetDefault inside the With and does not
        ' call Clear.
        With mclstExternal
            .SetDefault(lstExternal)
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            ' Payer Id and Ext_Id sit in zero-width columns 0 and 1, so only the external ID,
            ' system, creator and create date are visible.
            .Columns = 6
            .ColumnWidth(0) = 0
            .ColumnText(0) = "Payer Id"
            .ColumnWidth(1) = 0
            .ColumnText(1) = "Ext_Id"
            .ColumnWidth(2) = 200
            .ColumnText(2) = "External ID"
            .ColumnWidth(3) = 133
            .ColumnText(3) = "External System"
            .ColumnWidth(4) = 107
            .ColumnText(4) = "Creator"
            .ColumnWidth(5) = 7
            .ColumnText(5) = "Create Date"
            .SetHeader()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name)
        End With

        mclstInsCards = lstInsCards

        With mclstInsCards
            .SetDefault(lstInsCards)
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Columns = 9
            ' Columns 0 through 3 each get zero width and style 256, so the card list shows only
            ' description, modified and created details.
            .ColumnWidth(0) = 0
            .ColumnStyle(0) = 256
            .ColumnWidth(1) = 0
            .ColumnStyle(1) = 256
            .ColumnWidth(2) = 0
            .ColumnStyle(2) = 256
            .ColumnWidth(3) = 0
            .ColumnStyle(3) = 256
            .ColumnWidth(4) = 173
            .ColumnText(4) = "Description"
            .ColumnWidth(5) = 107
            .ColumnText(5) = "Last Modified"
            .ColumnWidth(6) = 80
            .ColumnText(6) = "Modified By"
            .ColumnWidth(7) = 107
            .ColumnText(7) = "Created"
            .ColumnWidth(8) = 80
            .ColumnText(8) = "Created By"

            .SetHeader()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name)

        End With

        'Adding listbox to paste CoPay Data into
        mclstCoPays = lstCoPays
        With mclstCoPays
            .SetDefault(lstCoPays)
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            ' Of the eight co-pay columns, only 3 and 4 have a width above zero; column 4 reuses
            ' style 4096, as the count columns above do.
            .Columns = 8
            .ColumnWidth(0) = 0
            .ColumnStyle(0) = 256
            .ColumnWidth(1) = 0
            .ColumnStyle(1) = 256
            .ColumnWidth(2) = 0
            .ColumnStyle(2) = 256
            .ColumnWidth(3) = 133
            .ColumnText(3) = "Co-Pay Description"
            .ColumnWidth(4) = 127
            .ColumnStyle(4) = 4096
            .ColumnText(4) = "Co-Pay Amt"
            .ColumnWidth(5) = 0
            .ColumnStyle(5) = 256
            .ColumnWidth(6) = 0
            .ColumnStyle(6) = 256
            .ColumnWidth(7) = 0
            .ColumnStyle(7) = 256
            .SetHeader()
            .AutoRespond = False
        End With

        ' Both the column count and the header positions depend on the branch taken below.
        mclstEligibilityBenefit = lstEligibilityBenefit

        With mclstEligibilityBenefit

            .SetDefault(lstEligibilityBenefit)
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            ' This preference is read only when the flag set by CheckPatResponsiblityEnabled is
            ' True, and its trimmed, upper-cased text must equal "Y".
            If mbPatResponsibiltyEnabled AndAlso mcODBC.GetPracticePref(CType(2157, PreferenceKeyID), False).ToString.Trim.ToUpper = "Y" Then
                ' The wider layout adds Enc Nbr at index 3, moving every later header up by one;
                ' Notes is at 23 here but at 22 in the other branch, and index 24 is a zero-width
                ' column with no header.
                .Columns = 25
                .ColumnWidth(0) = 0
                .ColumnStyle(0) = 256
                .ColumnText(1) = "Date/Time"
                .ColumnText(2) = "Verified by"
                .ColumnText(3) = "Enc Nbr"
                .ColumnText(4) = "Spoke with"
                .ColumnText(5) = "Billing Group"
                .ColumnText(6) = "Eligible for DOS"
                .ColumnText(7) = "Ref Auth Req from PCP"
                .ColumnText(8) = "PCP Provider Name"
                .ColumnText(9) = "Patient Restricted to PCP"
                .ColumnText(10) = "Medical Group"
                .ColumnText(11) = "Assigned Hospital"
                .ColumnText(12) = "Pre-existing Condition"
                .ColumnText(13) = "Pre-existing Covered"
                .ColumnText(14) = "Type of Benefit"
                .ColumnText(15) = "Benefits Covered"
                .ColumnText(16) = "Svcs Covered for Diagnosis'"
                .ColumnText(17) = "Repr/Repl Covered"
                .ColumnText(18) = "Procedure Approval Required"
                .ColumnText(19) = "Procedure Codes(s) for Benefit Approval"
                .ColumnText(20) = "Pre-Authorization Required"
                .ColumnText(21) = "User Defined 1"
                .ColumnText(22) = "User Defined 2"
                .ColumnText(23) = "Notes"

                .ColumnWidth(1) = 133
                .ColumnWidth(2) = 87
                .ColumnWidth(3) = 100
                .ColumnWidth(4) = 100
                .ColumnWidth(5) = 133
                .ColumnWidth(6) = 133
                .ColumnWidth(7) = 133
                .ColumnWidth(8) = 133
                .ColumnWidth(9) = 80
                .ColumnWidth(10) = 167
                .ColumnWidth(11) = 133
                .ColumnWidth(12) = 133
                .ColumnWidth(13) = 133
                .ColumnWidth(14) = 133
                .ColumnWidth(15) = 133
                .ColumnWidth(16) = 133
                .ColumnWidth(17) = 133
                .ColumnWidth(18) = 133
                .ColumnWidth(19) = 133
                .ColumnWidth(20) = 133
                .ColumnWidth(21) = 107
                .ColumnWidth(22) = 107
                .ColumnWidth(23) = 133
                .ColumnWidth(24) = 0

            Else
                ' The standard layout has 23 columns with no encounter number, so anything that
                ' reads these columns by index must match the branch that ran.
                .Columns = 23
                .ColumnWidth(0) = 0
                .ColumnStyle(0) = 256
                .ColumnText(1) = "Date/Time"
                .ColumnText(2) = "Verified by"
                .ColumnText(3) = "Spoke with"
                .ColumnText(4) = "Billing Group"
                .ColumnText(5) = "Eligible for DOS"
                .ColumnText(6) = "Ref Auth Req from PCP"
                .ColumnText(7) = "PCP Provider Name"
                .ColumnText(8) = "Patient Restricted to PCP"
                .ColumnText(9) = "Medical Group"
                .ColumnText(10) = "Assigned Hospital"
                .ColumnText(11) = "Pre-existing Condition"
                .ColumnText(12) = "Pre-existing Covered"
                .ColumnText(13) = "Type of Benefit"
                .ColumnText(14) = "Benefits Covered"
                .ColumnText(15) = "Svcs Covered for Diagnosis'"
                .ColumnText(16) = "Repr/Repl Covered"
                .ColumnText(17) = "Procedure Approval Required"
                .ColumnText(18) = "Procedure Codes(s) for Benefit Approval"
                .ColumnText(19) = "Pre-Authorization Required"
                .ColumnText(20) = "User Defined 1"
                .ColumnText(21) = "User Defined 2"
                .ColumnText(22) = "Notes"
                .ColumnWidth(1) = 133
                .ColumnWidth(2) = 87
                .ColumnWidth(3) = 100
                .ColumnWidth(4) = 133
                .ColumnWidth(5) = 133
                .ColumnWidth(6) = 133
                .ColumnWidth(7) = 133
                .ColumnWidth(8) = 80
                .ColumnWidth(9) = 167
                .ColumnWidth(10) = 133
                .ColumnWidth(11) = 133
                .ColumnWidth(12) = 133
                .ColumnWidth(13) = 133
                .ColumnWidth(14) = 133
                .ColumnWidth(15) = 133
                .ColumnWidth(16) = 133
                .ColumnWidth(17) = 133
                .ColumnWidth(18) = 133
                .ColumnWidth(19) = 133
                .ColumnWidth(20) = 107
                .ColumnWidth(21) = 107
                .ColumnWidth(22) = 133
            End If

            .SetHeader()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name)

        End With

        'Patient Responsibility - Financial Info
        mclstFinancialInfo = lstFinancialInfo

        With mclstFinancialInfo

            .SetDefault(lstFinancialInfo)
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            ' Same gating as the eligibility benefit list, but with preference 2156; the two lists
            ' can end up with different layouts.
            If mbPatResponsibiltyEnabled AndAlso mcODBC.GetPracticePref(CType(2156, PreferenceKeyID), False).ToString.Trim.ToUpper = "Y" Then
                ' Adding Enc Nbr at index 3 moves every later column up by one: style 4096 covers
                ' columns 6 to 18 here, and column 21 is a trailing zero-width column.
                .Columns = 22
                .ColumnWidth(0) = 0
                .ColumnStyle(0) = 256
                .ColumnText(1) = "Date/Time"
                .ColumnText(2) = "Verified by"
                .ColumnText(3) = "Enc Nbr"
                .ColumnText(4) = "Spoke with"
                .ColumnText(5) = "Date Verified"
                .ColumnText(6) = "Does Lifetime Benefit Limit Apply?"
                .ColumnText(7) = "Lifetime benefits limit"
                .ColumnText(8) = "Amount of Lifetime Benefits met"
                .ColumnText(9) = "Does Annual Benefit Limit Apply?"
                .ColumnText(10) = "Annual Benefit Limit"
                .ColumnText(11) = "Amount of Annual Benefits met"
                .ColumnText(12) = "Deductible/Spend down amount"
                .ColumnText(13) = "Amount of Deductible met"
                .ColumnText(14) = "Percentage of Coverage"
                .ColumnText(15) = "Does Annual Out Of Pocket Max Apply?"
                .ColumnText(16) = "Annual Out-of-pocket Max"
                .ColumnText(17) = "Amount of Out-of-pocket met"
                .ColumnText(18) = "Percentage of Coverage after Out-of-pocket"
                .ColumnText(19) = "Will they pay the practice directly?"
                .ColumnText(20) = "Notes"
                .ColumnWidth(1) = 133
                .ColumnWidth(2) = 87
                .ColumnWidth(3) = 100
                .ColumnWidth(4) = 100
                .ColumnWidth(5) = 107
                .ColumnWidth(6) = 133
                .ColumnStyle(6) = 4096
                .ColumnWidth(7) = 133
                .ColumnStyle(7) = 4096
                .ColumnWidth(8) = 80
                .ColumnStyle(8) = 4096
                .ColumnWidth(9) = 80
                .ColumnStyle(9) = 4096
                .ColumnWidth(10) = 80
                .ColumnStyle(10) = 4096
                .ColumnWidth(11) = 80
                .ColumnStyle(11) = 4096
                .ColumnWidth(12) = 167
                .ColumnStyle(12) = 4096
                .ColumnWidth(13) = 133
                .ColumnStyle(13) = 4096
                .ColumnWidth(14) = 133
                .ColumnStyle(14) = 4096
                .ColumnWidth(15) = 140
                .ColumnStyle(15) = 4096
                .ColumnWidth(16) = 133
                .ColumnStyle(16) = 4096
                .ColumnWidth(17) = 133
                .ColumnStyle(17) = 4096
                .ColumnWidth(18) = 133
                .ColumnStyle(18) = 4096
                .ColumnWidth(19) = 133
                .ColumnWidth(20) = 133
                .ColumnWidth(21) = 0

            Else
                ' The standard 20-column layout applies style 4096 to columns 5 through 17, one
                ' index lower than the wider layout.
                .Columns = 20
                .ColumnWidth(0) = 0
                .ColumnStyle(0) = 256
                .ColumnText(1) = "Date/Time"
                .ColumnText(2) = "Verified by"
                .ColumnText(3) = "Spoke with"
                .ColumnText(4) = "Date Verified"
                .ColumnText(5) = "Does Lifetime Benefit Limit Apply?"
                .ColumnText(6) = "Lifetime benefits limit"
                .ColumnText(7) = "Amount of Lifetime Benefits met"
                .ColumnText(8) = "Does Annual Benefit Limit Apply?"
                .ColumnText(9) = "Annual Benefit Limit"
                .ColumnText(10) = "Amount of Annual Benefits met"
                .ColumnText(11) = "Deductible/Spend down amount"
                .ColumnText(12) = "Amount of Deductible met"
                .ColumnText(13) = "Percentage of Coverage"
                .ColumnText(14) = "Does Annual Out Of Pocket Max Apply?"
                .ColumnText(15) = "Annual Out-of-pocket Max"
                .ColumnText(16) = "Amount of Out-of-pocket met"
                .ColumnText(17) = "Percentage of Coverage after Out-of-pocket"
                .ColumnText(18) = "Will they pay the practice directly?"
                .ColumnText(19) = "Notes"
                .ColumnWidth(1) = 133
                .ColumnWidth(2) = 87
                .ColumnWidth(3) = 100
                .ColumnWidth(4) = 107
                .ColumnWidth(5) = 133
                .ColumnStyle(5) = 4096
                .ColumnWidth(6) = 133
                .ColumnStyle(6) = 4096
                .ColumnWidth(7) = 80
                .ColumnStyle(7) = 4096
                .ColumnWidth(8) = 80
                .ColumnStyle(8) = 4096
                .ColumnWidth(9) = 80
                .ColumnStyle(9) = 4096
                .ColumnWidth(10) = 80
                .ColumnStyle(10) = 4096
                .ColumnWidth(11) = 167
                .ColumnStyle(11) = 4096
                .ColumnWidth(12) = 133
                .ColumnStyle(12) = 4096
                .ColumnWidth(13) = 133
                .ColumnStyle(13) = 4096
                .ColumnWidth(14) = 140
                .ColumnStyle(14) = 4096
                .ColumnWidth(15) = 133
                .ColumnStyle(15) = 4096
                .ColumnWidth(16) = 133
                .ColumnStyle(16) = 4096
                .ColumnWidth(17) = 133
                .ColumnStyle(17) = 4096
                .ColumnWidth(18) = 133
                .ColumnWidth(19) = 133
            End If

            .SetHeader()
            .AutoRespond = False
            .CustomReorderColumns(Me.Name)

        End With
    End Sub

#End Region

End Class
