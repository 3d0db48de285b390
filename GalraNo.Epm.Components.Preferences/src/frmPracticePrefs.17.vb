' Prepares the practice preferences form once its controls already hold saved values, so every
' enable, visibility and clear decision below reads the current check states. InitForm switches
' dependent inputs on or off from their checkboxes, shows or hides controls by license checks,
' enterprise preferences and security operations, centers the form, labels two spread grids, lays
' out several list boxes and calls the setup and load routines for the remaining grids. It then
' fills fixed combo lists and applies template view permissions to the patient info bar.
' SetupEncounterTypes, called from InitForm, hides encounter-type checkboxes that have no license
' and hides their frame when too few types remain.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.Collections.Generic
Imports GalraNo.Shared.Licensing

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.Preferences.Users
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports System.Windows.Forms

Partial Friend Class frmPracticePrefs
	Inherits NGEPMBaseForm
	
	''' <summary>
	''' Combo items are appended with AddItem and never cleared first, and their ItemData indexes
	''' assume empty combos, so the routine expects one run per form instance.
	''' </summary>
	Private Sub InitForm()
		
		Dim intIndex As Short
		
		tabPreferences.TabStop = False
		
           'tiggle checkboxes for Default Event Significant Impairment:
           If chkDefEventSIMs.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			' An unchecked box disables the linked text and also blanks it, so no stale value
			' stays behind a disabled field.
			txtDefEventSIMS.CtlEnabled = False
			txtDefEventSIMS.CtlText = vbNullString
		Else
			txtDefEventSIMS.CtlEnabled = True
		End If
		
		''Case Cancel appointment on CE edit matrix
		If chkCancelAppts.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			' The same pattern follows for the next four pairs: each input is enabled only while
			' its checkbox is checked, but unlike the text above their values are left as they
			' are.
			spnData(11).Enabled = False
		Else
			spnData(11).Enabled = True
		End If
		
		''Case Encounter auth ind (CE edit matrix)
		If ChkEncAuthind.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			spnEncCount.Enabled = False
		Else
			spnEncCount.Enabled = True
		End If
		
		''Case Visit auth ind (CE edit matrix)
		If ChkUnitAuthind.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			spnUnitCount.Enabled = False
		Else
			spnUnitCount.Enabled = True
		End If
		
		If ChkMaxAmtind.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			txtAuthMaxAmt.Enabled = False
		Else
			txtAuthMaxAmt.Enabled = True
		End If
		
		' The same ePM license check also drives the medical necessity state combo and its label
		' further down.
		If (gcLicense.ValidateLicense(License.Product.ePM)) Then
			chkOMMedicalNecessityInd.Visible = True
		Else
			chkOMMedicalNecessityInd.Visible = False
		End If

		' The birth mother's full name checkbox appears only when this enterprise preference comes
		' back true.
		If gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.evidors_computing_bmc_enable, False) Then
			chkBirthMothersFullName.Visible = True
		Else
			chkBirthMothersFullName.Visible = False
           End If

           chkEligRef.Visible = gcLicense.ValidateLicense(License.Product.ModifyV3Search)

           'Allow User to view this flag only if eHR license is ON
           chkAlerts(9).Visible = (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ehr_charge_tank, False) And chkEHRChargeHoldingTank.CheckState = CheckState.Checked)

		If gcLicense.ValidateLicense(License.Product.ePM) Then
			cboMedNecState.Visible = True
			lblInfo(19).Visible = True
		Else
			cboMedNecState.Visible = False
			lblInfo(19).Visible = False
		End If

           tabPreferences.TabPages.Item(21).Enabled = gcLicense.ValidateLicense(License.Product.AdministrativeForms)
           'TFS 11679
           'In MIL license code block (code moved to database licensing)
           If gcLicense.ValidateID(License.Product.MIL, License.Limit.Print_Letter, gcMisc.PracticeID) Then
               txtClaims(0).Visible = True
               lblLabel(90).Visible = True
           Else
               txtClaims(0).Text = Nothing
               txtClaims(0).Visible = False
               lblLabel(90).Visible = False
           End If

           txtStateUD1.Characters = -1
		txtItemBillUD1.Characters = -1
		
		'init default to person tab
		
		SetAlertsInds()
		
           tabPreferences.FirstTab = 0
		tabPreferences.TabStop = False
		
		If Not Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen Then
			' Centers the form by converting screen and form sizes to twips, halving the
			' difference with integer division and converting back. At 15 twips per pixel, a
			' 1920-pixel screen and an 800-pixel form give (28800 - 12000) \ 2 = 8400 twips, or
			' 560 pixels. BoundsSpecified limits the change to X and Y, so the zero width and
			' height are ignored.
			Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
		End If
		
		'Initialize sprPreferences
		gcMisc.MMInitializeSpread(Me, sprPreferences)
		' One data column and 62 rows: rows 1 to 4 user-defined, 5 to 54 encounter-specific 1 to
		' 50, 55 to 58 clinical, 59 to 62 billing and collection. Adding a label here needs
		' MaxRows raised to match.
		With sprPreferences
			.UnitType = MITAREXSpread.UnitTypeConstants.UnitTypeNormal
			.ScrollBars = MITAREXSpread.ScrollBarsConstants.ScrollBarsVertical
			.DisplayColHeaders = False
			.DisplayRowHeaders = True
			.UserResize = MITAREXSpread.UserResizeConstants.UserResizeNone
			.MaxCols = 1
			.MaxRows = 62
			.RowHeaderColWidth(0) = 118
			' The single data column takes whatever width is left after the 118-unit row header.
			.ColWidth(1) = .Width - .RowHeaderColWidth(0)
			
			' Col and Row are both set to -1 before the shared font, lock and edit-length
			' settings, and only then are single cells addressed.
			.Col = -1
			.Row = -1
			.Font = VB6.FontChangeBold(.Font, False)
			.Lock = False
			.TypeEditLen = 30
			
			' Column 0 is the row-header column, so each Row and Text pair below writes one row
			' label.
			.Col = 0
			.Row = 1
			.Text = "User-Defined 1"
			.Row = 2
			.Text = "User-Defined 2"
			.Row = 3
			.Text = "User-Defined 3"
			.Row = 4
			.Text = "User-Defined 4"
			.Row = 5
			.Text = "Encounter Specific 1"
			.Row = 6
			.Text = "Encounter Specific 2"
			.Row = 7
			.Text = "Encounter Specific 3"
			.Row = 8
			.Text = "Encounter Specific 4"
			.Row = 9
			.Text = "Encounter Specific 5"
			.Row = 10
			.Text = "Encounter Specific 6"
			.Row = 11
			.Text = "Encounter Specific 7"
			.Row = 12
			.Text = "Encounter Specific 8"
			.Row = 13
			.Text = "Encounter Specific 9"
			.Row = 14
			.Text = "Encounter Specific 10"
			.Row = 15
			.Text = "Encounter Specific 11"
			.Row = 16
			.Text = "Encounter Specific 12"
			.Row = 17
			.Text = "Encounter Specific 13"
			.Row = 18
			.Text = "Encounter Specific 14"
			.Row = 19
			.Text = "Encounter Specific 15"
			.Row = 20
			.Text = "Encounter Specific 16"
			.Row = 21
			.Text = "Encounter Specific 17"
			.Row = 22
			.Text = "Encounter Specific 18"
			.Row = 23
			.Text = "Encounter Specific 19"
			.Row = 24
			.Text = "Encounter Specific 20"
			.Row = 25
			.Text = "Encounter Specific 21"
			.Row = 26
			.Text = "Encounter Specific 22"
			.Row = 27
			.Text = "Encounter Specific 23"
			.Row = 28
			.Text = "Encounter Specific 24"
			.Row = 29
			.Text = "Encounter Specific 25"
			.Row = 30
			.Text = "Encounter Specific 26"
			.Row = 31
			.Text = "Encounter Specific 27"
			.Row = 32
			.Text = "Encounter Specific 28"
			.Row = 33
			.Text = "Encounter Specific 29"
			.Row = 34
			.Text = "Encounter Specific 30"
			.Row = 35
			.Text = "Encounter Specific 31"
			.Row = 36
			.Text = "Encounter Specific 32"
			.Row = 37
			.Text = "Encounter Specific 33"
			.Row = 38
			.Text = "Encounter Specific 34"
			.Row = 39
			.Text = "Encounter Specific 35"
			.Row = 40
			.Text = "Encounter Specific 36"
			.Row = 41
			.Text = "Encounter Specific 37"
			.Row = 42
			.Text = "Encounter Specific 38"
			.Row = 43
			.Text = "Encounter Specific 39"
			.Row = 44
			.Text = "Encounter Specific 40"
			.Row = 45
			.Text = "Encounter Specific 41"
			.Row = 46
			.Text = "Encounter Specific 42"
			.Row = 47
			.Text = "Encounter Specific 43"
			.Row = 48
			.Text = "Encounter Specific 44"
			.Row = 49
			.Text = "Encounter Specific 45"
			.Row = 50
			.Text = "Encounter Specific 46"
			.Row = 51
			.Text = "Encounter Specific 47"
			.Row = 52
			.Text = "Encounter Specific 48"
			.Row = 53
			.Text = "Encounter Specific 49"
			.Row = 54
			.Text = "Encounter Specific 50"
			.Row = 55
			.Text = "Clinical UD-1"
			.Row = 56
			.Text = "Clinical UD-2"
			.Row = 57
			.Text = "Clinical UD-3"
			.Row = 58
			.Text = "Clinical UD-4"
			.Row = 59
			.Text = "Bill&Collection UD-1"
			.Row = 60
			.Text = "Bill&Collection UD-2"
			.Row = 61
			.Text = "Bill&Collection UD-3"
			.Row = 62
			.Text = "Bill&Collection UD-4"
			.ProcessTab = False
		End With
		' The label text is built from the self-pay description and clipped by ClipText to fit
		' lblLabel(18).
		lblLabel(18).Text = gcMisc.ClipText(MMGetSelfPayDesc & " SIM Exception", lblLabel(18))
		
		' A required checkbox is usable only when its chart UD name is non-blank after Trim; a
		' disabled one is also unchecked so a blank field can't be flagged as required. For
		' example, a name of "  " trims to length 0, so its checkbox is disabled and cleared.
		For intIndex = 1 To 8
			chkUDReqd(intIndex).Enabled = Len(Trim(txtChartsUD(intIndex).Text)) > 0
			If chkUDReqd(intIndex).Enabled = False Then chkUDReqd(intIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
		Next intIndex
		
		' Set up provider 1-12 in spreadsheet
		gcMisc.MMInitializeSpread(Me, sprPeopleProvider)
		' Twelve fixed provider rows labeled through column 0, with scrollbars turned off.
		With sprPeopleProvider
			.UnitType = MITAREXSpread.UnitTypeConstants.UnitTypeNormal
			.ScrollBars = MITAREXSpread.ScrollBarsConstants.ScrollBarsNone
			.DisplayColHeaders = False
			.DisplayRowHeaders = True
			.UserResize = MITAREXSpread.UserResizeConstants.UserResizeNone
			.MaxCols = 1
			.MaxRows = 12
			.RowHeaderColWidth(0) = 100
			.ColWidth(1) = .Width - .ColWidth(0)
			
			.Col = -1
			.Row = -1
			.Font = VB6.FontChangeBold(.Font, False)
			.Lock = False
			.TypeEditLen = 30
			
			.Col = 0
			.Row = 1
			.Text = "Provider 1"
			.Row = 2
			.Text = "Provider 2"
			.Row = 3
			.Text = "Provider 3"
			.Row = 4
			.Text = "Provider 4"
			.Row = 5
			.Text = "Provider 5"
			.Row = 6
			.Text = "Provider 6"
			.Row = 7
			.Text = "Provider 7"
			.Row = 8
			.Text = "Provider 8"
			.Row = 9
			.Text = "Provider 9"
			.Row = 10
			.Text = "Provider 10"
			.Row = 11
			.Text = "Provider 11"
			.Row = 12
			.Text = "Provider 12"
			.ProcessTab = False
		End With
		
		'''''''''''''''''''''''''''''''''''''''''''''''''''''
		'''' tab 3: Order Mgmt
		''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'initialize tests listbox
		mclstTestsListing = lstOMTests
		' Each list box below gets the shared misc and ODBC objects, is cleared, then receives
		' column count, header texts, widths and styles. SetHeader comes after the texts and
		' styles, and RecalcHorizontalExtent after the widths.
		With mclstTestsListing
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 5
			.ColumnText(0) = vbNullString
			.ColumnText(1) = vbNullString
			.ColumnText(2) = "System"
			.ColumnText(3) = "Order Type"
			.ColumnText(4) = "Description"
			
			' Column 0 has zero width and column 1 is sized to the shared picture width, so only
			' the last three columns show text.
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = CShort(gcMisc.mmGrouchoPictureWidth)
			.ColumnWidth(2) = 167
			.ColumnWidth(3) = 67
			.ColumnWidth(4) = 267
			
			.ColumnTextStyle(2) = HeaderStyles.HLeftStyle
			.ColumnTextStyle(3) = HeaderStyles.HLeftStyle
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
			
			.ColumnPictureAlign(2) = PictureHAlignments.HACenter
			.ColumnPictureAlign(3) = PictureHAlignments.HACenter
			.ColumnPictureAlign(4) = PictureHAlignments.HALeft
		End With
		
		'initialize charge submission default listbox
		mclstChrgSubDef = lstChrgSubDef
		With mclstChrgSubDef
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 5
			.ColumnText(0) = vbNullString
			.ColumnText(1) = vbNullString
			.ColumnText(2) = "System"
			.ColumnText(3) = vbNullString
			.ColumnText(4) = "Charge Submission Method"
			
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = CShort(gcMisc.mmGrouchoPictureWidth)
			.ColumnWidth(2) = 167
			' Column 3 has zero width and no header, leaving the system name and submission method
			' as the visible text columns.
			.ColumnWidth(3) = 0
			.ColumnWidth(4) = 267
			
			.ColumnTextStyle(2) = HeaderStyles.HLeftStyle
			.ColumnTextStyle(4) = HeaderStyles.HLeftStyle
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		'initialize default reports listbox
		mclstDefaultReports = lstOMDefaultReports
		With mclstDefaultReports
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 3
			.ColumnText(1) = "Reports"
			.ColumnText(0) = vbNullString
			.ColumnText(2) = vbNullString
			
			.ColumnWidth(0) = 67
			.ColumnWidth(1) = 67
			.ColumnWidth(2) = 0
			
			.ColumnTextStyle(1) = HeaderStyles.HCenterStyle
			' Column 0 is switched to a checkbox before the header styles are applied and
			' SetHeader is called.
			.UseCheckBox(0)
			.ColumnTextStyle(0) = HeaderStyles.HLeftStyle
			.ColumnTextStyle(1) = HeaderStyles.HLeftStyle
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		'BaseExpandHSPL-5445 Initializing list box for Vaccine Favorites
		'initialize Vaccine favourites list box
		mclstOMVacFavorites = lstOMVaccineFavorites
		With mclstOMVacFavorites
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			' Ten columns, of which the IDs, category name, user ICD and component total have zero
			' width; they stay in each row but are not displayed.
			.Columns = 10
			.ColumnText(0) = "fav_id"
			.ColumnText(1) = "cat_name"
			.ColumnText(2) = "vaccine_id"
			.ColumnText(3) = "CVX"
			.ColumnText(4) = "Vaccine"
			.ColumnText(5) = "CPT"
			.ColumnText(6) = "NG ICD"
			.ColumnText(7) = "User ICD"
			.ColumnText(8) = "HICL"
			.ColumnText(9) = "Total Components"
			
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = 0
			.ColumnWidth(2) = 0
			.ColumnWidth(3) = 86
			.ColumnWidth(4) = 267
			.ColumnWidth(5) = 75
			.ColumnWidth(6) = 100
			.ColumnWidth(7) = 0
			.ColumnWidth(8) = 53
			.ColumnWidth(9) = 0
			
			.ColumnTextStyle(3) = HeaderStyles.HLeftStyle
			.ColumnTextStyle(5) = HeaderStyles.HLeftStyle
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		'init lab performing entities
		mclstOMLabPerfEnt = lstOMLabPerfEnt
		' Lab and radiology performing-entity lists share one layout: a zero-width column 0 and a
		' single visible External System column.
		With mclstOMLabPerfEnt
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 2
			.ColumnText(0) = vbNullString
			.ColumnText(1) = "External System"
			
			.ColumnWidth(0) = 0
			
			.ColumnTextStyle(1) = HeaderStyles.HLeftStyle
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		'init radiology performing entities
		mclstOMRadPerfEnt = lstOMRadPerfEnt
		With mclstOMRadPerfEnt
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 2
			.ColumnText(0) = vbNullString
			.ColumnText(1) = "External System"
			
			.ColumnWidth(0) = 0
			
			.ColumnTextStyle(1) = HeaderStyles.HLeftStyle
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		'init CDC's ACIP Schedule listing
		mclstOMCDCSchedule = lstOMCDCSchedule
		With mclstOMCDCSchedule
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			.Columns = 6
			.ColumnText(0) = vbNullString
			.ColumnText(1) = "Vaccine Group Name"
			.ColumnText(2) = "Start Age"
			.ColumnText(3) = "End Age"
			.ColumnText(4) = "Sex"
			.ColumnText(5) = vbNullString
			
			' Here the picture-width column is column 0, and column 5 has zero width.
			.ColumnWidth(0) = CShort(gcMisc.mmGrouchoPictureWidth)
			.ColumnWidth(1) = 150
			.ColumnWidth(2) = 120
			.ColumnWidth(3) = 120
			.ColumnWidth(4) = 50
			.ColumnWidth(5) = 0
			
			.ColumnTextStyle(1) = HeaderStyles.HLeftStyle
			.ColumnTextStyle(2) = HeaderStyles.HLeftStyle
			.ColumnTextStyle(3) = HeaderStyles.HLeftStyle
			
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		' Each grid's Setup call runs before its Load so loading fills a grid whose layout already
		' exists; chart and relation requirements are set up first and loaded after the sliding
		' fee grid.
		MMSetupContractEditsSpread()
		MMLoadContractEdits()
		
		MMSetupTasksSpread()
		MMLoadTasks()
		
		MMSetupASRequireSpread()
		MMLoadASRequire()
		MMSetupASUserDefinedSpread()
		MMLoadASUserDefined()
		
		MMSetupChartRequireSpread()
		MMSetupSlidingFeeSpread()
		MMLoadSlidingFeeSpread()
		MMSetupRelationRequireSpread()
		
		MMLoadChartRequire()
		MMLoadRelationRequire()
		
		' Setup billing/clinical encounters
		SetupEncounterTypes()
		' Sync alerts with CE edit settings
		MMForceAlertForCEEdits()
		
		If gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.StimulusReports_RequireUds_Homeless_Status, False) Then
			chkRequireUDSHomelessStatus.Visible = True
		Else
			chkRequireUDSHomelessStatus.Visible = False
		End If
		
		' EHR TAB 11 Changes
		cboUnmatchedRefill.AddItem("Current Provider", -1)
		cboUnmatchedRefill.ItemData(0) = "0"
		cboUnmatchedRefill.AddItem("All Providers", -1)
		cboUnmatchedRefill.ItemData(1) = "1"
           cboUnmatchedRefill.AddItem("Assigned Provider", -1)
           cboUnmatchedRefill.ItemData(2) = "2"


           ' UAT-3015
           chkRequireDobSexForGuar.Left = chkForceExistingPayer.Left
           ' The guarantor checkbox is placed under chkForceExistingPayer's column and 5 units
           ' below the relation grid's bottom as it stands at this point.
           chkRequireDobSexForGuar.Top = sprRelationReq.Top + sprRelationReq.Height + 5
           ' UAT-3015
           If gcSecurity.CheckOperation(PermPosOperation.ModifyPreventExecutionAccess) = True Then
               If chkInProgress.CheckState = System.Windows.Forms.CheckState.Checked Then
                   chkInProgress.Enabled = False
               Else
                   chkInProgress.Enabled = True
               End If
           Else
               chkInProgress.Enabled = False
           End If
           ' When in-progress is off, each dependent option is unchecked and disabled and the two
           ' omit options are also hidden; the recurring rental billing checkbox is only disabled
           ' and keeps its check state.
           If chkInProgress.Checked = True Then
               chkAllowExecution.Enabled = True
               chkDefEncToInProgress.Enabled = True
               chkCnvtInProgressInd.Enabled = True
               chkRecurringRentalBilling.Enabled = True
               chkOmitInProgressEncBudPlans.Enabled = True
               chkOmitInProgressEncBudPlans.Visible = True
               chkOmitInProgresEncStmnt.Enabled = True
               chkOmitInProgresEncStmnt.Visible = True
           Else
               chkAllowExecution.Checked = False
               chkAllowExecution.Enabled = False
               chkDefEncToInProgress.Checked = False
               chkDefEncToInProgress.Enabled = False
               chkCnvtInProgressInd.Checked = False
               chkCnvtInProgressInd.Enabled = False
               chkRecurringRentalBilling.Enabled = False
               chkRecurringRentalBilling.Enabled = False
               chkOmitInProgressEncBudPlans.Checked = False
               chkOmitInProgressEncBudPlans.Enabled = False
               chkOmitInProgressEncBudPlans.Visible = False
               chkOmitInProgresEncStmnt.Checked = False
               chkOmitInProgresEncStmnt.Enabled = False
               chkOmitInProgresEncStmnt.Visible = False
           End If
           ' Evaluated after the block above, so an in-progress setting of off has already cleared
           ' this checkbox and disables both combos.
           If chkDefEncToInProgress.Checked = True Then
               cboEValidLocations.Enabled = True
               cboEValidSpecialities.Enabled = True
           Else
               cboEValidLocations.Enabled = False
               cboEValidSpecialities.Enabled = False
           End If

           ' CI-3158
           If gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.OrderEntry_TaxByLine, False) Then
               chkApplyTaxByLine.Visible = True
               chkApplyTaxByLine.Checked = True
               chkApplyTaxByLine.Enabled = False
           Else
               chkApplyTaxByLine.Visible = True
               chkApplyTaxByLine.Enabled = True
           End If

           ' Sum tax by line is always visible but editable only while apply tax by line is
           ' checked, including the forced case above.
           If chkApplyTaxByLine.Checked = True Then
               chkSumTaxByLine.Enabled = True
               chkSumTaxByLine.Visible = True
           Else
               chkSumTaxByLine.Enabled = False
               chkSumTaxByLine.Visible = True
           End If
           ' In each severity combo the leading digit of the text equals both the item index and
           ' its ItemData, assuming the combo starts empty.
           cboMinDrugDUR.AddItem("0-All Interactions", -1)
           cboMinDrugDUR.ItemData(0) = "0"
           cboMinDrugDUR.AddItem("1-Contraindicated Interactions", -1)
           cboMinDrugDUR.ItemData(1) = "1"
           cboMinDrugDUR.AddItem("2-Severe Interactions", -1)
           cboMinDrugDUR.ItemData(2) = "2"
           cboMinDrugDUR.AddItem("3-Moderate Interactions", -1)
           cboMinDrugDUR.ItemData(3) = "3"

           cboMinDrugProblem.AddItem("0-All Interactions", -1)
           cboMinDrugProblem.ItemData(0) = "0"
           cboMinDrugProblem.AddItem("1-Contraindicated Interactions", -1)
           cboMinDrugProblem.ItemData(1) = "1"
           cboMinDrugProblem.AddItem("2-Severe Interactions", -1)
           cboMinDrugProblem.ItemData(2) = "2"
           cboMinDrugProblem.AddItem("3-Moderate Interactions", -1)
           cboMinDrugProblem.ItemData(3) = "3"

           cboMinDrugAllergy.AddItem("0-All Alerts", -1)
           cboMinDrugAllergy.ItemData(0) = "0"
           cboMinDrugAllergy.AddItem("1-Ingredients", -1)
           cboMinDrugAllergy.ItemData(1) = "1"
           cboMinDrugAllergy.AddItem("2-Specific allergen group", -1)
           cboMinDrugAllergy.ItemData(2) = "2"
           cboMinDrugAllergy.AddItem("3-Cross-sensitivity allergen group", -1)
           cboMinDrugAllergy.ItemData(3) = "3"

           cboMinPedPrecaution.AddItem("0-All Precautions", -1)
           cboMinPedPrecaution.ItemData(0) = "0"
           cboMinPedPrecaution.AddItem("1-Contraindication", -1)
           cboMinPedPrecaution.ItemData(1) = "1"
           cboMinPedPrecaution.AddItem("2-Severe Precaution", -1)
           cboMinPedPrecaution.ItemData(2) = "2"
           cboMinPedPrecaution.AddItem("3-Management or Monitoring Precaution", -1)
           cboMinPedPrecaution.ItemData(3) = "3"

           ' The geriatric list has three levels, 0 to 2, unlike the four-level lists above.
           cboMinGerPrecaution.AddItem("0-All Precautions", -1)
           cboMinGerPrecaution.ItemData(0) = "0"
           cboMinGerPrecaution.AddItem("1-Contraindication", -1)
           cboMinGerPrecaution.ItemData(1) = "1"
           cboMinGerPrecaution.AddItem("2-Management or Monitoring Precaution", -1)
           cboMinGerPrecaution.ItemData(2) = "2"


           '****************** PATIENT INFO BAR ************************

           ctrlPatientInfoBar.UserId = gcMisc.User
           ' User and practice are set before LoadPreferences so the bar loads settings for this
           ' user and practice.
           ctrlPatientInfoBar.PracticeId = gcMisc.PracticeID
           ' Load preferences
           ctrlPatientInfoBar.LoadPreferences()

           ' After preferences load, every demographic template gets its view flag from the
           ' security check on its own PermPos.
           For Each template As GalraNo.EMR.PatientInfoControl.TemplateData In ctrlPatientInfoBar.DemographicTemplates
               template.ViewAllowed = gcSecurity.CheckTemplateViewAccess(template.PermPos)
           Next
           ' Popup templates and template field tables each get a separate flag from their own
           ' PermPos; ApplyViewPermissions runs only after all these flags are set.
           ctrlPatientInfoBar.PopupTemplate1ViewPerms = gcSecurity.CheckTemplateViewAccess(ctrlPatientInfoBar.PopupTemplate1PermPos)
           ctrlPatientInfoBar.PopupTemplate2ViewPerms = gcSecurity.CheckTemplateViewAccess(ctrlPatientInfoBar.PopupTemplate2PermPos)
           ctrlPatientInfoBar.PopupTemplate3ViewPerms = gcSecurity.CheckTemplateViewAccess(ctrlPatientInfoBar.PopupTemplate3PermPos)

           ctrlPatientInfoBar.TemplateFieldTable1ViewPerms = gcSecurity.CheckTemplateViewAccess(ctrlPatientInfoBar.TemplateFieldTable1PermPos)
           ctrlPatientInfoBar.TemplateFieldTable2ViewPerms = gcSecurity.CheckTemplateViewAccess(ctrlPatientInfoBar.TemplateFieldTable2PermPos)
           ctrlPatientInfoBar.TemplateFieldTable3ViewPerms = gcSecurity.CheckTemplateViewAccess(ctrlPatientInfoBar.TemplateFieldTable3PermPos)

           ' Apply view permissions
           ctrlPatientInfoBar.ApplyViewPermissions()

       End Sub
	
	''' <summary>
	''' Counts usable encounter types: 1 for the Account license, plus 1 for the EHR license, plus 1
	''' added unconditionally. With neither license the count is 0 + 1 = 1 and the frame is hidden;
	''' with Account only it is 2 and the frame stays visible.
	''' </summary>
	Private Sub SetupEncounterTypes()
		Dim iEncTypes As Short = 0
		
		If gcLicense.ValidateLicense(License.Product.Account) Then
			iEncTypes = 1
		Else
			' An unlicensed type is unchecked before it is hidden so its checkbox can't stay set
			' while invisible.
			chkBillable.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkBillable.Visible = False
		End If
		
		If gcLicense.ValidateLicense(License.Product.ElectronicHealthRecord) Then
			iEncTypes = iEncTypes + 1
		Else
			chkClinical.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkClinical.Visible = False
		End If
		
		iEncTypes = iEncTypes + 1
		If iEncTypes <= 1 Then
			' Hide the encounter types frame
			fraEncTypes.Visible = False
		End If
	End Sub
End Class
