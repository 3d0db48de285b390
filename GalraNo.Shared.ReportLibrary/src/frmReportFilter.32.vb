' Wires the patient chart filter controls on the report filter form to the shared report model
' gcReport and to groups of per-field string fields. A lookup button click runs in two steps: it
' passes a gcReport column and its XML, SQL and restore-SQL fields to SearchColumnXML, and then
' refills the matching combo from the SQL field through LoadSearchCombo. Three numeric combos
' switch between a free-text box and From/To labels, driven by SetMinMaxValue and guarded by
' IsInitializing and mbLoading. The Clear routines reverse one lookup by emptying its combo,
' blanking its three strings and clearing its gcReport column. PopulateEPMCombo reselects combo
' items from a semicolon-separated string, and PopulateUDLables renames the fourteen user-defined
' labels.
Imports GalraNo.[Shared].SysInfo
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Base
Imports DrawingPrinting = System.Drawing
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Reports.ReportTypes
Imports GalraNo.Core.SysInfoSecurity.Auditing

Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

#Region " Methods "

	''' <summary>
	''' Lookup for user-defined field 2 on the PatientChart tab. Each cmdPCUDClientDefN handler
	''' below has this same shape and differs only in N. Its column key, field names, ColumnSearch
	''' member and combo must all share the same N, or one field's search ends up in another field's
	''' combo.
	''' </summary>
	Private Sub cmdPCUDClientDef2_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef2.Click
		' The column and its three strings travel together, so the search sees the column's
		' current filter state.
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo2_id"), _
                    ms_ud_demo2XML, _
                    ms_ud_demo2Sql, _
                    ms_ud_demo2RestoreSQL, _
                    ColumnSearch.UD_demo2 _
                    )
		' This runs after the search so that the combo is built from ms_ud_demo2Sql as it stands
		' once SearchColumnXML has returned.
		LoadSearchCombo(True, cboPCUDClientDef2, ms_ud_demo2Sql, DATA, True)
	End Sub

	''' <summary>
	''' Same two-step lookup as field 2, keyed on ud_demo3_id and cboPCUDClientDef3.
	''' </summary>
	Private Sub cmdPCUDClientDef3_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef3.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo3_id"), _
                    ms_ud_demo3XML, _
                    ms_ud_demo3Sql, _
                    ms_ud_demo3RestoreSQL, _
                    ColumnSearch.UD_demo3 _
                    )
		' Reads ms_ud_demo3Sql only after the search above has finished.
		LoadSearchCombo(True, cboPCUDClientDef3, ms_ud_demo3Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 4: search the ud_demo4_id column, then reload cboPCUDClientDef4 from ms_ud_demo4Sql.
	''' </summary>
	Private Sub cmdPCUDClientDef4_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef4.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo4_id"), _
                    ms_ud_demo4XML, _
                    ms_ud_demo4Sql, _
                    ms_ud_demo4RestoreSQL, _
                    ColumnSearch.UD_demo4 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef4, ms_ud_demo4Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 5: the same search-then-reload order, using the ud_demo5 fields.
	''' </summary>
	Private Sub cmdPCUDClientDef5_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef5.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo5_id"), _
                    ms_ud_demo5XML, _
                    ms_ud_demo5Sql, _
                    ms_ud_demo5RestoreSQL, _
                    ColumnSearch.UD_demo5 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef5, ms_ud_demo5Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 6: the same search-then-reload order, using the ud_demo6 fields.
	''' </summary>
	Private Sub cmdPCUDClientDef6_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef6.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo6_id"), _
                    ms_ud_demo6XML, _
                    ms_ud_demo6Sql, _
                    ms_ud_demo6RestoreSQL, _
                    ColumnSearch.UD_demo6 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef6, ms_ud_demo6Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 7: the same search-then-reload order, using the ud_demo7 fields.
	''' </summary>
	Private Sub cmdPCUDClientDef7_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef7.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo7_id"), _
                    ms_ud_demo7XML, _
                    ms_ud_demo7Sql, _
                    ms_ud_demo7RestoreSQL, _
                    ColumnSearch.UD_demo7 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef7, ms_ud_demo7Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 8: the same search-then-reload order, using the ud_demo8 fields.
	''' </summary>
	Private Sub cmdPCUDClientDef8_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef8.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo8_id"), _
                    ms_ud_demo8XML, _
                    ms_ud_demo8Sql, _
                    ms_ud_demo8RestoreSQL, _
                    ColumnSearch.UD_demo8 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef8, ms_ud_demo8Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 9: the same search-then-reload order, using the ud_demo9 fields.
	''' </summary>
	Private Sub cmdPCUDClientDef9_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef9.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo9_id"), _
                    ms_ud_demo9XML, _
                    ms_ud_demo9Sql, _
                    ms_ud_demo9RestoreSQL, _
                    ColumnSearch.UD_demo9 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef9, ms_ud_demo9Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 10. UDClientDef10Clear undoes this lookup by emptying the same combo, strings and
	''' column.
	''' </summary>
	Private Sub cmdPCUDClientDef10_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef10.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo10_id"), _
                    ms_ud_demo10XML, _
                    ms_ud_demo10Sql, _
                    ms_ud_demo10RestoreSQL, _
                    ColumnSearch.UD_demo10 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef10, ms_ud_demo10Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 11. UDClientDef11Clear is its counterpart.
	''' </summary>
	Private Sub cmdPCUDClientDef11_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef11.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo11_id"), _
                    ms_ud_demo11XML, _
                    ms_ud_demo11Sql, _
                    ms_ud_demo11RestoreSQL, _
                    ColumnSearch.UD_demo11 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef11, ms_ud_demo11Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 12. UDClientDef12Clear is its counterpart.
	''' </summary>
	Private Sub cmdPCUDClientDef12_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef12.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo12_id"), _
                    ms_ud_demo12XML, _
                    ms_ud_demo12Sql, _
                    ms_ud_demo12RestoreSQL, _
                    ColumnSearch.UD_demo12 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef12, ms_ud_demo12Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 13. UDClientDef13Clear is its counterpart.
	''' </summary>
	Private Sub cmdPCUDClientDef13_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef13.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo13_id"), _
                    ms_ud_demo13XML, _
                    ms_ud_demo13Sql, _
                    ms_ud_demo13RestoreSQL, _
                    ColumnSearch.UD_demo13 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef13, ms_ud_demo13Sql, DATA, True)
	End Sub

	''' <summary>
	''' Field 14, the last user-defined lookup. UDClientDef14Clear is its counterpart.
	''' </summary>
	Private Sub cmdPCUDClientDef14_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCUDClientDef14.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("ud_demo14_id"), _
                    ms_ud_demo14XML, _
                    ms_ud_demo14Sql, _
                    ms_ud_demo14RestoreSQL, _
                    ColumnSearch.UD_demo14 _
                    )
		LoadSearchCombo(True, cboPCUDClientDef14, ms_ud_demo14Sql, DATA, True)
	End Sub

	''' <summary>
	''' Index 7 turns the family size filter into a From/To range shown in two labels. Any other
	''' index uses the free-text box and drops any stored range. For example, choosing 7 and
	''' entering From 2 and To 5 hides txtPCFamilySize and shows 2 and 5 in the labels.
	''' </summary>
	Private Sub cboPCFamilySize_SelectedIndexChanged( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cboPCFamilySize.SelectedIndexChanged
		' Changes raised while the form is still initializing are ignored, so no range prompt
		' appears during setup.
		If IsInitializing Then Exit Sub

		' While mbLoading is set, even index 7 falls to the Else branch, so msPCFamilySizeFrom and
		' msPCFamilySizeTo are emptied.
		If cboPCFamilySize.SelectedIndex = 7 And mbLoading = False Then
			' The From/To fields are passed in and read back right after this call. Here that
			' means the numeric min/max kind is used, and the date and other arguments are given
			' fixed values.
			SetMinMaxValue( _
                        cboPCFamilySize, _
                        ValueDataType.MinMaxNumeric, _
                        msPCFamilySizeFrom, _
                        msPCFamilySizeTo, False, _
                        0, 0, 0, _
                        MITAREXReportColumns.DateType.DateOnly, _
                        0, 0, False, False _
                        )

			' With both bounds empty the range has nothing to filter by, so the combo goes back to
			' index 0. The visibility lines below then read index 0, which shows the text box
			' again and clears it.
			If msPCFamilySizeFrom = "" And msPCFamilySizeTo = "" And mbLoading = False Then
				cboPCFamilySize.SelectedIndex = 0
			Else
				lblPCFamilySizeFrom.Text = msPCFamilySizeFrom
				lblPCFamilySizeTo.Text = msPCFamilySizeTo
			End If
		Else
			' Blanking the bounds here keeps an old range from staying in effect after the user
			' leaves index 7.
			msPCFamilySizeFrom = String.Empty
			msPCFamilySizeTo = String.Empty
		End If
		' Visibility is set on every pass, whichever branch ran, so the text box and the range
		' labels are never shown together.
		txtPCFamilySize.Visible = cboPCFamilySize.SelectedIndex <> 7
		lblPCFamilySizeFrom.Visible = cboPCFamilySize.SelectedIndex = 7
		lblPCFamilySizeTo.Visible = cboPCFamilySize.SelectedIndex = 7
		' Index 0 is the reset entry, and it also empties any typed value.
		If cboPCFamilySize.SelectedIndex = 0 Then txtPCFamilySize.Text = String.Empty
	End Sub

    
	''' <summary>
	''' Same range logic as family size, for the family income filter. Index 7 opens SetMinMaxValue
	''' and any other index clears msPCFamilyIncomeFrom and msPCFamilyIncomeTo.
	''' </summary>
	Private Sub cboPCFamilyIncome_SelectedIndexChanged( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cboPCFamilyIncome.SelectedIndexChanged
		' Skips all work while the form is initializing.
		If IsInitializing Then Exit Sub

		If cboPCFamilyIncome.SelectedIndex = 7 And mbLoading = False Then
			SetMinMaxValue( _
                        cboPCFamilyIncome, _
                        ValueDataType.MinMaxNumeric, _
                        msPCFamilyIncomeFrom, _
                        msPCFamilyIncomeTo, False, _
                        0, 0, 0, _
                        MITAREXReportColumns.DateType.DateOnly, _
                        0, 0, False, False _
                        )

			' An empty range on both sides sends the combo back to index 0, which reshows and
			' clears txtPCFamilyIncome.
			If msPCFamilyIncomeFrom = "" And msPCFamilyIncomeTo = "" And mbLoading = False Then
				cboPCFamilyIncome.SelectedIndex = 0
			Else
				lblPCFamilyIncomeFrom.Text = msPCFamilyIncomeFrom
				lblPCFamilyIncomeTo.Text = msPCFamilyIncomeTo
			End If
		Else
			' Leaving index 7, or any change made while mbLoading is set, drops the stored income
			' bounds.
			msPCFamilyIncomeFrom = String.Empty
			msPCFamilyIncomeTo = String.Empty
		End If
		' The text box and the labels are toggled on the final index, which may already have been
		' reset to 0 above.
		txtPCFamilyIncome.Visible = cboPCFamilyIncome.SelectedIndex <> 7
		lblPCFamilyIncomeFrom.Visible = cboPCFamilyIncome.SelectedIndex = 7
		lblPCFamilyIncomeTo.Visible = cboPCFamilyIncome.SelectedIndex = 7
		If cboPCFamilyIncome.SelectedIndex = 0 Then txtPCFamilyIncome.Text = String.Empty
	End Sub

	''' <summary>
	''' Sliding fee lookup: search the sliding_fee_id column with its three strings, then reload
	''' cboPCSlidingFee. SlidingFeeClear is the reverse step.
	''' </summary>
	Private Sub cmdPCSlidingFee_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCSlidingFee.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("sliding_fee_id"), _
                    ms_sliding_fee_idXML, _
                    ms_sliding_fee_idSQL, _
                    ms_sliding_fee_idRestoreSQL, _
                    ColumnSearch.SlidingFee _
                    )
		' Rebuilds the combo from ms_sliding_fee_idSQL after the search has run.
		LoadSearchCombo(True, cboPCSlidingFee, ms_sliding_fee_idSQL, DATA, True)
	End Sub

	''' <summary>
	''' Poverty percent filter, using the same index-7 range pattern as family size and income.
	''' </summary>
	Private Sub cboPCPovertyPrcnt_SelectedIndexChanged( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cboPCPovertyPrcnt.SelectedIndexChanged
		If IsInitializing Then Exit Sub

		' Because And evaluates both sides, mbLoading is always read. When it is set, this branch
		' is skipped and the bounds are cleared.
		If cboPCPovertyPrcnt.SelectedIndex = 7 And mbLoading = False Then
			SetMinMaxValue( _
                        cboPCPovertyPrcnt, _
                        ValueDataType.MinMaxNumeric, _
                        msPCPovertyPrcntFrom, _
                        msPCPovertyPrcntTo, False, _
                        0, 0, 0, _
                        MITAREXReportColumns.DateType.DateOnly, _
                        0, 0, False, False _
                        )

			' With no bounds entered, the combo returns to index 0, so an empty range never stays
			' selected.
			If msPCPovertyPrcntFrom = "" And msPCPovertyPrcntTo = "" And mbLoading = False Then
				cboPCPovertyPrcnt.SelectedIndex = 0
			Else
				lblPCPovertyPrcntFrom.Text = msPCPovertyPrcntFrom
				lblPCPovertyPrcntTo.Text = msPCPovertyPrcntTo
			End If
		Else
			' Any index other than 7 discards the poverty percent range.
			msPCPovertyPrcntFrom = String.Empty
			msPCPovertyPrcntTo = String.Empty
		End If
		' As in the other range combos, only one of the text box or the label pair is visible at a
		' time.
		txtPCPovertyPrcnt.Visible = cboPCPovertyPrcnt.SelectedIndex <> 7
		lblPCPovertyPrcntFrom.Visible = cboPCPovertyPrcnt.SelectedIndex = 7
		lblPCPovertyPrcntTo.Visible = cboPCPovertyPrcnt.SelectedIndex = 7
		If cboPCPovertyPrcnt.SelectedIndex = 0 Then txtPCPovertyPrcnt.Text = String.Empty
	End Sub


	''' <summary>
	''' Splits ComboText on semicolons and selects every item whose text exactly equals one of the
	''' pieces. Items that are already selected stay selected, and a repeated piece only selects the
	''' same item again. For example, "A;C" on items A, B and C selects A and C and leaves B as it
	''' was.
	''' </summary>
	Private Sub PopulateEPMCombo( _
                    ByRef objCombo As MITAREXComboEx, _
                    ByVal ComboText As String _
                    )

		Dim iCount As Short
		' An empty ComboText still yields one empty piece, which can match only an item whose text
		' is empty.
		Dim sCategory() As String = ComboText.Split(";")

		' The item count and the piece count are both converted to Short, so each must fit in that
		' range or the conversion throws OverflowException.
		For iCount = 0 To CType(objCombo.Items.Count - 1, Short)
			For iCount1 As Short = 0 To CType(sCategory.Length - 1, Short)
				' Every item is compared with every piece, so the work grows as items times
				' pieces.
				If objCombo.Items(iCount).Text = sCategory(iCount1).ToString Then
					objCombo.Items(iCount).Selected = True
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Poverty category lookup. The column key is patient_pov_cat, while its strings are the
	''' ms_patient_pov_id fields. PovertyCatClear uses that same pairing.
	''' </summary>
	Private Sub cmdPCPovertyCat_Click( _
                    ByVal eventSender As System.Object, _
                    ByVal eventArgs As System.EventArgs _
                    ) Handles cmdPCPovertyCat.Click
		SearchColumnXML( _
                    gcReport.Tabs("PatientChart").Columns("patient_pov_cat"), _
                    ms_patient_pov_idXML, _
                    ms_patient_pov_idSQL, _
                    ms_patient_pov_idRestoreSQL, _
                    ColumnSearch.PatientPovertyCat _
                    )
		' Refills cboPCPovertyCat from the SQL string after the search has run.
		LoadSearchCombo(True, cboPCPovertyCat, ms_patient_pov_idSQL, DATA, True)
	End Sub

	''' <summary>
	''' Renames each of the fourteen user-defined labels from mobjUtility, keyed ud_demo1 to
	''' ud_demo14. Each label's current text is passed in with its key and then overwritten by the
	''' result.
	''' </summary>
	Private Sub PopulateUDLables()
		lblPCClientDefined1.Text = mobjUtility.GetUDDescription("ud_demo1", lblPCClientDefined1.Text)
		lblPCClientDefined2.Text = mobjUtility.GetUDDescription("ud_demo2", lblPCClientDefined2.Text)
		lblPCClientDefined3.Text = mobjUtility.GetUDDescription("ud_demo3", lblPCClientDefined3.Text)
		lblPCClientDefined4.Text = mobjUtility.GetUDDescription("ud_demo4", lblPCClientDefined4.Text)
		lblPCClientDefined5.Text = mobjUtility.GetUDDescription("ud_demo5", lblPCClientDefined5.Text)
		lblPCClientDefined6.Text = mobjUtility.GetUDDescription("ud_demo6", lblPCClientDefined6.Text)
		lblPCClientDefined7.Text = mobjUtility.GetUDDescription("ud_demo7", lblPCClientDefined7.Text)
		lblPCClientDefined8.Text = mobjUtility.GetUDDescription("ud_demo8", lblPCClientDefined8.Text)
		lblPCClientDefined9.Text = mobjUtility.GetUDDescription("ud_demo9", lblPCClientDefined9.Text)
		lblPCClientDefined10.Text = mobjUtility.GetUDDescription("ud_demo10", lblPCClientDefined10.Text)
		lblPCClientDefined11.Text = mobjUtility.GetUDDescription("ud_demo11", lblPCClientDefined11.Text)
		lblPCClientDefined12.Text = mobjUtility.GetUDDescription("ud_demo12", lblPCClientDefined12.Text)
		lblPCClientDefined13.Text = mobjUtility.GetUDDescription("ud_demo13", lblPCClientDefined13.Text)
		lblPCClientDefined14.Text = mobjUtility.GetUDDescription("ud_demo14", lblPCClientDefined14.Text)
	End Sub

	''' <summary>
	''' Resets the homeless status filter in four steps: combo items, SQL, XML, restore SQL, and
	''' then the gcReport column. Each Clear routine below follows this order for its own field, so
	''' the combo, the strings and the report model end up empty together.
	''' </summary>
	Private Sub HomelessStatusClear()
		cboPCHomelessStatus.Items.Clear()
		ms_uds_homeless_statusSql = String.Empty
		ms_uds_homeless_statusXML = String.Empty
		ms_uds_homeless_statusRestoreSQL = String.Empty
		' Clearing the column too keeps the report model from holding a filter the form no longer
		' shows.
		gcReport.Tabs("PatientChart").Columns("uds_homeless_status").Clear()
	End Sub

	''' <summary>
	''' Resets the blood quantum combo, its three strings and the uds_blood_quantum column.
	''' </summary>
	Private Sub BloodQuantumClear()
		cboPCBloodQuantum.Items.Clear()
		ms_uds_blood_quantumSql = String.Empty
		ms_uds_blood_quantumXML = String.Empty
		ms_uds_blood_quantumRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_blood_quantum").Clear()
	End Sub

	''' <summary>
	''' Resets the tribal class filter: cboPCClassBeneficiary, its strings and the
	''' uds_tribal_class_id column.
	''' </summary>
	Private Sub ClassBeneficiaryClear()
		cboPCClassBeneficiary.Items.Clear()
		ms_uds_tribal_classSql = String.Empty
		ms_uds_tribal_classXML = String.Empty
		ms_uds_tribal_classRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_tribal_class_id").Clear()
	End Sub

	''' <summary>
	''' Resets the community code combo, its strings and the community_code_id column.
	''' </summary>
	Private Sub CommunityCodeClear()
		cboPCCommunityCode.Items.Clear()
		ms_uds_community_codeSql = String.Empty
		ms_uds_community_codeXML = String.Empty
		ms_uds_community_codeRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("community_code_id").Clear()
	End Sub

	''' <summary>
	''' Resets the descendancy filter. Its fields and column use the decendancy spelling, which must
	''' match exactly.
	''' </summary>
	Private Sub DescendancyClear()
		cboPCDescendancy.Items.Clear()
		ms_uds_decendancySql = String.Empty
		ms_uds_decendancyXML = String.Empty
		ms_uds_decendancyRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_decendancy_id").Clear()
	End Sub

	''' <summary>
	''' Unlike most of these routines, it clears a column on the Patients tab rather than on
	''' PatientChart.
	''' </summary>
	Private Sub EtnicityClear()
		cboPCEtnicity.Items.Clear()
		ms_uds_ethnicitySql = String.Empty
		ms_uds_ethnicityXML = String.Empty
		ms_uds_ethnicityRestoreSQL = String.Empty
		gcReport.Tabs("Patients").Columns("ethnicity").Clear()
	End Sub

	''' <summary>
	''' Resets the IHS eligibility combo, its strings and the uds_ihs_elig_status_id column.
	''' </summary>
	Private Sub IHSEligStatusClear()
		cboPCIHSEligStatus.Items.Clear()
		ms_uds_ihs_elig_statusSql = String.Empty
		ms_uds_ihs_elig_statusXML = String.Empty
		ms_uds_ihs_elig_statusRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_ihs_elig_status_id").Clear()
	End Sub

	''' <summary>
	''' Resets the language barrier combo, its strings and its PatientChart column.
	''' </summary>
	Private Sub LanguageBarrierClear()
		cboPCLanguageBarrier.Items.Clear()
		ms_uds_language_barrierSql = String.Empty
		ms_uds_language_barrierXML = String.Empty
		ms_uds_language_barrierRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_language_barrier_id").Clear()
	End Sub

	''' <summary>
	''' Resets the migrant worker status combo, its strings and its PatientChart column.
	''' </summary>
	Private Sub MigrantWorkerStatusClear()
		cboPCMigrantWorkerStatus.Items.Clear()
		ms_uds_migrant_worker_statusSql = String.Empty
		ms_uds_migrant_worker_statusXML = String.Empty
		ms_uds_migrant_worker_statusRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_migrant_worker_status_id").Clear()
	End Sub

	''' <summary>
	''' Reverse of cmdPCPovertyCat_Click: empties the same combo, the three ms_patient_pov_id
	''' strings and the patient_pov_cat column.
	''' </summary>
	Private Sub PovertyCatClear()
		cboPCPovertyCat.Items.Clear()
		ms_patient_pov_idSQL = String.Empty
		ms_patient_pov_idXML = String.Empty
		ms_patient_pov_idRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("patient_pov_cat").Clear()
	End Sub

	''' <summary>
	''' Resets the primary medical coverage combo, its strings and its column.
	''' </summary>
	Private Sub PrimaryMedicalCovClear()
		cboPCPrimaryMedicalCov.Items.Clear()
		ms_uds_primary_med_coverageSql = String.Empty
		ms_uds_primary_med_coverageXML = String.Empty
		ms_uds_primary_med_coverageRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_primary_med_coverage_id").Clear()
	End Sub

	''' <summary>
	''' Resets the public housing primary care combo, its strings and its column.
	''' </summary>
	Private Sub PubHousingPrimCareClear()
		cboPCPubHousingPrimCare.Items.Clear()
		ms_uds_pub_hsng_pri_careSql = String.Empty
		ms_uds_pub_hsng_pri_careXML = String.Empty
		ms_uds_pub_hsng_pri_careRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_pub_hsng_pri_care_id").Clear()
	End Sub

	''' <summary>
	''' Race is stored on the Patients tab, so that is the tab cleared here.
	''' </summary>
	Private Sub RaceClear()
		cboPCRace.Items.Clear()
		ms_uds_raceSql = String.Empty
		ms_uds_raceXML = String.Empty
		ms_uds_raceRestoreSQL = String.Empty
		gcReport.Tabs("Patients").Columns("race").Clear()
	End Sub

	''' <summary>
	''' The sex filter lives on the Patients tab and uses the cboPt combo, not a cboPC one.
	''' </summary>
	Private Sub SexClear()
		cboPtSex.Items.Clear()
		ms_sexSql = String.Empty
		ms_sexXML = String.Empty
		ms_sexRestoreSQL = String.Empty
		gcReport.Tabs("Patients").Columns("sex").Clear()
	End Sub

	''' <summary>
	''' The zip filter also lives on the Patients tab, with cboPtZip.
	''' </summary>
	Private Sub ZipClear()
		cboPtZip.Items.Clear()
		ms_zipSql = String.Empty
		ms_zipXML = String.Empty
		ms_zipRestoreSQL = String.Empty
		gcReport.Tabs("Patients").Columns("zip").Clear()
	End Sub

	''' <summary>
	''' Resets the school-based health center combo, its strings and its column.
	''' </summary>
	Private Sub SchoolBasedHlthCtrClear()
		cboPCSchoolBasedHlthCtr.Items.Clear()
		ms_uds_school_hlth_ctrSql = String.Empty
		ms_uds_school_hlth_ctrXML = String.Empty
		ms_uds_school_hlth_ctrRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_school_hlth_ctr_id").Clear()
	End Sub

	''' <summary>
	''' Reverse of cmdPCSlidingFee_Click, acting on the same combo, strings and sliding_fee_id
	''' column.
	''' </summary>
	Private Sub SlidingFeeClear()
		cboPCSlidingFee.Items.Clear()
		ms_sliding_fee_idSQL = String.Empty
		ms_sliding_fee_idXML = String.Empty
		ms_sliding_fee_idRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("sliding_fee_id").Clear()
	End Sub

	''' <summary>
	''' Patient status is cleared on the Patients tab, through cboPPatientStatus.
	''' </summary>
	Private Sub PatientStatusClear()
		cboPPatientStatus.Items.Clear()
		ms_patient_statusSql = String.Empty
		ms_patient_statusXML = String.Empty
		ms_patient_statusRestoreSQL = String.Empty
		gcReport.Tabs("Patients").Columns("patient_status_id").Clear()
	End Sub

	''' <summary>
	''' The contact preference strings use the msPersonContactPref names, and the column cleared is
	''' contact_pref_id on Patients.
	''' </summary>
	Private Sub PatientContactPrefClear()
		cboPPatientContact.Items.Clear()
		msPersonContactPrefSql = String.Empty
		msPersonContactPrefXML = String.Empty
		msPersonContactPrefRestoreSQL = String.Empty
		gcReport.Tabs("Patients").Columns("contact_pref_id").Clear()
	End Sub

	''' <summary>
	''' Resets the tribal affiliation combo, its strings and its PatientChart column.
	''' </summary>
	Private Sub TribalAffiliationClear()
		cboPCTribalAffiliation.Items.Clear()
		ms_uds_tribal_affiliationSql = String.Empty
		ms_uds_tribal_affiliationXML = String.Empty
		ms_uds_tribal_affiliationRestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("uds_tribal_affiliation_id").Clear()
	End Sub

	''' <summary>
	''' Undoes cmdPCUDClientDef10_Click by emptying the same combo, the ud_demo10 strings and the
	''' ud_demo10_id column.
	''' </summary>
	Private Sub UDClientDef10Clear()
		cboPCUDClientDef10.Items.Clear()
		ms_ud_demo10Sql = String.Empty
		ms_ud_demo10XML = String.Empty
		ms_ud_demo10RestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("ud_demo10_id").Clear()
	End Sub

	''' <summary>
	''' Undoes the field 11 lookup in the same four steps.
	''' </summary>
	Private Sub UDClientDef11Clear()
		cboPCUDClientDef11.Items.Clear()
		ms_ud_demo11Sql = String.Empty
		ms_ud_demo11XML = String.Empty
		ms_ud_demo11RestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("ud_demo11_id").Clear()
	End Sub

	''' <summary>
	''' Undoes the field 12 lookup in the same four steps.
	''' </summary>
	Private Sub UDClientDef12Clear()
		cboPCUDClientDef12.Items.Clear()
		ms_ud_demo12Sql = String.Empty
		ms_ud_demo12XML = String.Empty
		ms_ud_demo12RestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("ud_demo12_id").Clear()
	End Sub

	''' <summary>
	''' Undoes the field 13 lookup in the same four steps.
	''' </summary>
	Private Sub UDClientDef13Clear()
		cboPCUDClientDef13.Items.Clear()
		ms_ud_demo13Sql = String.Empty
		ms_ud_demo13XML = String.Empty
		ms_ud_demo13RestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("ud_demo13_id").Clear()
	End Sub

	''' <summary>
	''' Undoes the field 14 lookup. These per-field Clear routines cover only fields 10 through 14.
	''' </summary>
	Private Sub UDClientDef14Clear()
		cboPCUDClientDef14.Items.Clear()
		ms_ud_demo14Sql = String.Empty
		ms_ud_demo14XML = String.Empty
		ms_ud_demo14RestoreSQL = String.Empty
		gcReport.Tabs("PatientChart").Columns("ud_demo14_id").Clear()
	End Sub

#End Region

End Class
