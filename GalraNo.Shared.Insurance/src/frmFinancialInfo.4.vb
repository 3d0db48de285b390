' Loads, displays and saves one payer financial-benefit record for a person on the insurance
' financial-info form, with SQL dispatching on the requested mode. The load mode fills the
' insured's labels, then either copies them to the patient labels or reads the patient-to-insured
' relationship. It then sets up the sprInfo grid and, for an opened record, fills the grid from
' person_payer_fin_info. The insert and update modes read the grid back, row by row, into
' parameters for a stored procedure run through DBExecManyTS. The three modes share mcTrans,
' moTrans, macTransTS and the ID fields msFinancialInfoID, msPersonID, msPayerID, msPersonPayerID
' and msPatientPersonID.
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmFinancialInfo
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "SQL"
	''' <summary>
	''' Each call runs exactly one mode. In every mode it builds a fresh mcTrans and releases
	''' mcTrans and moTrans before returning. Grid column 2 holds the values. Rows 1 to 16 hold, in
	''' order: spoke-with, verify date, lifetime apply, lifetime limit, lifetime met, annual apply,
	''' annual limit, annual met, deductible, deductible met, percent of coverage, out-of-pocket
	''' apply, out-of-pocket max, out-of-pocket met, percent after out-of-pocket, and direct pay.
	''' </summary>
	Private Sub SQL(ByRef eMode As SQLCallTypes)
		'******************************************************************************************************************
		Dim laActivityRows(,) As String
		' Filled by DBLoadArray and indexed (column, row). Row 1 is the only record read, and
		' columns 1 to 16 line up with grid rows 1 to 16, while 17 is notes and 18 is the
		' encounter ID.
		Dim laActivityData(,) As String
		Dim leError As ZENREROInsurance.InsuranceErrorCodes
		' The row count from DBLoadArray. Zero leaves the grid with the defaults set earlier in
		' the load branch.
		Dim llRowActivityCt As Int32
		Dim liActivityRowCt As Short
		Dim llRowCt As Int32
		Dim lsConjWhere As String
		Dim lsTemp As String
		Dim lsCode As String
		'******************************************************************************************************************
		lsConjWhere = System.String.Empty
		laActivityData = Nothing
		laActivityRows = Nothing
		lsTemp = System.String.Empty
		lsCode = System.String.Empty
		mcTrans = New Epm.Components.Odbc.MITAREXTransType
		Select Case eMode
			Case SQLCallTypes.ngSQLLoadInfo
				' moTrans is a shared slot array that DBTransSingle fills by position, so it is
				' cleared before reuse to stop labels from an earlier query being written again.
				System.Array.Clear(moTrans, 0, moTrans.Length)
				With mcTrans
					.Init()
					.Trans = "select"
					' desired ODBC table(s)
					.Table = "person per inner join person_payer pp on per.person_id = pp.person_id and  per.person_id = '" & Replace(msPersonID, "'", "''") & "'and  pp.payer_id = '" & Replace(msPayerID, "'", "''") & "' and pp.person_payer_id ='" & Replace(msPersonPayerID, "'", "''") & "'"
					' Twelve columns feed ten label slots, so how the columns pair with the slots
					' depends on how DBTransSingle applies the FormatCol settings. Keep Columns,
					' FormatCol and moTrans in step when changing any of them.
					.Columns = "first_name,middle_name,last_name,ssn,sex,date_of_birth,primarycare_prov_name,policy_nbr,group_name, group_nbr,payer_name,contact_phone"
					.VarColumns = "ssn"
					' The Claims source uses the full-name and date formats for positions 1 and 2,
					' and every other source uses the separate first-name and last-name formats.
					If modInsurance.geSource = Epm.Components.Misc.SourceApplication.Claims Then
						.FormatCol(1) = Epm.Components.Odbc.TransTypeFormat.mmFormatFullName
						.FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.mmFormatDate
					Else
						.FormatCol(1) = Epm.Components.Odbc.TransTypeFormat.ngFName
						.FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.ngLName
					End If
					.FormatCol(4) = Epm.Components.Odbc.TransTypeFormat.ngDate
					.FormatCol(10) = Epm.Components.Odbc.TransTypeFormat.mmFormatPhone
					' assign colums to objects
					moTrans(1) = lblInsuredVal
					moTrans(2) = lblInsuredSSNVal
					moTrans(3) = lblInsuredSexVal
					moTrans(4) = lblInsuredDOBVal
					moTrans(5) = lblPCPVal
					moTrans(6) = lblInsuredHICVal
					moTrans(7) = lblInsuredGrpNameVal
					moTrans(8) = lblInsuredGroupNoVal
					moTrans(9) = lblPayerVal
					moTrans(10) = lblContactPhoneVal
				End With

				' Runs the single-row select and writes the formatted values into the labels in
				' moTrans. The status text it returns is stored in lsTemp.
				lsTemp = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

				System.Array.Clear(moTrans, 0, moTrans.Length)

				' When the patient is the insured person, the patient labels are copied from the
				' insured labels and the relationship is set to "Self", so the relationship query
				' is skipped.
				If msPatientPersonID = msPersonID Then

					'The Insureds should just be copies of the patients data
					lblNameVal.Text = lblInsuredVal.Text
					lblSSNoVal.Text = lblInsuredSSNVal.Text
					lblSexVal.Text = lblInsuredSexVal.Text
					lblDOBVal.Text = lblInsuredDOBVal.Text
					lblRelVal.Text = "Self"
				Else
					With mcTrans
						.Init()
						.Trans = "select"
						' Looks up the relationship row from the insured (pr.person_id) to the
						' patient (related_person_id), takes its description from code_tables
						' entries of type 'relation', and joins the patient's person row.
						.Table = "code_tables ct inner join  person_relationship  pr    on ct.code = pr.relation_code and pr.person_id = '" & Replace(msPersonID, "'", "''") & "' and pr.related_person_id  =  '" & Replace(msPatientPersonID, "'", "''") & "' and ct.code_type = 'relation' inner join person per on per.person_id = pr.related_person_id "
						.Columns = "per.first_name,per.middle_name,per.last_name,per.ssn,per.sex,per.date_of_birth,ct.description "
						.VarColumns = "ssn"
						.Where = " "

						If modInsurance.geSource = Epm.Components.Misc.SourceApplication.Claims Then
							.FormatCol(1) = Epm.Components.Odbc.TransTypeFormat.mmFormatFullName
							.FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.mmFormatDate
						Else
							.FormatCol(1) = Epm.Components.Odbc.TransTypeFormat.ngFName
							.FormatCol(2) = Epm.Components.Odbc.TransTypeFormat.ngLName
						End If

						.FormatCol(4) = Epm.Components.Odbc.TransTypeFormat.ngDate

						' assign colums to objects
						moTrans(1) = lblNameVal
						moTrans(2) = lblSSNoVal
						moTrans(3) = lblSexVal
						moTrans(4) = lblDOBVal
						moTrans(5) = lblRelVal
					End With
					' Fills the five patient labels. The relationship description lands in
					' lblRelVal.
					lsTemp = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
					System.Array.Clear(moTrans, 0, moTrans.Length)
				End If

				'Changing title of window to include patients name
				Me.Text = Me.Text & lblNameVal.Text

				With sprInfo
					.Col = 2 'COLUMN TWO IS THE COL CONTAINING THE VALUES
					.Row = 16
					.CellType = 8 '8 makes combobox
					' Chr(9) separates the combo items, so each of rows 16, 3, 6 and 12 offers
					' exactly "Yes" and "No". Converting the loaded Y/N values to these words
					' below keeps the stored values matching the list items.
					.TypeComboBoxList = "Yes" & Chr(9) & "No"
					.TypeHAlign = 1 'ALIGN CENTER
				End With

				With sprInfo
					.Col = 2 'COLUMN TWO IS THE COL CONTAINING THE VALUES
					.Row = 3 '3 row holds the lifetime benefit limit apply field
					.CellType = 8 '8 makes combobox
					.TypeComboBoxList = "Yes" & Chr(9) & "No"
					.TypeHAlign = 1 'ALIGN CENTER
				End With

				With sprInfo
					.Col = 2 'COLUMN TWO IS THE COL CONTAINING THE VALUES
					.Row = 6 '6 row holds the annual benefit limit apply field
					.CellType = 8 '8 makes combobox
					.TypeComboBoxList = "Yes" & Chr(9) & "No"
					.TypeHAlign = 1 'ALIGN CENTER
				End With

				With sprInfo
					.Col = 2 'COLUMN TWO IS THE COL CONTAINING THE VALUES
					.Row = 12 '12 row holds the annual maximum apply field
					.CellType = 8 '8 makes combobox
					.TypeComboBoxList = "Yes" & Chr(9) & "No"
					.TypeHAlign = 1 'ALIGN CENTER
				End With

				'Default verification date to the system date
				With sprInfo
					.Col = 2
					.Row = 2
					.CellType = 0
					.EditModeReplace = True
					.TypeDateCentury = True
					.TypeHAlign = 1
					.TypeSpin = False
					.TypeDateFormat = Epm.Components.UI.MITAREXSpread.TypeDateFormatConstants.SS_CELL_TYPE_DATE_FORMAT_LONG_DATE  'Hard coded to component 13
					' Limits date entry to the years 1900 through 2100.
					.TypeDateMin = "01/01/1900"
					.TypeDateMax = "12/31/2100"
					' Seeds row 2 with the database server's date in mm/dd/yyyy form. For an
					' opened record, the load further down overwrites it.
					.SetText(2, 2, VB6.Format(mcODBC.DBGetDateTime("mm/dd/yyyy"), "", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
					.BlockMode = False
				End With

				With sprInfo
					For llRowCt = 3 To sprInfo.MaxRows - 1
						' Rows 11 and 15 are the two percentage rows and get cell type 14. Every
						' other row from 3 to MaxRows - 1 is capped at 15 characters of input.
						If llRowCt = 11 Or llRowCt = 15 Then
							.Col = 2
							.Row = llRowCt
							.CellType = 14
							.TypeHAlign = 1
						Else
							.Col = 2
							.Row = llRowCt
							.TypeMaxEditLen = 15
							.TypeHAlign = 1
						End If
					Next llRowCt
				End With

				' In new mode the who/when button is both disabled and hidden, and in every other
				' mode it is shown and enabled.
				If meMode = InsListMode.ngModeNew Then ' if adding then disable who/when cmd button
					cmdWhoWhen.Enabled = False
					cmdWhoWhen.Visible = False
				Else
					cmdWhoWhen.Enabled = True
					cmdWhoWhen.Visible = True
				End If

				Select Case meMode
					Case InsListMode.ngModeNew
						'Adding new record
						msFinancialInfoID = mcODBC.CreateGUID() 'Generating new ID number
						LoadEncFields(msEncounterID, Nothing)

					Case InsListMode.ngModeOpen
						' Comparing a String to Nothing in VB is also true for an empty string, so
						' a blank or unset ID skips the record load and leaves the grid at its
						' defaults.
						If msFinancialInfoID = Nothing Then
						Else
							'Next block of code is all for the activity feature
							With mcTrans
								mcTrans.Init()

								.Trans = "SELECT"

								' desired ODBC table(s)
								.Table = "person_payer_fin_info"

								' Each column is wrapped in isnull, and the numeric ones are cast
								' to varchar, so every cell of laActivityData arrives as a string.
								' Null values become empty strings.
								.Columns = "isnull(Spoke_with,'') , " & _
									" isnull(verify_date,'') , " & _
									"isnull(lifetime_benefit_limit_apply,'') , " & _
									"isnull(cast(lifetime_benefit_limit as varchar),'') , " & _
									" isnull(cast(lifetime_benefit_limit_met as varchar),'') , " & _
									" isnull(annual_benefit_limit_apply,'') , " & _
									" isnull(cast(annual_benefit_limit as varchar),'')  , " & _
									" isnull(cast(annual_benefit_limit_met as varchar),'') , " & _
									" isnull(cast(deductible_amt as varchar),'')   , " & _
									"isnull(cast(deductible_amt_met as varchar),'') , " & _
									" isnull(cast(percent_of_coverage as varchar),'') , " & _
									" isnull(annual_out_of_pocket_max_apply,'')  , " & _
									" isnull(cast(annual_out_of_pocket_max as varchar),'') , " & _
									" isnull(cast(annual_out_of_pocket_met as varchar),'')  , " & _
									" isnull(cast(per_of_cov_aft_out_of_poc as varchar),'')  , " & _
									" isnull(direct_pay,'')  , " & _
									" isnull(Notes,'')  , " & _
									" isnull(cast(enc_id as varchar(36)),'') "

								' The financial info ID is quoted in the same way as the IDs in
								' the load queries.
								.Where = "WHERE financial_info_id = '" & Replace(msFinancialInfoID, "'", "''") & "'"
								.FormatCol(17) = Epm.Components.Odbc.TransTypeFormat.mmFormatLongText

							End With

							lsTemp = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, laActivityData, liActivityRowCt, llRowActivityCt, Nothing))
							If llRowActivityCt > 0 Then
								If laActivityData(16, 1) = "Y" Then
									laActivityData(16, 1) = "Yes"
								ElseIf laActivityData(16, 1) = "N" Then
									laActivityData(16, 1) = "No"
								End If

								' A lifetime apply flag of "N" locks rows 4 and 5 and paints them
								' in the form's background colour. "Y" leaves them editable.
								If laActivityData(3, 1) = "Y" Then
									laActivityData(3, 1) = "Yes"
								ElseIf laActivityData(3, 1) = "N" Then
									laActivityData(3, 1) = "No"
									With sprInfo
										.Col = 2
										.Row = 4
										.Lock = True
										.BackColor = Me.BackColor
										.Col = 2
										.Row = 5
										.Lock = True
										.BackColor = Me.BackColor
									End With
								End If

								' An annual apply flag of "N" locks rows 7 and 8 in the same way.
								If laActivityData(6, 1) = "Y" Then
									laActivityData(6, 1) = "Yes"
								ElseIf laActivityData(6, 1) = "N" Then
									laActivityData(6, 1) = "No"
									With sprInfo
										.Col = 2
										.Row = 7
										.Lock = True
										.BackColor = Me.BackColor
										.Col = 2
										.Row = 8
										.Lock = True
										.BackColor = Me.BackColor
									End With
								End If

								' An out-of-pocket apply flag of "N" locks rows 13, 14 and 15,
								' which includes the percent-after-out-of-pocket row.
								If laActivityData(12, 1) = "Y" Then
									laActivityData(12, 1) = "Yes"
								ElseIf laActivityData(12, 1) = "N" Then
									laActivityData(12, 1) = "No"
									With sprInfo
										.Col = 2
										.Row = 13
										.Lock = True
										.BackColor = Me.BackColor
										.Col = 2
										.Row = 14
										.Lock = True
										.BackColor = Me.BackColor
										.Col = 2
										.Row = 15
										.Lock = True
										.BackColor = Me.BackColor
									End With
								End If


								With sprInfo
									.SetText(2, 1, laActivityData(1, 1)) 'Spoke with field
									.Col = 2
									.Row = 1
									.TypeHAlign = 1

									'Having a problem with a cell with a date format existing
									'I tried to explicitly set its format, which failed also

									.SetText(2, 2, VB6.Format(VB6.Format(laActivityData(2, 1), "0000/00/00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "mm/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

									.SetText(2, 3, laActivityData(3, 1)) 'Lifetime benefit limit apply field
									' A zero amount is shown blank only when its apply flag is
									' "No". A zero under "Yes" is still shown as money.
									If CDbl(laActivityData(4, 1)) = 0 AndAlso laActivityData(3, 1) = "No" Then
										.SetText(2, 4, "")
									Else
										.SetText(2, 4, mcODBC.DBFormat(laActivityData(4, 1), TransTypeFormat.mmFormatMoney, True))
									End If
									If CDbl(laActivityData(5, 1)) = 0 AndAlso laActivityData(3, 1) = "No" Then
										.SetText(2, 5, "")
									Else
										.SetText(2, 5, mcODBC.DBFormat(laActivityData(5, 1), TransTypeFormat.mmFormatMoney, True))
									End If
									.SetText(2, 6, laActivityData(6, 1)) 'Annual benefit limit apply
									If CDbl(laActivityData(7, 1)) = 0 AndAlso laActivityData(6, 1) = "No" Then
										.SetText(2, 7, "")
									Else
										.SetText(2, 7, mcODBC.DBFormat(laActivityData(7, 1), TransTypeFormat.mmFormatMoney, True))
									End If
									If CDbl(laActivityData(8, 1)) = 0 AndAlso laActivityData(6, 1) = "No" Then
										.SetText(2, 8, "")
									Else
										.SetText(2, 8, mcODBC.DBFormat(laActivityData(8, 1), TransTypeFormat.mmFormatMoney, True))
									End If
									.SetText(2, 9, mcODBC.DBFormat(laActivityData(9, 1), TransTypeFormat.mmFormatMoney, True))
									.SetText(2, 10, mcODBC.DBFormat(laActivityData(10, 1), TransTypeFormat.mmFormatMoney, True))
									' A zero percentage is shown blank whatever the flag.
									' Otherwise the "###.00" mask adds two decimals and a "%" is
									' appended, so "80" displays as "80.00%".
									If CDbl(laActivityData(11, 1)) = 0 Then
										.SetText(2, 11, "")
									Else
										.SetText(2, 11, VB6.Format(laActivityData(11, 1), "###.00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & "%")
									End If
									.SetText(2, 12, laActivityData(12, 1)) 'Annual maximum limit apply
									If CDbl(laActivityData(13, 1)) = 0 AndAlso laActivityData(12, 1) = "No" Then
										.SetText(2, 13, "")
									Else
										.SetText(2, 13, mcODBC.DBFormat(laActivityData(13, 1), TransTypeFormat.mmFormatMoney, True))
									End If
									If CDbl(laActivityData(14, 1)) = 0 AndAlso laActivityData(12, 1) = "No" Then
										.SetText(2, 14, "")
									Else
										.SetText(2, 14, mcODBC.DBFormat(laActivityData(14, 1), TransTypeFormat.mmFormatMoney, True))
									End If
									If CDbl(laActivityData(15, 1)) = 0 Then
										.SetText(2, 15, "")
									Else
										.SetText(2, 15, VB6.Format(laActivityData(15, 1), "###.00", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & "%")
									End If
									.SetText(2, 16, laActivityData(16, 1))
								End With

								'notes
								txtNotes.Text = laActivityData(17, 1)

								'enc id
								LoadEncFields(laActivityData(18, 1), CStr(2))
							End If
						End If
				End Select
			Case SQLCallTypes.ngSQLInsertBenefitInfo

				' A fresh GUID is created for every insert, so each insert call adds a new record
				' rather than reusing an earlier ID.
				msFinancialInfoID = mcODBC.CreateGUID() 'Generating new ID number

				' macTransTS is rebuilt with one entry at index 1, which DBExecManyTS executes
				' below.
				ReDim macTransTS(1)
				macTransTS(1) = New Epm.Components.Odbc.MITAREXTransTSType
				macTransTS(1).Init()
				With macTransTS(1).Procedure

					.ProcedureName = "ng_add_per_pay_fin_info" ' Name of procedure

					' Add parameters to procedure in order - order important
					.AddParmVar("pi_created_by", mcMisc.User, TransTypeFormat.ngLName)
					.AddParmVar("pi_person_id", msPatientPersonID, TransTypeFormat.mmFormatText)
					.AddParmVar("pi_payer_id", msPayerID, TransTypeFormat.mmFormatText)
					.AddParmVar("pi_person_payer_id", msPersonPayerID, TransTypeFormat.mmFormatText)
					.AddParmVar("pi_financial_info_id", msFinancialInfoID, TransTypeFormat.mmFormatText)

					' lsTemp is reused for every cell. Each GetText overwrites it before its value
					' is passed on.
					sprInfo.GetText(2, 1, lsTemp)
					.AddParmVar("pi_spoke_with", lsTemp, TransTypeFormat.mmFormatText)

					sprInfo.GetText(2, 2, lsTemp)

					' The verify date is routed through txtVerifyDate so it can be passed as an
					' object with the ngDate format.
					txtVerifyDate.Text = lsTemp
					.AddParmObject("pi_verify_date", txtVerifyDate, TransTypeFormat.ngDate)

					sprInfo.GetText(2, 4, lsTemp)
					' When the lifetime limit is blank the parameter is left out of the insert.
					' The update branch sends "0.00" instead.
					If lsTemp = System.String.Empty Then
						'Do nothing
					Else
						.AddParmVar("pi_lifetime_benefit_limit", lsTemp, TransTypeFormat.mmFormatMoney)
					End If

					sprInfo.GetText(2, 5, lsTemp)
					If lsTemp = System.String.Empty Then
						' Blank money cells are sent as "0.00" so each of these parameters always
						' carries a value.
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_lifetime_benefit_limit_met", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 7, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_annual_benefit_limit", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 8, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_annual_benefit_limit_met", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 9, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_deductible_amt", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 10, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_deductible_amt_met", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 11, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
						.AddParmVar("pi_percent_of_coverage", lsTemp, TransTypeFormat.mmFormatInt)
					Else
						' Drops the final character, which is the "%" the load adds, so "80.00%"
						' is sent as "80.00".
						.AddParmVar("pi_percent_of_coverage", lsTemp.Remove(Len(lsTemp) - 1), TransTypeFormat.mmFormatInt)
					End If

					sprInfo.GetText(2, 13, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_annual_out_of_pocket_max", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 14, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
					End If
					.AddParmVar("pi_annual_out_of_pocket_met", lsTemp, TransTypeFormat.mmFormatMoney)

					sprInfo.GetText(2, 15, lsTemp)
					If lsTemp = System.String.Empty Then
						lsTemp = "0.00"
						.AddParmVar("pi_per_of_cov_aft_out_of_poc", lsTemp, TransTypeFormat.mmFormatInt)
					Else
						.AddParmVar("pi_per_of_cov_aft_out_of_poc", lsTemp.Remove(Len(lsTemp) - 1), TransTypeFormat.mmFormatInt)
					End If

					sprInfo.GetText(2, 16, lsTemp)
					' The Yes/No combo text is passed with the YesNo format.
					.AddParmVar("pi_direct_pay", lsTemp, TransTypeFormat.mmFormatYesNo)

					.AddParmVar("pi_notes", txtNotes, TransTypeFormat.mmFormatText)

					sprInfo.GetText(2, 3, lsTemp)
					' The three apply flags are added after the notes, as the procedure's
					' parameter order requires.
					.AddParmVar("pi_lifetime_benefit_limit_apply", lsTemp, TransTypeFormat.mmFormatYesNo)

					sprInfo.GetText(2, 6, lsTemp)
					.AddParmVar("pi_annual_benefit_limit_apply", lsTemp, TransTypeFormat.mmFormatYesNo)

					sprInfo.GetText(2, 12, lsTemp)
					.AddParmVar("pi_annual_out_of_pocket_max_apply", lsTemp, TransTypeFormat.mmFormatYesNo)

					' The encounter ID is sent only when the encounter number box shows text.
					If txtEncounterNbr.Text = System.String.Empty Then
						'Do nothing
					Else
						.AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.mmFormatText)
					End If

					' The insert always sends pi_new_benefit as "Y", while the update sends it
					' only together with an encounter ID.
					.AddParmVar("pi_new_benefit", "Y", TransTypeFormat.mmFormatText)

					' Runs the procedure and stores the error code that ProcessInsuranceError
					' returns in leError.
					leError = modInsurance.ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(macTransTS, False, False))

				End With
			Case SQLCallTypes.ngSQLUpdateBenefitInfo
				' Like the load, this treats an empty ID as Nothing, so the update procedure runs
				' only for a record that already has an ID.
				If msFinancialInfoID = Nothing Then

				Else
					'Next block of code is all for the activity feature
					ReDim macTransTS(1)
					macTransTS(1) = New Epm.Components.Odbc.MITAREXTransTSType
					macTransTS(1).Init()
					With macTransTS(1).Procedure

						ReDim macTransTS(1)
						macTransTS(1) = New Epm.Components.Odbc.MITAREXTransTSType
						macTransTS(1).Init()
						With macTransTS(1).Procedure

							.ProcedureName = "ng_update_per_pay_fin_info" ' Name of procedure

							' Add parameters to procedure in order - order important
							.AddParmVar("pi_modified_by", mcMisc.User, TransTypeFormat.ngLName)
							.AddParmVar("pi_person_id", msPatientPersonID, TransTypeFormat.mmFormatText)
							.AddParmVar("pi_payer_id", msPayerID, TransTypeFormat.mmFormatText)
							.AddParmVar("pi_person_payer_id", msPersonPayerID, TransTypeFormat.mmFormatText)
							.AddParmVar("pi_financial_info_id", msFinancialInfoID, TransTypeFormat.mmFormatText)

							sprInfo.GetText(2, 1, lsTemp)
							.AddParmVar("pi_spoke_with", lsTemp, TransTypeFormat.mmFormatText)

							sprInfo.GetText(2, 2, lsTemp)

							txtVerifyDate.Text = lsTemp
							.AddParmObject("pi_verify_date", txtVerifyDate, TransTypeFormat.ngDate)

							sprInfo.GetText(2, 4, lsTemp)
							If lsTemp = System.String.Empty Then
								' Unlike the insert, a blank lifetime limit is sent as "0.00".
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_lifetime_benefit_limit", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 5, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_lifetime_benefit_limit_met", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 7, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_annual_benefit_limit", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 8, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_annual_benefit_limit_met", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 9, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_deductible_amt", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 10, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_deductible_amt_met", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 11, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
								' With a blank cell, lsTemp becomes "0.00" and the final character
								' is dropped, so "0.0" is sent. A filled cell such as "50.00%" is
								' sent as "50.00".
								.AddParmVar("pi_percent_of_coverage", lsTemp.Remove(Len(lsTemp) - 1), TransTypeFormat.mmFormatInt)
							Else
								.AddParmVar("pi_percent_of_coverage", lsTemp.Remove(Len(lsTemp) - 1), TransTypeFormat.mmFormatInt)
							End If

							sprInfo.GetText(2, 13, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_annual_out_of_pocket_max", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 14, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
							End If
							.AddParmVar("pi_annual_out_of_pocket_met", lsTemp, TransTypeFormat.mmFormatMoney)

							sprInfo.GetText(2, 15, lsTemp)
							If lsTemp = System.String.Empty Then
								lsTemp = "0.00"
								.AddParmVar("pi_per_of_cov_aft_out_of_poc", lsTemp.Remove(Len(lsTemp) - 1), TransTypeFormat.mmFormatInt)
							Else
								.AddParmVar("pi_per_of_cov_aft_out_of_poc", lsTemp.Remove(Len(lsTemp) - 1), TransTypeFormat.mmFormatInt)
							End If

							sprInfo.GetText(2, 16, lsTemp)
							.AddParmVar("pi_direct_pay", lsTemp, TransTypeFormat.mmFormatYesNo)

							.AddParmVar("pi_notes", txtNotes, TransTypeFormat.mmFormatText)

							sprInfo.GetText(2, 3, lsTemp)
							.AddParmVar("pi_lifetime_benefit_limit_apply", lsTemp, TransTypeFormat.mmFormatYesNo)

							sprInfo.GetText(2, 6, lsTemp)
							.AddParmVar("pi_annual_benefit_limit_apply", lsTemp, TransTypeFormat.mmFormatYesNo)

							sprInfo.GetText(2, 12, lsTemp)
							.AddParmVar("pi_annual_out_of_pocket_max_apply", lsTemp, TransTypeFormat.mmFormatYesNo)

							If txtEncounterNbr.Text = System.String.Empty Then
								'Do nothing
							Else
								.AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.mmFormatText)
								' The update sends pi_new_benefit only when an encounter ID is
								' sent as well.
								.AddParmVar("pi_new_benefit", "Y", TransTypeFormat.mmFormatText)
							End If


							' Runs the update procedure, with its result mapped into leError as in
							' the insert.
							leError = modInsurance.ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(macTransTS, False, False))

						End With
					End With
				End If
		End Select

		' Runs after every mode. Erase releases the moTrans array as well as the transaction
		' object.
		mcTrans = Nothing
		Erase moTrans
	End Sub
#End Region

End Class
