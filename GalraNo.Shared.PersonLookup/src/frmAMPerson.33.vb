Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	' Set once InitializeDrarivan has run, so the imaging set-up runs once.
	Private drarivanLoaded As Boolean

	''------------------------------------------------------------------------------
	'' Function:Private sub MMOpenFamilyInfo
	'' Description:Opens Person/Family info for mouse click or the Alt+I.
	''------------------------------------------------------------------------------
	Private Sub MMOpenFamilyInfo()
		Dim SystemForms As GalraNo.Epm.Components.SystemForms.MITAREXSystemForms
		SystemForms = New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)
		With SystemForms
			.Mode = .mmModeOpen
			.KeyID = msHOHID
			.AltKeyID = msPersonID
			.Date1 = gcODBC.DBFormat(mclstFamilyInfo.TextMatrix(mclstFamilyInfo.ListIndex, 4), GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDate)
			.Date2 = gcODBC.DBFormat(mclstFamilyInfo.TextMatrix(mclstFamilyInfo.ListIndex, 5), GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDate)
			.DisplayForm = SystemForms.ModeFamilyInfo
			.PersonFamilyInfoId = gcODBC.DBFormat(mclstFamilyInfo.TextMatrix(mclstFamilyInfo.ListIndex, 6), GalraNo.Epm.Components.Odbc.TransTypeFormat.GUID)
			.DisableSlidingFee = False
			.Go()
			If .StatusFamilyInfo = CStr(3011) Then
				MMLoadFamilyInfoList()
			End If
			If .StatusSlidingFee = CStr(3011) Then
				MMLoadSlidingFeeList()
			End If
		End With
		SystemForms = Nothing
	End Sub

	'This routine sets the msEntPatientInd to the value of the chkEnterPriseChart checkbox (Y or N)
	Private Sub chkEnterpriseChart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnterpriseChart.Click
		If Not mbLoading Then
			mbDirty = True
		End If
		msEntPatientInd = IIf(chkEnterpriseChart.CheckState = System.Windows.Forms.CheckState.Checked, "Y", "N")
	End Sub

	Private Function CanSlideBeDeleted() As Boolean
		If mclstSlidingFees.ListCount > 0 Then
			Dim iReply As Integer

			With mcTrans
				.Init()
				.Trans = "SELECT"
				.Table = "sliding_fee_adjustment_log "
				.Columns = "distinct sliding_fee_id"
				.Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' AND person_id = '" & msPersonID & "'" & " AND sliding_fee_id = '" & mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 4) & "'"
			End With
			iReply = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))

			If mlNumRows < 1 Then
				Return True
			End If
		End If
	End Function

	Private Sub MMDeleteSlidingFeeVerification()
		If mclstSlidingFees.ListCount > 0 Then
			Dim iReply As Integer
			With mcTrans
				.Init()
				.Trans = "DELETE"
				.Table = "practice_person_sliding_fee "
				.Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' AND person_id = '" & msPersonID & "'" & " AND sliding_fee_id = '" & mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 4) & "' "
			End With

			iReply = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
			MMLoadSlidingFeeList()
			Exit Sub
		End If
	End Sub

	''------------------------------------------------------------------------------
	'' Function:Private sub PrefixSuffix
	'' Description:Determines if demographics should be shown in Normal Mode with
	''suffix and prefix enabled or with prefix and suffix going in left/right name
	''and middle name being wedged in between first and last name or not enabled as
	''well.
	''------------------------------------------------------------------------------
	Private Sub PrefixSuffix()
		Dim bPrefixSuffix As Boolean
		bPrefixSuffix = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.Person_PrefixSuffix, False)
		If bPrefixSuffix = True Then
			lblLabel(3).Size = New System.Drawing.Size(65, 13)
			txtPrev.Size = New System.Drawing.Size(70, 20)
			lblLabel(ngSearchLeftOffset).Size = New System.Drawing.Size(65, 13)
			txtNickname.Size = New System.Drawing.Size(65, 13)
			lblLabel(ngSearchLeftOffset).Location = New System.Drawing.Point(530, 11)
			txtNickname.Location = New System.Drawing.Point(530, 25)
			pnlDemo.Location = New System.Drawing.Point(604, 8)
			imgLookup.Visible = True
			Me.Width = Me.Width + imgLookup.Width - 5
			imgLookup.Left = lblLabel(ngSearchLeftOffset).Right + lblLabel(ngSearchLeftOffset).Width + 15
		Else
			lblPrefix.Visible = False
			cboPrefix.Visible = False
			lblLabel(0).Location = New System.Drawing.Point(8, 8)
			txtLast.Location = New System.Drawing.Point(8, 22)
			lblLabel(1).Location = New System.Drawing.Point(124, 8)
			txtFirst.Location = New System.Drawing.Point(124, 22)
			lblLabel(2).Location = New System.Drawing.Point(240, 8)
			txtMiddle.Location = New System.Drawing.Point(240, 22)
			lblSuffix.Visible = False
			cboSuffix.Visible = False
			lblLabel(3).Location = New System.Drawing.Point(331, 8)
			txtPrev.Location = New System.Drawing.Point(331, 22)
			lblLabel(ngSearchLeftOffset).Location = New System.Drawing.Point(422, 8)
			txtNickname.Location = New System.Drawing.Point(422, 22)
			pnlDemo.Location = New System.Drawing.Point(574, 8)
			imgLookup.Location = New System.Drawing.Point(629, 8)
		End If
	End Sub

	Private Function MMDefaultSlidingFeeVerification() As Boolean
		On Error GoTo l_Error
		Dim lRow As Integer
		Dim lReply As Integer
		Dim iReply As Integer
		If Len(msPersonID) = 36 And Len(msHOHID) = 36 Then
			'-------------------------------------------------------------------------------
			' Create and load a temporary array of available sliding fees. Use masSQLData.
			'-------------------------------------------------------------------------------
			With mcTrans
				.Init()
				.Trans = "SELECT"
				.Table = "practice_person_sliding_fee a "
				.Columns = "a.eff_date, a.exp_date, a.seq_nbr, a.sliding_fee_id, a.person_sliding_fee_sched_id"
				.Where = "WHERE a.practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & msHOHID & "' AND '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' BETWEEN a.eff_date AND a.exp_date "
				.Where = .Where & "AND NOT EXISTS (SELECT 1 FROM practice_person_sliding_fee b WHERE a.practice_id = b.practice_id and a.sliding_fee_id = b.sliding_fee_id and person_id = '" & msPersonID & "' AND a.eff_date = b.eff_date AND a.exp_date = b.exp_date) "
				.OrderBy = "ORDER BY a.seq_nbr"
			End With
			iReply = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
			If mlNumRows > 0 Then
				lReply = gcMisc.ShowMessageBox("The Head Of Household of this patient has active Sliding Fee Schedule(s) attached.  Would you like to default those schedule(s) to this patient?", vbQuestion + vbYesNo, "")
				If lReply = vbYes Then
					'----------------------------------------------------------------------
					' Add sliding fees that aren't tied to the current patient but the HOH
					'----------------------------------------------------------------------
					For lRow = 1 To mlNumRows
						With mcTrans
							.Init()
							.Trans = "INSERT"
							.Table = "practice_person_sliding_fee"
							.VarColumns = "practice_id, eff_date, exp_date, seq_nbr, sliding_fee_id, person_sliding_fee_sched_id, person_id"
							.Vars(1) = gcMisc.PracticeID
							.Vars(2) = masSQLData(1, lRow)
							.Vars(3) = masSQLData(2, lRow)
							.Vars(4) = masSQLData(3, lRow)
							.Vars(5) = masSQLData(4, lRow)
							.Vars(6) = gcODBC.CreateGUID
							.Vars(7) = msPersonID
							.Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.CurrentSign
						End With

						iReply = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans))
					Next lRow

					MMLoadSlidingFeeList()
					Return True

				Else
					Return False
				End If
			End If
		End If

		Exit Function
