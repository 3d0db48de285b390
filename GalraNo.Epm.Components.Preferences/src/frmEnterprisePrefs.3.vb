' Sets up and fills the enterprise preferences form: keyboard tab order for each page, the look of
' its grids and the RHIO list, and the values loaded from the enterprise_prefs row of the current
' enterprise. Every query reuses the shared mcTrans, which is reset with Init and rebuilt each
' time; result sizes land in miNumCols and mlNumRows. MMLoadClientDefined reads one 98-column row
' into the 5 by 19 client-defined grid that MMSetupClientDefinedSpread sizes. It uses imgCheck,
' which MMFormUseObjects prepares, as the tick image, and it reads chkDisplayUDS, so that checkbox
' must already hold its saved state. GetVendorNames copies the first two credit card vendor
' descriptions from code_tables back into enterprise_prefs.
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.CcowMisc
Imports TALBETRABase = GalraNo.Epm.Base
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.Licensing
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmEnterprisePrefs
	Inherits TALBETRABase.NGEPMBaseForm
	
	''' <summary>
	''' iTab picks the page whose controls are reordered: 0 to 5 each have a list of controls, and
	''' any other value moves only cmdCancel and cmdOk. The order of the calls decides the resulting
	''' tab order, so reordering lines changes keyboard navigation. iTab is only read.
	''' </summary>
	Private Sub SetTabOrder(ByRef iTab As Short)
		cmdWhoWhen.TabStop = False
		SetToTopTabIndex(cmdCancel)
		SetToTopTabIndex(cmdOk)
		' The case numbers follow the page numbers of tabEntity; for example, case 4 holds the
		' scanning and imaging controls, and MMFormUseObjects opens page 4 when the product is
		' scanning.
		Select Case iTab
			Case 0

				SetToTopTabIndex(chkEnterpriseChartDefaultInd)
				SetToTopTabIndex(chkMultiCoPayInd)
				SetToTopTabIndex(chkShowDur)
				SetToTopTabIndex(chkReqCommCode)
				SetToTopTabIndex(chkBatchGroupings)
				SetToTopTabIndex(chkEntCaseMgmt)
				
				SetToTopTabIndex(chkAllowDemogExEdit)
				
				SetToTopTabIndex(chkEnterpriseChartInd)
				SetToTopTabIndex(chkArchiveClaim277Files)
				SetToTopTabIndex(chkEncounterRateBilling)
				SetToTopTabIndex(chkTasksBillProc)
				SetToTopTabIndex(chkTasksClaimEdits)
				SetToTopTabIndex(chkArchiveClaimAckFiles)
				SetToTopTabIndex(chkSaveChartNoteMN)
				
				SetToTopTabIndex(chkArchiveStatements)
				SetToTopTabIndex(txtBatchTransaction)
				SetToTopTabIndex(chkBatchTransaction)
				SetToTopTabIndex(chkBirthMothersFullName)
				SetToTopTabIndex(chkEnterprisePatBalAlert)
				SetToTopTabIndex(chkEnterprisePatAlert)
				SetToTopTabIndex(chkEncounterRateBilling)
				SetToTopTabIndex(chkArchiveERAFiles)
				SetToTopTabIndex(chkArchiveEClaimFiles)
				SetToTopTabIndex(chkExtManualChargeProc)
				SetToTopTabIndex(chkEMRManualChargeProc)
				SetToTopTabIndex(chkPracProviders)
				SetToTopTabIndex(chkPracPayers)
				SetToTopTabIndex(txt3MEditPayerID)
				SetToTopTabIndex(txtLocationMstr)
				SetToTopTabIndex(txtSelfPay)
				SetToTopTabIndex(spnImageSize)
				SetToTopTabIndex(txtLockInterval)
				
				SetToTopTabIndex(txtDiagSub2)
				SetToTopTabIndex(txtDiagSub1)
				SetToTopTabIndex(txtContractSub2)
				SetToTopTabIndex(txtContractSub1)
				SetToTopTabIndex(txtPayerSub2)
				SetToTopTabIndex(txtPayerSub1)
				SetToTopTabIndex(txtLocSub2)
				SetToTopTabIndex(txtLocSub1)
				SetToTopTabIndex(txtReasonCodeSub2)
				SetToTopTabIndex(txtReasonCodeSub1)
				SetToTopTabIndex(txtProvSub2)
				SetToTopTabIndex(txtProvSub1)
			Case 1
				SetToTopTabIndex(chkReqVeteranStatus)
				SetToTopTabIndex(chkReqFamilyInfo)
				SetToTopTabIndex(chkReqDecendancy)
				SetToTopTabIndex(chkReqTribalClassification)
				SetToTopTabIndex(chkReqIHSEligStatus)
				SetToTopTabIndex(chkReqHOH)
				SetToTopTabIndex(chkRequireUDS(9))
				SetToTopTabIndex(chkRequireUDS(8))
				SetToTopTabIndex(chkRequireUDS(5))
				SetToTopTabIndex(chkRequireUDS(4))
				SetToTopTabIndex(chkRequireUDS(3))
				SetToTopTabIndex(chkRequireUDS(2))
				SetToTopTabIndex(chkRequireUDS(1))
				SetToTopTabIndex(chkRequireUDS(0))
				SetToTopTabIndex(chkDisplayUDS)
				
			Case 2
				SetToTopTabIndex(txtAppName)
				SetToTopTabIndex(txtFileName)
			Case 3
				SetToTopTabIndex(sprInsuranceClientDef)
				SetToTopTabIndex(sprClientDefined)
				SetToTopTabIndex(cboClientDefinedLookup)

			Case 4
				
				SetToTopTabIndex(sspFontSize)
				SetToTopTabIndex(cboWatermarkOrientation)
				SetToTopTabIndex(txtWatermark)
				SetToTopTabIndex(chkPrintWatermark)
				SetToTopTabIndex(chkRSMClientOnly)
				SetToTopTabIndex(sspMaxScanningServices)
				SetToTopTabIndex(chkRemoteScanning)
				SetToTopTabIndex(chkPracticeQuickFile)
				
				SetToTopTabIndex(chkCompression)
				SetToTopTabIndex(txtImpersonatePassword)
				SetToTopTabIndex(txtImpersonateUserName)
				SetToTopTabIndex(txtImpersonateDomain)
				
				SetToTopTabIndex(chkImpersonate)
				SetToTopTabIndex(spnMaxDPI)
				SetToTopTabIndex(spnMaxOCRDocuments)
				SetToTopTabIndex(chkCategory)
				SetToTopTabIndex(chkEnableAlerts)
				SetToTopTabIndex(sspMaxResults)

			Case 5
				SetToTopTabIndex(txtImmQuerySerUrl)
				SetToTopTabIndex(txtEMPIUrl)
		End Select
	End Sub
	
	''' <summary>
	''' Sizes the client-defined grid to 5 columns and 19 rows. MMLoadClientDefined writes its
	''' titles and cells by those same numbers, so changing either count here means changing the
	''' loops and column offsets there too.
	''' </summary>
	Private Sub MMSetupClientDefinedSpread()
		gcMisc.MMInitializeSpread(Me, sprClientDefined)
		With sprClientDefined
			.DisplayRowHeaders = False
			.UserResize = MITAREXSpread.UserResizeConstants.UserResizeOff
			.MaxCols = 5
			.MaxRows = 19
			.UnitType = 0
			.RowHeight(0) = 28
			.ColWidth(1) = 169
			.ColWidth(2) = 85
			.ColWidth(3) = 130
			.ColWidth(4) = 80
			.ColWidth(5) = 80
			' Col 1 with Row -1 targets the whole label column, so the 30-character edit limit set
			' below applies to the client-defined labels.
			.Col = 1
			.Row = -1
			.ScrollBars = MITAREXSpread.ScrollBarsConstants.SS_SCROLLBAR_BOTH
			.TypeEditLen = 30
			.ProcessTab = False
		End With
	End Sub
	
	''' <summary>
	''' Loads a single enterprise_prefs row into asClientDef, indexed as (column, row), and reads
	''' only row 1. The select returns 98 columns in five blocks of 19 that line up with the grid
	''' rows. Columns 1-19 are labels, 20-38 are require-always flags, 39-57 are chart-creation
	''' flags, 58-76 are display-general flags and 77-95 are display-UDS flags. Columns 97 and 98
	''' are the two insurance labels.
	''' </summary>
	Private Sub MMLoadClientDefined()
		Dim asClientDef(,) As String = Nothing
		Dim iFirstIndex, iCurrentCol, iRow As Short
		
		With mcTrans
			.Init()
			.Trans = "select"
			.Table = "enterprise_prefs"
			.Columns = "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10"
			.Columns = .Columns & ", ud_demo11, ud_demo12, ud_demo13, ud_demo14"
			' Rows 15-19 get these literal labels, Race through Ethnicity, instead of user-defined
			' columns. For that reason the load loop locks those label cells.
			.Columns = .Columns & " , 'Race', 'Language', 'Religion', 'Church', 'Ethnicity'"
			.Columns = .Columns & " ,require_ud_demo1_ind, require_ud_demo2_ind,require_ud_demo3_ind, require_ud_demo4_ind"
			.Columns = .Columns & " ,require_ud_demo5_ind, require_ud_demo6_ind,require_ud_demo7_ind, require_ud_demo8_ind"
			.Columns = .Columns & " ,require_ud_demo9_ind, require_ud_demo10_ind,require_ud_demo11_ind, require_ud_demo12_ind"
			.Columns = .Columns & " ,require_ud_demo13_ind, require_ud_demo14_ind ,req_race_ind, require_ud_demographic2_ind"
			.Columns = .Columns & " ,require_ud_demographic3_ind, require_ud_demographic4_ind, req_ethnicity_ind, require_ud_demo1_chart_ind, require_ud_demo2_chart_ind"
			.Columns = .Columns & " ,require_ud_demo3_chart_ind, require_ud_demo4_chart_ind,require_ud_demo5_chart_ind"
			.Columns = .Columns & " ,require_ud_demo6_chart_ind, require_ud_demo7_chart_ind, require_ud_demo8_chart_ind"
			' The five nulls after the 14 chart flags fill columns 53-57, so that grid rows 15-19
			' have no chart flag.
			.Columns = .Columns & " ,require_ud_demo9_chart_ind, require_ud_demo10_chart_ind, require_ud_demo11_chart_ind, require_ud_demo12_chart_ind, require_ud_demo13_chart_ind, require_ud_demo14_chart_ind, null, null, null, null, null"
			.Columns = .Columns & " ,null, null, null, null, null, null, null, null, null, null, null, null, null, null"
			.Columns = .Columns & ", race_show_general_ind, null, null, null, ethnicity_show_general_ind"
			.Columns = .Columns & " ,null, null, null, null, null, null, null, null, null, null, null, null, null, null"
			' race_show_UDS_ind is column 91, which is row 15 plus 76, and ethnicity_show_UDS_ind
			' is column 95, which is row 19 plus 76. lock_interval (96) is not read here, and
			' ud_Ins1 and ud_Ins2 are read at 97 and 98.
			.Columns = .Columns & " ,race_show_UDS_ind, null, null, null, ethnicity_show_UDS_ind,lock_interval, ud_Ins1, ud_Ins2"

			' Single quotes in the enterprise ID are doubled so that the value stays inside the
			' SQL string literal.
			.Where = "where enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
		End With
		' The number of columns and rows read lands in miNumCols and mlNumRows. iFirstIndex only
		' receives the return value of Process.
		iFirstIndex = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asClientDef, miNumCols, mlNumRows, Nothing))
		
		'----- Set up the spread titles:
		With sprClientDefined
			.SetText(1, 0, "Client Defined Label")
			.SetText(2, 0, "Require Always")
			.SetText(3, 0, "Require on Chart Creation")
			.SetText(4, 0, "Display General")
			.SetText(5, 0, "Display UDS")
			
			' Each grid cell (col, iRow) reads asClientDef at iRow plus an offset: 0, 19, 38, 57
			' or 76. For example, row 15 in column 2 reads column 34, req_race_ind.
			For iCurrentCol = 1 To 5
				For iRow = 1 To 19
					Select Case iCurrentCol
						Case 1
							.Col = 1
							.Row = iRow
							.CellType = 1
							.Text = Trim(asClientDef(iRow, 1))
							' Rows 15-19 hold the fixed labels from the select, so they are greyed
							' out and cannot be edited.
							If (.Row >= 15) Then
								.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
								.Lock = True
							End If
						Case 2
							.Col = 2
							.Row = iRow
							.CellType = 9
							.TypePictCenter = True
							.TypePictMaintainScale = False 'Retain original size of image
							.TypePictStretch = False
							' A require-always flag only counts when its row has a label. A row
							' with an empty label gets a locked, greyed cell, whatever the flag
							' says.
							If Trim(asClientDef(iRow, 1)) <> vbNullString Then
								If UCase(Trim(asClientDef(iRow + 19, 1))) = "Y" Then
									
									.TypePictPicture = imgCheck.Image
								Else
									.TypePictPicture = Nothing
								End If
							Else
								.TypePictPicture = Nothing
								.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
								.Lock = True
							End If
						Case 3
							.Col = 3
							.Row = iRow
							.CellType = 9
							.TypePictCenter = True
							.TypePictMaintainScale = False 'Retain original size of image
							.TypePictStretch = False
							
							' Only rows 1-14 have chart flags, since columns 53-57 are nulls. Rows
							' 15-19 are always locked in this column, as are unlabelled rows.
							If (.Row <= 14 And Trim(asClientDef(iRow, 1)) <> vbNullString) Then
								If UCase(Trim(asClientDef(iRow + 38, 1))) = "Y" Then
									.TypePictPicture = imgCheck.Image
								Else
									.TypePictPicture = Nothing
								End If
							Else
								.TypePictPicture = Nothing
								.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
								.Lock = True
							End If
						Case 4
							.Col = 4
							.Row = iRow
							.CellType = 9
							.TypePictCenter = True
							.TypePictMaintainScale = False 'Retain original size of image
							.TypePictStretch = False
							
							' Display-general values exist only for rows 15 and 19 (columns 72 and
							' 76); the other rows read null columns. An empty value locks the
							' cell, so in practice only those two rows stay editable.
							If Trim(asClientDef(iRow + 57, 1)) <> vbNullString Then
								If UCase(Trim(asClientDef(iRow + 57, 1))) = "Y" Then
									.TypePictPicture = imgCheck.Image
								Else
									.TypePictPicture = Nothing
								End If
							Else
								.TypePictPicture = Nothing
								.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
								.Lock = True
							End If
						Case 5
							.Col = 5
							.Row = iRow
							.CellType = 9
							.TypePictCenter = True
							.TypePictMaintainScale = False 'Retain original size of image
							.TypePictStretch = False
							
							' The UDS column is editable only while chkDisplayUDS is checked at
							' load time. Unchecking it later does not relock cells that were
							' already drawn.
							If chkDisplayUDS.CheckState = System.Windows.Forms.CheckState.Checked And Trim(asClientDef(iRow + 76, 1)) <> vbNullString Then
								If UCase(Trim(asClientDef(iRow + 76, 1))) = "Y" Then
									.TypePictPicture = imgCheck.Image
								Else
									.TypePictPicture = Nothing
								End If
							Else
								.TypePictPicture = Nothing
								.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
								.Lock = True
							End If
					End Select
					
				Next 
			Next 
			' Row -1 and Col -1 select the whole sheet again, so the last cell written in the loop
			' is not left as the active target.
			.Row = -1
			.Col = -1
		End With
		
		'----- Set up the insurance client defined spread
		gcMisc.MMInitializeSpread(Me, sprInsuranceClientDef)
		With sprInsuranceClientDef
			.UnitType = 0
			.ScrollBars = MITAREXSpread.ScrollBarsConstants.SS_SCROLLBAR_NONE
			.DisplayColHeaders = False
			.DisplayRowHeaders = True
			.UserResize = MITAREXSpread.UserResizeConstants.UserResizeOff
			.MaxCols = 1
			.MaxRows = 2
			.RowHeaderColWidth(0) = 100
			' The data column takes the width left over after the row-header column, so the two
			' fill the control with no scroll bar.
			.ColWidth(1) = .Width - .ColWidth(0)
			' Font, lock and the 250-character edit limit are set with the whole sheet selected,
			' before the header texts and values are written cell by cell.
			.Col = -1
			.Row = -1
			.Font = VB6.FontChangeBold(.Font, False)
			.Lock = False
			.TypeEditLen = 250
			.ProcessTab = False
			.Col = 0
			.Row = 1
			.Text = "User-Defined 1"
			.Row = 2
			.Text = "User-Defined 2"
			.Col = 1
			.Row = 1
			.CellType = 1
			' Column 97 is ud_Ins1 and column 98 is ud_Ins2 in the select built above.
			.Text = Trim(asClientDef(97, 1))
			.Col = 1
			.Row = 2
			.CellType = 1
			.Text = Trim(asClientDef(98, 1))
		End With
	End Sub
	
	'----- Fill up the comboboxes with libraries so that they can be selected
	Private Sub MMLoadLibraries()
		Dim lvMscReturn As Short
		
		'----- DefPricingRegion combo box for the Self pay library
		With mcTrans
			.Init()
			.Trans = "select"
			' The list of two tables has no join condition. Library rows come back only when the
			' enterprise has an enterprise_prefs row, and they are filtered to undeleted
			' pricing-region ('PR') libraries.
			.Table = "library_mstr lm, enterprise_prefs ep "
			.Columns = "lm.description, lm.library_id "
			
			.Where = "where ep.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' and (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y') and lm.library_type = 'PR' "
			' Column 1 is lm.description, so the combo is sorted by description.
			.OrderBy = "order by 1"
		End With
		' The regular-visit combo is filled next from mcTrans without calling Init again. Both
		' combos therefore get the same pricing-region query and list.
		lvMscReturn = gcMisc.Process(gcOdbc.DBTransMulti(cboDefPricingRegionSelfPay, mcTrans, miNumCols, mlNumRows))
		
		'----- DefPricingRegion combo box for the regular visit library
		lvMscReturn = gcMisc.Process(gcOdbc.DBTransMulti(cboDefPricingRegionLib, mcTrans, miNumCols, mlNumRows))
	End Sub
	
	''' <summary>
	''' Prepares button images, the form icon, the starting page, spinner ranges, the
	''' stored-procedure help text and the RHIO list layout. This happens before data loading, which
	''' relies on some of it.
	''' </summary>
	Private Sub MMFormUseObjects()
		gcMisc.SetFormDefaults(Me, True)
		
		MITAREXImages.SetupCommandButton(cmdCancel, "CANCEL")
		MITAREXImages.SetupCommandButton(cmdOk, "")
		MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
		MITAREXImages.SetupCommandButton(cmdDrill, "DRILLSMALL")
		MITAREXImages.SetupImage(imgForm, "ENTERPRISEPREFS")
		' imgCheck holds the tick picture that MMLoadClientDefined places in checked grid cells.
		MITAREXImages.SetupImage(imgCheck, "SHEETCHECK")
		MITAREXImages.SetupCommandButton(cmdDrillRHIOs, "DRILL")
		
		Me.Icon = GraphicsHelper.ImageToIcon(imgForm.Image)
		
		tabEntity.TabsPerPage = 0
		
		' Scanning-product users start on page 4, where the scanning and image settings are;
		' everyone else starts on page 0.
		If (gcSecurity.ProductID = License.Product.NGEScanning) Then
			tabEntity.CurrTab = 4
		Else
			tabEntity.CurrTab = 0
			
		End If
		
		sspMaxResults.MinValue = 100
		sspMaxResults.MaxValue = 3000
		
		sspMaxScanningServices.MinValue = 0
		sspMaxScanningServices.MaxValue = 1000
		
		sspFontSize.MinValue = 2
		sspFontSize.MaxValue = 10
		
		
		' The OCR document limit can be edited only when the OCR license check passes for the
		' current user.
		If (gcLicense.ValidateID(License.Product.OCR, License.Limit.Enable, gcMisc.User)) Then
			spnMaxOCRDocuments.Enabled = True
		Else
			spnMaxOCRDocuments.Enabled = False
		End If
		
		ctlHelp.Mode = 1
		' The help text lists the # tokens that can be passed to a stored procedure, such as
		' #enterprise and #person, written with no space after #.
		ctlHelp.HelpText = "Enter the stored procedure you wish to use. " & vbNewLine _
			& "You can include the following GalraNo variables as parameters to the stored procedure. Parameters must be preceded by the # sign, with no space between # and the parameter name." & vbNewLine & vbNewLine _
			& "1. Enterprise ID     #enterprise" & vbNewLine _
			& "2. Practice ID         #practice" & vbNewLine _
			& "3. Encounter ID     #encounter" & vbNewLine _
			& "4. Person ID          #person" & vbNewLine _
			& "5. User ID              #user" & vbNewLine & vbNewLine _
			& "Example:  my_stored_proc #enterprise, #practice, #encounter, #person, #user"
		
		ctlHelp.Go()
		
		mclstMultipleRHIOs = lstRHIOs
		With mclstMultipleRHIOs
			.MMMisc = gcMisc
			.MMODBC = gcOdbc
			.Clear()
			' The list has 16 columns. Only columns 1 and 9-14 are visible, at width 150; the
			' others have width 0 and keep data out of view.
			.Columns = 16
			.ColumnText(0) = vbNullString
			.ColumnText(1) = "External System"
			.ColumnText(2) = vbNullString
			.ColumnText(3) = vbNullString
			.ColumnText(4) = vbNullString
			.ColumnText(5) = vbNullString
			.ColumnText(6) = vbNullString
			.ColumnText(7) = vbNullString
			.ColumnText(8) = vbNullString
			.ColumnText(9) = "Default Content Generator"
			.ColumnText(10) = "Preferred MPI System"
			.ColumnText(11) = "Additional MPI System"
			.ColumnText(12) = "Preferred Export System"
			.ColumnText(13) = "Additional Export Systems"
			.ColumnText(14) = "Manual Import Systems"
			.ColumnText(15) = vbNullString
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = 150
			.ColumnWidth(2) = 0
			.ColumnWidth(3) = 0
			.ColumnWidth(4) = 0
			.ColumnWidth(5) = 0
			.ColumnWidth(6) = 0
			.ColumnWidth(7) = 0
			.ColumnWidth(8) = 0
			.ColumnWidth(9) = 150
			.ColumnWidth(10) = 150
			.ColumnWidth(11) = 150
			.ColumnWidth(12) = 150
			.ColumnWidth(13) = 150
			.ColumnWidth(14) = 150
			.ColumnWidth(15) = 0
			.ColumnTextStyle(9) = HeaderStyles.CheckBox
			.ColumnTextStyle(10) = HeaderStyles.CheckBox
			.ColumnTextStyle(11) = HeaderStyles.CheckBox
			.ColumnTextStyle(12) = HeaderStyles.CheckBox
			.ColumnTextStyle(13) = HeaderStyles.CheckBox
			.ColumnTextStyle(14) = HeaderStyles.CheckBox
			
			' Column 1 is edited through a combo box, while columns 9-14 are checkbox headers.
			.ColumnTextStyle(1) = HeaderStyles.ComboBox
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
	End Sub
	
	''' <summary>
	''' Sizes the credit card processing grid to 4 columns and 2 rows with no scroll bars. Row
	''' headers are turned off through both DisplayRowHeaders and RowHeadersShow.
	''' </summary>
	Private Sub MMSetupCCProcessingSpread()
		gcMisc.MMInitializeSpread(Me, sprCCProcessing)
		With sprCCProcessing
			.DisplayRowHeaders = False
			.UserResize = MITAREXSpread.UserResizeConstants.UserResizeOff
			.MaxCols = 4
			.MaxRows = 2
			.UnitType = 0
			.RowHeight(0) = 20
			.ColWidth(1) = 110
			.ColWidth(2) = 45
			.ColWidth(3) = 75
			.ColWidth(4) = 75
			' Col 1 with Row -1 applies the 30-character edit limit below to the first column
			' only.
			.Col = 1
			.Row = -1
			.ScrollBars = MITAREXSpread.ScrollBarsConstants.SS_SCROLLBAR_NONE
			.TypeEditLen = 30
			.ProcessTab = False
			.RowHeadersShow = False
		End With
	End Sub
	
	''' <summary>
	''' Fills sVendor1 and sVendor2 from the descriptions of the first two cc_vendor_name codes,
	''' sorted by code. It then writes both names into enterprise_prefs. Because the arguments are
	''' ByRef, a missing or empty description leaves the caller's value as it was, and that value is
	''' what gets saved.
	''' </summary>
	Private Sub GetVendorNames(ByRef sVendor1 As String, ByRef sVendor2 As String)
		Dim lvMscReturn As Short
		Dim asVendorCode(,) As String = Nothing
		Dim iFirstIndex, iArrayNumRows As Short
		
		With mcTrans
			.Init()
			.Trans = "SELECT"
			.Table = "code_tables"
			.Columns = "description, code"
			.Where = "WHERE code_type = 'cc_vendor_name'"
			.OrderBy = "ORDER BY code"
		End With
		' iArrayNumRows receives the row count, in the slot that mlNumRows fills in
		' MMLoadClientDefined. iFirstIndex receives the column count.
		lvMscReturn = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asVendorCode, iFirstIndex, iArrayNumRows, Nothing))
		
		' With no vendor codes, nothing is changed and no update runs.
		If (iArrayNumRows > 0) Then
			If (asVendorCode(1, 1) <> vbNullString) Then
				sVendor1 = asVendorCode(1, 1)
			End If
			' Column 1 is description, so (1, 2) is the second row. With only one code row,
			' sVendor2 keeps the value it was passed.
			If (iArrayNumRows > 1 AndAlso asVendorCode(1, 2) <> vbNullString) Then
				sVendor2 = asVendorCode(1, 2)
			End If
			
			Erase asVendorCode
			
			With mcTrans
				.Init()
				.Trans = "UPDATE"
				' The names are sent as Vars matched to VarColumns in order, rather than being
				' joined into the SQL text.
				.VarColumns = "cc_vendor_1_name, cc_vendor_2_name"
				.Table = "enterprise_prefs "
				.Where = "WHERE enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "'"
				.Vars(1) = sVendor1
				.Vars(2) = sVendor2
			End With
			
			lvMscReturn = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
		End If
	End Sub
End Class
