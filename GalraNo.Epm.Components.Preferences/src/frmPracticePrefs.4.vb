' Sets up the practice preferences form's controls and fills several of its lookup lists. The
' setup routine assigns images and the form icon, builds the time combos, lays out the columns of
' the holiday, external system, report server, processing order and tab lists, and fills in help
' panels and starting check states. Budget letter combos are filled from a table that pairs each
' letter type with its saved default form and its target combo, and each row goes to one shared
' loader. The service item exception combo and the surcharge description are read through
' transaction objects passed to the shared misc and ODBC helpers. The surcharge fields are shown
' only when an enterprise preference is on and a library is picked. A popup menu checks or
' unchecks every default report and marks the form dirty.
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Shared.Letters
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.EMR.Data
Imports GalraNo.Shared.MedNecAPI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports System.ComponentModel

Partial Friend Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Form ""Use Object"""
	''' <summary>
	''' Runs the control setup. It relies on modPass.gcMisc for form defaults and time combos and on
	''' modPass.gcOdbc for the list boxes' data links, so both must be ready before it is called.
	''' </summary>
	Private Sub MMFormUseObjects()
		With modPass.gcMisc
			.SetFormDefaults(Me, True)

			Images.MITAREXImages.SetupCommandButton(cmdOK, gERAIDImage)
			Images.MITAREXImages.SetupCommandButton(cmdCancel, gERAIDImage)

			Images.MITAREXImages.SetupCommandButton(cmdAdmin, "MENU")
			Images.MITAREXImages.SetupCommandButton(Me.cmdDrillChgSeq, "MENU")

			' Each single picture box goes through the local UicImage and is assigned back to its
			' field afterwards. The imgCreditCard and imgNotPref elements are passed through the
			' same local but are not assigned back.
			Dim UicImage As PictureBox = imgIcon
			Images.MITAREXImages.SetupImage(UicImage, "MEDICAL")
			imgIcon = UicImage

			UicImage = imgCreditCard(0)
			Images.MITAREXImages.SetupImage(UicImage, "AMEX")
			UicImage = imgCreditCard(1)
			Images.MITAREXImages.SetupImage(UicImage, "DISCOVER")
			UicImage = imgCreditCard(2)
			Images.MITAREXImages.SetupImage(UicImage, "MASTERCARD")
			UicImage = imgCreditCard(3)
			Images.MITAREXImages.SetupImage(UicImage, "VISA")
			UicImage = imgNotPref(0)
			Images.MITAREXImages.SetupImage(UicImage, "EMAIL")
			UicImage = imgNotPref(1)
			Images.MITAREXImages.SetupImage(UicImage, "PHONE")
			UicImage = imgNotPref(3)
			Images.MITAREXImages.SetupImage(UicImage, "TALK")
			UicImage = imgNotPref(4)
			Images.MITAREXImages.SetupImage(UicImage, "VOICE")
			UicImage = imgCheck
			Images.MITAREXImages.SetupImage(UicImage, "SHEETCHECK")
			imgCheck = UicImage
			Images.MITAREXImages.SetupImage(pCheck, "CHECK")
			UicImage = imgETVisa
			Images.MITAREXImages.SetupImage(UicImage, "VISA")
			imgETVisa = UicImage
			UicImage = imgETDiscover
			Images.MITAREXImages.SetupImage(UicImage, "DISCOVER")
			imgETDiscover = UicImage
			UicImage = imgETMstrCrd
			Images.MITAREXImages.SetupImage(UicImage, "MASTERCARD")
			imgETMstrCrd = UicImage
			UicImage = imgETAmerExp
			Images.MITAREXImages.SetupImage(UicImage, "AMEX")
			imgETAmerExp = UicImage
			UicImage = imgETCheck
			Images.MITAREXImages.SetupImage(UicImage, "BANKCHECK")
			imgETCheck = UicImage
			UicImage = imgPPVisa
			Images.MITAREXImages.SetupImage(UicImage, "VISA")
			imgPPVisa = UicImage
			UicImage = imgPPDiscover
			Images.MITAREXImages.SetupImage(UicImage, "DISCOVER")
			imgPPDiscover = UicImage
			UicImage = imgPPMstrCard
			Images.MITAREXImages.SetupImage(UicImage, "MASTERCARD")
			imgPPMstrCard = UicImage
			UicImage = imgPPAmerExp
			Images.MITAREXImages.SetupImage(UicImage, "AMEX")
			imgPPAmerExp = UicImage
			UicImage = imgPPCheck
			Images.MITAREXImages.SetupImage(UicImage, "BANKCHECK")
			imgPPCheck = UicImage

			Images.MITAREXImages.SetupCommandButton(cmdContractEditPromote.Item(0), "UP")
			Images.MITAREXImages.SetupCommandButton(cmdContractEditPromote.Item(1), "UPALL")
			Images.MITAREXImages.SetupCommandButton(cmdContractEditDemote.Item(0), "DOWN")
			Images.MITAREXImages.SetupCommandButton(cmdContractEditDemote.Item(1), "DOWNALL")

			Images.MITAREXImages.SetupCommandButton(cmdChgSeqPromoteOne, "UP")
			Images.MITAREXImages.SetupCommandButton(cmdChgSeqPromoteTop, "UPALL")
			Images.MITAREXImages.SetupCommandButton(cmdChgSeqDemoteOne, "DOWN")
			Images.MITAREXImages.SetupCommandButton(cmdChgSeqDemoteBottom, "DOWNALL")
			Images.MITAREXImages.SetupCommandButton(cmdDrillTests, "DRILL")
			Images.MITAREXImages.SetupCommandButton(Me.cmdMenuReports, "MENU")
			Images.MITAREXImages.SetupCommandButton(Me.cmdDrillWebServiceExportPath, "DRILL")
			Images.MITAREXImages.SetupCommandButton(Me.cmdMnuChrgSubDef, "MENU")
			Images.MITAREXImages.SetupCommandButton(Me.cmdDrillNotifyGrp, "DRILL")

			Images.MITAREXImages.SetupImage(pHide, "LISTHIDE-16")
			Images.MITAREXImages.SetupCommandButton(cmdDrillOMVacFavorites, "DRILL")
			Images.MITAREXImages.SetupCommandButton(cmdMenuOMVacCategory, "MENU")

			Images.MITAREXImages.SetupCommandButton(cmdDrillLabPerfEnt, "DRILL")
			Images.MITAREXImages.SetupCommandButton(cmdDrillRadPerfEnt, "DRILL")

			Images.MITAREXImages.SetupCommandButton(Me.cmdMenuOMCDCSchedule, "MENU")

			'TFS 8177 - update to new images.
			Images.MITAREXImages.SetupImage(mpHide, "GROUCHO")
			Images.MITAREXImages.SetupCommandButton(Me.cmdDrillRHIOs, "DRILL")

			'April 20, 2004: Call to fill the time combos with a default increment of 15 minutes.
			Me.cboDefStartTime.Clear()
			Me.cboDefEndTime.Clear()
			.CreateTimeCombo(Me.cboDefStartTime, 15)
			.CreateTimeCombo(Me.cboDefEndTime, 15)

			'TFS 3394
			txtGroupToNotify.Enabled = False

		End With

		' The form icon is built from the picture just loaded into imgIcon, so this must run after
		' that SetupImage call.
		Me.Icon = Utilities.GraphicsHelper.ImageToIcon(Me.imgIcon.Image)

		' TFS 3286
		' Put an input mask on the area code textbox.
		gcEventSettings.UseObject(txtDefAreaCode, EventSettings.EventAction.AreaCodeMask, Nothing)

		' Columns 0 and 1 hold the practice and holiday IDs at width 0, so each row carries its
		' keys without showing them. The visible columns are description, start, end and the two
		' stop flags.
		mclstHolidays = Me.lstHolidays
		With mclstHolidays
			.MMMisc = modPass.gcMisc
			.MMODBC = modPass.gcOdbc
			.Columns = 7        ' Set this prior to Clear(), which resets MMState
			.Clear()

			.ColumnWidth(0) = 0
			.ColumnWidth(1) = 0
			.ColumnWidth(2) = 120
			.ColumnWidth(3) = 120               ' Mar 30, 2004: TFS 222
			.ColumnWidth(4) = 120               ' Mar 30, 2004: TFS 222
			.ColumnWidth(5) = 67
			.ColumnWidth(6) = 67
			.ColumnText(0) = "Practice ID"
			.ColumnText(1) = "Holiday ID"
			.ColumnText(2) = "Description"
			.ColumnText(3) = "Start Date/Time"     ' Mar 30, 2004: TFS 222
			.ColumnText(4) = "End Date/Time"        ' Mar 30, 2004: TFS 222
			.ColumnText(5) = "Stop Appts"
			.ColumnText(6) = "Stop BBP"
			.ColumnStyle(0) = .eColumnStyle.csHeader
			.ColumnStyle(1) = .eColumnStyle.csHeader
			.ColumnStyle(2) = .eColumnStyle.csNone      ' Mar 30, 2004: TFS 222
			.ColumnStyle(3) = .eColumnStyle.csNone      ' Mar 30, 2004: TFS 222
			.ColumnStyle(4) = .eColumnStyle.csNone      ' Mar 30, 2004: TFS 222
			.ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.Flat
			.RecalcHorizontalExtent()   ' This can only be done after the column widths are set
			.AutoRespond = False
		End With


		' Fifteen columns are defined. Only column 1 and columns 9 to 14 get a caption and a
		' width. Columns 0 and 2 to 8 have zero width and no caption, so their data travels with
		' each row unseen.
		mclstMultipleRHIOs = Me.lstRHIOs
		With mclstMultipleRHIOs
			.MMMisc = modPass.gcMisc
			.MMODBC = modPass.gcOdbc
			.Clear()
			.Columns = 15

			.ColumnText(0) = Nothing
			.ColumnText(1) = "External System"
			.ColumnText(2) = Nothing
			.ColumnText(3) = Nothing
			.ColumnText(4) = Nothing
			.ColumnText(5) = Nothing
			.ColumnText(6) = Nothing
			.ColumnText(7) = Nothing
			.ColumnText(8) = Nothing
			.ColumnText(9) = "Default Content Generator"
			.ColumnText(10) = "Preferred MPI System"
			.ColumnText(11) = "Additional MPI System"
			.ColumnText(12) = "Preferred Export System"
			.ColumnText(13) = "Additional Export Systems"
			.ColumnText(14) = "Manual Import Systems"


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

			' The system name header is left-aligned while the six system headers are drawn
			' rotated. SetHeader applies these header styles before the horizontal extent is
			' recalculated.
			.ColumnTextStyle(1) = ListBox.HeaderStyles.csLeftAligned
			.ColumnTextStyle(9) = ListBox.HeaderStyles.csRotated90
			.ColumnTextStyle(10) = ListBox.HeaderStyles.csRotated90
			.ColumnTextStyle(11) = ListBox.HeaderStyles.csRotated90
			.ColumnTextStyle(12) = ListBox.HeaderStyles.csRotated90
			.ColumnTextStyle(13) = ListBox.HeaderStyles.csRotated90
			.ColumnTextStyle(14) = ListBox.HeaderStyles.csRotated90

			.SetHeader()

			.RecalcHorizontalExtent()   ' This can only be done after the column widths are set
			.AutoRespond = False

		End With

		Images.MITAREXImages.SetupImage(pCheck, "CHECK")

		' The report server list is set up only when the ODBC layer reports a report server site.
		' Otherwise its frame is hidden and this routine leaves mclstRptSvrRpts unassigned.
		If modPass.gcOdbc.ReportServerSite Then
			'start TFS 10132
			fraReports(0).Visible = True
			mclstRptSvrRpts = lstRptSvrRpts
			With mclstRptSvrRpts
				.MMMisc = modPass.gcMisc
				.MMODBC = modPass.gcOdbc
				.Clear()
				.Columns = 3
				.ColumnWidth(0) = 0
				.ColumnWidth(1) = 20
				' Column 2 takes the remaining width. For example, a list 200 wide gives 200 - 20
				' - 0 - 4 = 176, leaving column 1 for the check box and column 0 hidden.
				.ColumnWidth(2) = .Width - .ColumnWidth(1) - .ColumnWidth(0) - 4
				.ScrollBars = ListBox.ListBoxScrollBarConstants.Neither
				.ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.None
				.UseCheckBox(1)
				.RecalcHorizontalExtent()   ' This can only be done after the column widths are set
				.AutoRespond = False
			End With
		Else
			fraReports(0).Visible = False
		End If


		'TFS 7969
		mclstChgSeq = Me.lstChgSeq
		' A single narrow column lists the order in which holding tank items are processed.
		' Setting Columns before Clear matches the holiday list's required order.
		With mclstChgSeq
			.MMMisc = modPass.gcMisc
			.MMODBC = modPass.gcOdbc
			.Columns = 1
			.Clear()

			.ColumnWidth(0) = 7
			.ColumnText(0) = "Holding Tank Process Order"
			.ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.Flat
			.RecalcHorizontalExtent()   ' This can only be done after the column widths are set
			.AutoRespond = False
		End With
		' Only digits can be typed, up to 16 characters, and the SSN mask is then attached through
		' gcEventSettings.
		txtExcludeSSN.CharacterTable = "0123456789"
		txtExcludeSSN.Characters = 16
		gcEventSettings.UseObject(txtExcludeSSN, EventSettings.EventAction.SSNMask, Nothing)

		' lstTabs is configured directly rather than through a module-level field, and its caption
		' is set before Clear is called.
		With lstTabs
			.MMMisc = modPass.gcMisc
			.MMODBC = modPass.gcOdbc
			.Columns = 1
			.ColumnText(0) = "Preference List"
			.ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.Flat
			.Clear()

		End With
		Me.tabPreferences.ShowTabButton = True


		'Lots of help controls to control or setup

		With ctlHelpHolidays
			' Each help control gets Mode 1 and its text first, and Go() is called last so that it
			' runs with those settings in place.
			.Mode = 1
			.HelpText =
			"Any additons or updates to the practice holiday information listed above will not affect " &
			"the scheduling appointment search or conflict checking until the nightly process runs and " &
			"reinitializes the scheduling information to take the holiday settings into account.  " &
			"This includes any template exceptions that are created by applying a category to a resource's template. "
			.Go()
		End With

		With ctlHelpPaymentProcess
			.Mode = 1
			.HelpText =
			"Your GalraNo software is capable of handling credit card and electronic check transactions, " &
			"alleviating the need for stand-alone credit card terminals or other point-of-sale devices. " &
			"This service offers many features that can help increase efficiency, increase cash flow, and reduce costs. " &
			"For more information or to request activation, please contact a representative " & vbCrLf &
			"at GalraNo Sales."
			.Go()
		End With

		With ctlHelpItemizedBills
			.Mode = 1
			.HelpText = "The following options are used for both " & Environment.NewLine &
				"Encounter Bill and Account Receipt" & Environment.NewLine &
				"- Default Header Message." & Environment.NewLine &
				"- Default Footer Message." & Environment.NewLine &
				"- User/Timestamp Options." & Environment.NewLine &
				"All other options are for Encounter Bill only."

			.Go()
		End With

		' This is the only help panel given an explicit size, 400 by 65, before its mode and text
		' are set.
		With ctlHelpNotification
			.Width = 400
			.Height = 65
			.Mode = 1
			.HelpText =
				"        Notifications refer to automated Appointment Reminders and " & vbCrLf &
				" Preventative Care Reminders, which can be sent through GalraNo via its" & vbCrLf &
				"        Patient Portal, Population Health, EDI or a 3rd Party vendor. "
			.Go()
		End With

		' Starting check states are set here. Multiple destinations and user DUR suppression start
		' unchecked, and practice DUR suppression starts checked.
		cboAllowMultiDestination.CheckState = CheckState.Unchecked

		cboPracticeSuppressDUR.CheckState = Windows.Forms.CheckState.Checked
		cboUsersSuppressDUR.CheckState = Windows.Forms.CheckState.Unchecked

	End Sub
#End Region

#Region " GetSelfPayDesc "
	''' <summary>
	''' Returns "Self Pay" when the enterprise self pay description lookup compares equal to
	''' Nothing. Otherwise the preference is read a second time and that value is returned.
	''' </summary>
	Private Function MMGetSelfPayDesc() As String
		If gcOdbc.GetEnterprisePref(App.EnterprisePreferenceKeyID.eSelfPayDesc, False) = Nothing Then
			Return "Self Pay"
		Else
			Return gcOdbc.GetEnterprisePref(App.EnterprisePreferenceKeyID.eSelfPayDesc, False)
		End If
	End Function
#End Region

#Region " Parse Exception Fields "
	''' <summary>
	''' Splits the selected exception combo value into two IDs. The first 12 characters become the
	''' service item library ID and the rest becomes the exception ID. For example,
	''' "LIB000000001EXC9" gives "LIB000000001" and "EXC9". If the combo is disabled or its value is
	''' empty, both ByRef arguments keep whatever the caller passed in.
	''' </summary>
	Private Sub MMParseExceptionFields(ByRef sServiceItemLibId As String, ByRef sServiceItemExceptionID As String)

		Dim sComboValue As String
		Dim fTmp As Boolean

		fTmp = cboPatSIMExc.Enabled
		If fTmp Then
			' Column 1 of the currently selected row holds the combined value.
			sComboValue = modPass.gcMisc.MMGetCurrentComboValue(cboPatSIMExc, 1, cboPatSIMExc.ListIndex)
			fTmp = Len(sComboValue) > 0

			If fTmp Then
				sServiceItemLibId = Mid(sComboValue, 1, 12)
				sServiceItemExceptionID = Mid(sComboValue, 13)
			End If
		End If
	End Sub
#End Region

#Region "Load Letter Combos"
	''' <summary>
	''' Each row of aryData holds a budget letter type ID, the upper-cased saved default form ID,
	''' and the combo to fill, and the loop passes them in that order to LoadLetterPreferences. The
	''' preferences are read while the array is built. So a failure there, such as ToString on a
	''' preference that returns Nothing, skips every combo and only shows a message box.
	''' </summary>
	Private Sub LoadBudgetCombos()
		Try
			Dim strLetterType As String
			Dim strDefaultFormID As String
			Dim i As Short

			Dim aryData As Array = New Object(,) {
				{gcMisc.mmLtrTypeBudgetDefunctID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultDefunctForm, False).ToString.ToUpper, cboLetterDefunct},
				{gcMisc.mmLtrTypeBudgetDeliquentID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultDeliquentForm, False).ToString.ToUpper, cboLetterDeliquent},
				{gcMisc.mmLtrTypeBudgetFinalID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultFinalForm, False).ToString.ToUpper, cboLetterFinal},
				{gcMisc.mmLtrTypeBudgetFirstID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultFirstForm, False).ToString.ToUpper, cboLetterFirst},
				{gcMisc.mmLtrTypeBudgetMissedID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultMissedForm, False).ToString.ToUpper, cboLetterMissed},
				{gcMisc.mmLtrTypeBudgetNormalID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultNormalForm, False).ToString.ToUpper, cboLetterNormal},
				{gcMisc.mmLtrTypeBudgetUnderpayID, gcOdbc.GetPracticePref(App.PreferenceKeyID.eLtrDefaultUnderpayForm, False).ToString.ToUpper, cboLetterUnderpay}
			}
			' GetLength(0) counts the rows, seven here, and columns 0 to 2 are read from each.
			For i = 0 To aryData.GetLength(0) - 1
				strLetterType = aryData(i, 0).ToString
				strDefaultFormID = aryData(i, 1).ToString
				LoadLetterPreferences(strLetterType, strDefaultFormID, aryData(i, 2))
			Next
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
		End Try
	End Sub

	''' <summary>
	''' Adds each letter of the given type that passes LetterFilter to the combo, storing its FormID
	''' as the item tag. The item whose tag matches the default form ID is selected, with the
	''' comparison made in upper case. Items(i) is indexed by the loop counter, so the match lines
	''' up with the item just added only when the combo starts empty. The repository is given no
	''' ODBC object.
	''' </summary>
	Private Sub LoadLetterPreferences(ByRef strLetterType As String, ByRef strDefaultFormID As String, cboControl As UI.MITAREXComboEx)
		Dim repo As New LetterRepository(gcMisc, Nothing)        ' as-is code did nothing with the ODBC.
		'Get all of the letters that match the passed in qualifiers
		Dim letters As New List(Of Letter)
		' The repository's letters of this type are narrowed by LetterFilter before being copied
		' into the list.
		letters = repo.GetByLetterType(strLetterType).Where(AddressOf LetterFilter).ToList

		'update combo
		For i As Short = 0 To letters.Count - 1
			cboControl.ListItems.Add(-1, Nothing, letters(i).Name, Nothing, Nothing, 0, False, True, letters(i).FormID, Nothing)
			If cboControl.Items(i).TagVariant.ToString.ToUpper = strDefaultFormID.ToString.ToUpper Then
				cboControl.Items(i).Selected = True
			End If
		Next
	End Sub
#End Region

#Region " Load SIM Exc "
	''' <summary>
	''' First fills the exception combo with the undeleted exceptions of the selected library,
	''' sorted by description. Then it reads the practice's saved sim_exception_id from
	''' practice_misc into that combo. Last, it shows or hides the surcharge item fields. With no
	''' library selected, the first query is skipped but the practice lookup still runs.
	''' </summary>
	Private Sub LoadSIMExc()

		Dim lRows As Integer
		Dim lResult As Short
		Dim rc As Short

		Dim sServiceItemLibId As String

		Dim oParams(1) As Object

		Dim oTrans As MITAREXTransType

		sServiceItemLibId = modPass.gcMisc.MMGetCurrentComboValue(cboServiceItemLib, 1, cboServiceItemLib.ListIndex)

		oTrans = New MITAREXTransType

		If sServiceItemLibId <> Nothing Then
			With oTrans
				.Init()
				.Trans = "Select"
				.Columns = "description, sim_exception_id"
				.Table = "sim_exception"
				' Single quotes are doubled before the value is placed inside the SQL literal. For
				' example, O'X becomes O''X.
				.Where = "where service_item_lib_id = '" & Replace(sServiceItemLibId, "'", "''") & "' and delete_ind = 'N' "
				.OrderBy = "order by description"
			End With
			'MIXERR 01771
			rc = modPass.gcMisc.Process(modPass.gcOdbc.DBTransMulti(cboPatSIMExc, oTrans, lResult, lRows))
		End If

		' The same transaction object is reused after another Init(). oParams(1) names the control
		' that DBTransSingle writes into, and oParams(0) is left unset.
		With oTrans
			.Init()
			.Trans = "select"
			.Table = "practice_misc"
			.Columns = "sim_exception_id"
			.Where = "WHERE practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "'"
			oParams(1) = cboPatSIMExc
		End With

		'MIXERR 01771
		rc = modPass.gcMisc.Process(modPass.gcOdbc.DBTransSingle(oParams, oTrans, Nothing))
		oTrans = Nothing

		' The surcharge fields appear only when the enterprise preference is true and a library is
		' picked. The description box stays disabled because it is filled by lookup, not typed.
		If gcOdbc.GetEnterprisePref(App.EnterprisePreferenceKeyID.eNYHCRASurcharge, False) And sServiceItemLibId <> Nothing Then

			lblLabel(66).Visible = True
			txtNYHCRASurSIM.Enabled = True
			txtNYHCRASurSIM.Visible = True

			lblLabel(67).Visible = True
			txtNYHCRASurSIMDesc.Enabled = False
			txtNYHCRASurSIMDesc.Visible = True

			LoadNYHCRASurchargeSIMDesc()
		Else
			lblLabel(66).Visible = False
			txtNYHCRASurSIM.Enabled = False
			txtNYHCRASurSIM.Visible = False

			lblLabel(67).Visible = False
			txtNYHCRASurSIMDesc.Enabled = False
			txtNYHCRASurSIMDesc.Visible = False
		End If
	End Sub
	''' <summary>
	''' Looks up the description of the service item code typed in txtNYHCRASurSIM within the
	''' selected library, skipping rows marked deleted. The result is written into
	''' txtNYHCRASurSIMDesc through oParams(1). Any runtime error jumps to failed, and that cleanup
	''' also runs on success, releasing the transaction and clearing the parameter array.
	''' </summary>
	Private Sub LoadNYHCRASurchargeSIMDesc()
		Dim lResult As Short
		Dim sServiceItemLibId As String
		Dim oParams(1) As Object

		Dim oTrans As MITAREXTransType

		sServiceItemLibId = modPass.gcMisc.MMGetCurrentComboValue(cboServiceItemLib, 1, cboServiceItemLib.ListIndex)

		On Error GoTo failed

		oTrans = New MITAREXTransType

		With oTrans
			.Init()
			.Trans = "SELECT"
			.Table = "service_item_mstr"
			.Columns = "description"
			.Where = "WHERE service_item_lib_id = '" & Replace(sServiceItemLibId, "'", "''") _
					 & "' and service_item_id = '" & Replace(txtNYHCRASurSIM.Text, "'", "''") _
					 & "' AND delete_ind <> 'Y'"
		End With

		oParams(1) = txtNYHCRASurSIMDesc

		'MIXERR 01771
		lResult = modPass.gcMisc.Process(modPass.gcOdbc.DBTransSingle(oParams, oTrans, Nothing))
failed:
		oTrans = Nothing
		System.Array.Clear(oParams, 0, oParams.Length)
	End Sub
#End Region

#Region " Listing Menu "
	''' <summary>
	''' Shows a two-item popup in which a result of 1 checks every default report and 2 unchecks
	''' them all. The tab and form dirty flags are set after the popup whatever it returns,
	''' including results matching neither case.
	''' </summary>
	Private Sub ListingMenu()
		Dim rc As Short
		Dim oMenu As MITAREXPopupMenuList

		oMenu = New MITAREXPopupMenuList
		With oMenu
			.AddItem("&Select All", 0, True, True, False)
			.AddItem("D&eselect All", 0, True, True, False)
			rc = .PopupMenu(-1, Nothing)
		End With

		Select Case rc
			Case 1
				'### Practice Preference Modifications (Default Reports) #####################   TFS 8875
				mclstDefaultReports.CheckAll(True)
			Case 2
				'### Practice Preference Modifications (Default Reports) #####################   TFS 8875
				mclstDefaultReports.CheckAll(False)
		End Select
		SetTabDirty(True)
		mbDirty = True
		' Destroy releases the popup before the reference is dropped.
		oMenu.Destroy()
		oMenu = Nothing
	End Sub
#End Region

End Class