l_Error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "MMDefaultSlidingFeeVerification")
	End Function

	Private Function GetHOHID() As String
		Dim iNumCols As Integer
		Dim lNumRows As Long
		Dim asData(,) As String

		Dim iReply As Integer
		On Error GoTo l_Error

		GetHOHID = Nothing
		''Get the head of household name
		With mcTrans
			.Init()
			.Trans = "Select"
			.Columns = "head_of_household_id, first_name, middle_name, last_name"
			.Table = "patient pt, person per"
			.Where = "where pt.practice_id = '" & gcMisc.PracticeID & "' and pt.person_id = '" & msPersonID & "' and pt.head_of_household_id = per.person_id"
			.FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Demographic
		End With

		iReply = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asData, iNumCols, lNumRows))

		'' Get the head of household

		If lNumRows > 0 Then
			GetHOHID = Trim$(asData(1, 1))
			lblHOHName.Text = Trim$(asData(2, 1))
		Else
			GetHOHID = Nothing
			lblHOHName.Text = Nothing
		End If
		Exit Function
l_Error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetHOHID")
	End Function

	Private Function GetHOHName() As String
		Dim iNumCols As Integer
		Dim lNumRows As Long
		Dim asData(,) As String

		Dim iReply As Integer

		On Error GoTo l_Error
		GetHOHName = Nothing

		''Get the head of household name
		With mcTrans
			.Init()
			.Trans = "Select"
			.Columns = "first_name, middle_name, last_name"
			.Table = "person"
			.Where = "where person_id = '" & msHOHID & "' "
			.FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Demographic
		End With

		iReply = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asData, iNumCols, lNumRows))

		'' Get the head of household

		If lNumRows > 0 Then
			GetHOHName = Trim$(asData(1, 1))
		Else
			GetHOHName = Nothing
		End If
		Exit Function
l_Error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetHOHName")
	End Function

	''''''''Gets the name of a specified person
	''''''''
	Private Function GetName(ByVal sPersonID As String) As String
		Dim iNumCols As Integer
		Dim lNumRows As Long
		Dim asData(,) As String

		Dim iReply As Integer


		On Error GoTo l_Error
		GetName = Nothing

		With mcTrans
			.Init()
			.Trans = "Select"
			.Columns = "last_name, first_name, middle_name"
			.Table = "person"
			.Where = "where person_id = '" & sPersonID & "'"
		End With

		iReply = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, asData, iNumCols, lNumRows))

		If lNumRows > 0 Then
			GetName = Trim(asData(1, 1)) & ", " & Trim(asData(2, 1)) & " " & Trim(asData(3, 1))
		Else
			GetName = Nothing
		End If
		Exit Function
l_Error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetName")
	End Function

	Private Sub cmdContact_DragDropEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs) Handles cmdContact.DragDropEvent
		Dim Index As Short = cmdContact.GetIndex(eventSender)
		If miContactDragSrcIndex < 0 Then
			Exit Sub
		End If
		ReorderList(miContactDragSrcIndex, Index)

		miContactDragSrcIndex = -1
	End Sub

	Private Sub cmdContact_DragOverEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs) Handles cmdContact.DragOverEvent
		If eventArgs.Data.GetDataPresent(GetType(GalraNo.Epm.Components.UI.MITAREXFpBtn)) Then
			eventArgs.Effect = System.Windows.Forms.DragDropEffects.Copy
		Else
			eventArgs.Effect = System.Windows.Forms.DragDropEffects.None
			miContactDragSrcIndex = -1
		End If

	End Sub

	Private Sub cmdContact_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdContact.MouseDownEvent
		Dim Index As Short = cmdContact.GetIndex(eventSender)
		If eventArgs.Button <> System.Windows.Forms.MouseButtons.Left Then
			Exit Sub
		ElseIf Not gcSecurity.CheckOperation(GalraNo.Epm.Components.Security.PermPosOperation.Contacts_Modify) Then
			Exit Sub
		End If
		'-- Begin drag and drop

		miContactDragSrcIndex = Index

		DirectCast(eventSender, Control).DoDragDrop(eventSender, System.Windows.Forms.DragDropEffects.Copy)

		miContactIndex = Index
		mbDirty = True

	End Sub

	Public Sub InitializeDrarivan()

		If Not drarivanLoaded Then
			drarivanLoaded = True
			Try
				GalraNo.[Shared].ImGear.License.InitilazeImageGearLicense()

				If ImageGear.Core.ImGearColorProfileSettings.GetActivationMode() = ImageGear.Core.ImGearColorProfileActivationMode.Manual Then
					ImageGear.Core.ImGearColorProfileSettings.InitializeAndEnableProfiles()
				End If
				ImageGear.Core.ImGearColorBookSettings.InitializeColorBooks()
				ImageGear.Formats.ImGearCommonFormats.Initialize()
			Catch imgEx As ImageGear.Core.ImGearException
				If imgEx.ErrorCode <> ImageGear.Core.ImGearErrorCodes.IMG_ERR_LICENSE_EXPIRED Then 'AR 15042
					gcMisc.MMErrorMsg(imgEx, "NGAMPerson", "InitializeDrarivan")
				End If
			Catch ex As Exception
				gcMisc.MMErrorMsg(ex, "NGAMPerson", "InitializeDrarivan")
			End Try
		End If
	End Sub

	' This method resets the background and other properties which were set in the demo. 
	Private Sub ResetPatientPictureBackground()
		If igPic.Display Is Nothing Then
			igPic.Display = New ImageGear.Display.ImGearPageDisplay()
		End If

		If Not igPic.Page Is Nothing Then
			igPic.BackColor = System.Drawing.SystemColors.Control

			' restore dialog box color to default
			igPic.Display.Background.Color.Red = SystemColors.Control.R
			igPic.Display.Background.Color.Green = SystemColors.Control.G
			igPic.Display.Background.Color.Blue = SystemColors.Control.B
			igPic.Display.Layout.FitMode = ImageGear.Display.ImGearFitModes.ACTUAL_SIZE
			igPic.Display.Layout.Alignment.Vertical = ImageGear.Display.ImGearAlignmentVModes.TOP
			igPic.Display.Layout.Alignment.Horizontal = ImageGear.Display.ImGearAlignmentHModes.LEFT
		End If
		igPic.Visible = Not igPic.Page Is Nothing 'Added for resolving issue 18965- violation error.
		igPic.Update()
	End Sub

	Private Sub igPicPanel_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles igPicPanel.DoubleClick
		igPic_DoubleClick(sender, e)
	End Sub

	Private Sub igPicPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles igPicPanel.MouseUp
		igPic_MouseUp(sender, e)
	End Sub

	''------------------------------------------------------------------------------
	' Function:Private sub DisplayPercentPov
	' Description:Displays the percent of poverty if the Person_DisplayPercentPov
	'pref is on, otherwise the percent of poverty labels and boxes are hidden
	''------------------------------------------------------------------------------
	Private Sub DisplayPercentPov()
		Dim bDisplayPercentPov As Boolean
		Dim sPercentOfPov As String
		Dim sPovCat As String
		sPercentOfPov = ""
		sPovCat = ""

		bDisplayPercentPov = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.Person_DisplayPercentPov, False)

		If bDisplayPercentPov = True Then
			GetPercentOfPoverty(msHOHID, sPercentOfPov, sPovCat)
			lblPercentPov.Text = sPercentOfPov
			lblPovertyCat.Text = sPovCat
			lblPercentPovDesc.Visible = True
			lblPercentPov.Visible = True
			lblPovertyCatDesc.Visible = True
			lblPovertyCat.Visible = True
			lstFamilyInfo.Width = 396
		Else
			lblPercentPovDesc.Visible = False
			lblPercentPov.Visible = False
			lblPovertyCatDesc.Visible = False
			lblPovertyCat.Visible = False
		End If

		Me.Refresh()
	End Sub

	Public Sub GetPercentOfPoverty(ByVal asPersonID As String, ByRef asPercentOfPov As String, ByRef asPovCat As String)
		Dim iNumCols As Short
		Dim lRows As Integer
		Dim iReply As Integer
		Dim sSql As String
		Dim masData As String(,)
		Dim cRecord As GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim sCurrentDate As String
		sSql = String.Empty

		On Error GoTo l_Error
		cRecord = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		sCurrentDate = gcODBC.DBGetDateTime("YYYYMMDD")
		sSql = "SELECT ppd.patient_pov_data, "
		sSql = sSql & "ISNULL((SELECT ppdc1.patient_pov_cat "
		sSql = sSql & "                              FROM practice_person_family_info afi1, "
		sSql = sSql & "                                   patient_poverty_detail ppd1, "
		sSql = sSql & "                                   patient_poverty_det_cat ppdc1, "
		sSql = sSql & "                                   patient p1 "
		sSql = sSql & "                              WHERE afi1.practice_id = afi.practice_id AND p1.person_id = p.person_id AND p1.practice_id = afi.practice_id AND "
		sSql = sSql & "                                    afi1.person_id = p1.head_of_household_id AND '" & sCurrentDate & "' BETWEEN afi1.eff_date AND afi1.exp_date AND "
		sSql = sSql & "                                    ppd1.patient_pov_row = (afi1.family_size_nbr + 2) AND "
		sSql = sSql & "                                    ppdc1.patient_pov_col = ppd1.patient_pov_col AND "
		sSql = sSql & "                                    ((afi1.family_annual_income <= ppd1.patient_pov_data AND ppd1.patient_pov_col = 1) OR "
		sSql = sSql & "                                    ((afi1.family_annual_income <= ppd1.patient_pov_data ) AND ppd1.patient_pov_col != 1 AND ppd1.patient_pov_col = (SELECT MIN(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd1.patient_pov_row and patient_poverty_detail.patient_pov_data >= afi1.family_annual_income)) OR "
		sSql = sSql & "                                    ((afi1.family_annual_income >= ppd1.patient_pov_data ) AND ppd1.patient_pov_col = (SELECT MAX(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd1.patient_pov_row   )))), ''), "
		sSql = sSql & " isnull(family_annual_income, 0) "
		sSql = sSql & "FROM practice_person_family_info afi, "
		sSql = sSql & "patient_poverty_detail ppd left outer join patient_poverty_det_cat ppdc ON (ppd.patient_pov_col) = ppdc.patient_pov_col,"
		sSql = sSql & "patient p "
		sSql = sSql & "WHERE afi.practice_id = '" & gcMisc.PracticeID & "' AND " & "p.person_id = '" & asPersonID & "' AND "
		sSql = sSql & "afi.person_id = p.head_of_household_id AND '" & sCurrentDate & "' BETWEEN afi.eff_date AND afi.exp_date AND "
		sSql = sSql & "ppd.patient_pov_col = 1 And ppd.patient_pov_row = (afi.family_size_nbr + 2) "
		With cRecord
			.Init()
			.GenSQL = 2
			.Sql = sSql
		End With

		iReply = gcMisc.Process(gcODBC.DBLoadArray(cRecord, masData, iNumCols, lRows))
		If lRows > 0 Then
			If CInt(masData(1, 1)) = 0 Then
				asPercentOfPov = "0%"
			ElseIf Fix((CLng(masData(3, 1)) / CInt(masData(1, 1))) * 100) <= 100 Then
				asPercentOfPov = "100%"
			Else
				asPercentOfPov = CStr(Decimal.Floor(CDec((CLng(masData(3, 1)) / CInt(masData(1, 1))) * 100))) & "%"
			End If
			asPovCat = masData(2, 1)
		End If
Cleanup:

		masData = Nothing
		cRecord = Nothing
		Exit Sub

l_Error:
		gcMisc.MMErrorMsg(Err, "modSupport", "GetPercentOfPoverty")
		GoTo Cleanup
	End Sub

	Private Sub cmdHOH_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHOH.ClickEvent
		MenuHOH(Nothing)
		mbDirty = True
		mbUDSDirty = True
	End Sub

	Private Sub cboCommCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCommCode.Change
		cboCommCode_ClickEvent(cboRace, New System.EventArgs())
	End Sub

	Private Sub cboCommCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCommCode.ClickEvent
		gcEventsSettings.UseObject(cboCommCode, GalraNo.Epm.Components.EventSettings.EventAction.ChangeDataStatus)
		mbDirty = True
	End Sub

	Private Sub cboCommCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCommCode.CloseUp
		cboCommCode_ClickEvent(cboCommCode, New System.EventArgs())
	End Sub

End Class
