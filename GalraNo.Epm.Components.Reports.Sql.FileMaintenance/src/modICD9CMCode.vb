' Defines the diagnosis code report as one select on ICD9CM_code_mstr in gcTrans plus fifteen
' display columns in gacColumns, with no temp table or setup steps. The sSortByDesc flag decides
' both the ORDER BY and which column carries SortOrder 1, so both are set from the same test. The
' fifteen report columns follow the fifteen select expressions one for one, in the same order.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.App
Friend Module modICD9CMCode

	''' <summary>
	''' sSortByDesc is only read, never changed. "Y" sorts by description, and any other value sorts
	''' by icd9cm_code_id.
	''' </summary>
	Public Sub NGSetupICD9CMCode(ByRef sSortByDesc As String)

		Dim iLoop As Short

		'Get the Trans Types and SQL statements
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()

			'Enter Trans
			.Trans = "select"

			'Enter Table Name
			.Table = "ICD9CM_code_mstr"

			'Enter Column Names
			.Columns = "delete_ind, description, icd9cm_code_id, icd9cm_code_type, icd9cm_valid_ind, icd9cm_sex_ind, icd9cm_class, icd9cm_comorb_ind, icd9cm_in_out_ind, note, risk_adjust_code_ind, eff_date, exp_date, case icd_type when '09' then 'ICD 9' when '10' then 'ICD 10' end,specificity_ind"

			'Enter Order By
			If (sSortByDesc = "Y") Then
				.OrderBy = "order by description"
			Else
				.OrderBy = "order by icd9cm_code_id"
			End If

		End With

		''************************************************************************************
		'Set the num of columns in the report
		'Note that the setting of the custom columns comes after this
		''************************************************************************************
		gacColumns = Nothing
		ReDim gacColumns(15)
		For iLoop = 1 To UBound(gacColumns)
			gacColumns(iLoop) = New MITAREXReportColumns
			gacColumns(iLoop).FilterType = 6
		Next iLoop

		'Hidden
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With

		' The flag is tested again so that SortOrder 1 lands on the column used by the ORDER BY:
		' Description when "Y", ICDCM otherwise. The branches also give columns 2 to 4 different
		' ColumnAlias values.
		If (sSortByDesc = "Y") Then
			'Description
			With gacColumns(2)
				.ColumnName = "Description"
				.ColumnWidth = 80
				.FilterColumn = "description"
				.SortOrder = 1 'Default to sort by code or tasktype/description order
				.ColumnAlias = 702
			End With

			'id
			With gacColumns(3)
				.ColumnName = "ICDCM"
				.ColumnWidth = 36
				.FilterColumn = "icd9cm_code_id"
				' ICDCM is the drill column in both branches.
				.DrillColumn = True
				.ColumnAlias = 1217
			End With


			'Type
			With gacColumns(4)
				.ColumnName = "Type"
				.ColumnWidth = 24
				.FilterColumn = "icd9cm_code_type"
				.ColumnAlias = 1288
			End With
		Else
			'Description
			With gacColumns(2)
				.ColumnName = "Description"
				.ColumnWidth = 80
				.FilterColumn = "description"
				.ColumnAlias = 1289
			End With

			'id
			With gacColumns(3)
				.ColumnName = "ICDCM"
				.ColumnWidth = 36
				.FilterColumn = "icd9cm_code_id"
				.SortOrder = 1 'Default to sort by code or tasktype/description order
				.DrillColumn = True
				.ColumnAlias = 1290
			End With


			'Type
			With gacColumns(4)
				.ColumnName = "Type"
				.ColumnWidth = 24
				.FilterColumn = "icd9cm_code_type"
				.ColumnAlias = 1291
			End With
		End If

		'Valid
		With gacColumns(5)
			.ColumnName = "Val"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "icd9cm_valid_ind"
			.FormatCol = 45
			.ColumnAlias = 1292
		End With

		'sex
		With gacColumns(6)
			.ColumnName = "Gen"
			.ColumnWidth = 24
			.FilterColumn = "icd9cm_sex_ind"
			.FormatCol = 45
			.ColumnAlias = 1293
		End With

		'Class
		With gacColumns(7)
			.ColumnName = "Class"
			.ColumnWidth = 33
			.FilterColumn = "icd9cm_class"
			.ColumnAlias = 1294
		End With

		'comorbidity
		With gacColumns(8)
			.ColumnName = "Com"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "icd9cm_comorb_ind"
			.FormatCol = 45
			.ColumnAlias = 1295
		End With

		'In / Out indicator
		With gacColumns(9)
			.ColumnName = "I/O"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "icd9cm_in_out_ind"
			.FormatCol = 45
			.ColumnAlias = 1296
		End With

		'Notes
		With gacColumns(10)
			.ColumnName = "Note"
			' Note and Risk Adj Ind are the only columns here with width 0.
			.ColumnWidth = 0
			.FilterColumn = "note"
			.ColumnAlias = 154
		End With

		'Risk Adjust
		With gacColumns(11)
			.ColumnName = "Risk Adj Ind"
			.ColumnWidth = 0
			.FilterColumn = "risk_adjust_code_ind"
			.FormatCol = 45
			.ColumnAlias = 1841
		End With

		'Eff Dt
		With gacColumns(12)
			.ColumnName = "Eff Dt"
			.ColumnWidth = 58
			.FilterColumn = "eff_date"
			.FormatCol = 13
			.ColumnAlias = 1308
			' Both date columns use FilterType 2 and FormatCol 13 instead of the defaults used
			' elsewhere in this report.
			.FilterType = 2
		End With

		'Exp Dt
		With gacColumns(13)
			.ColumnName = "Exp Dt"
			.ColumnWidth = 58
			.FilterColumn = "exp_date"
			.FormatCol = 13
			.ColumnAlias = 1309
			.FilterType = 2
		End With

		'icd type
		With gacColumns(14)
			.ColumnName = "ICD Type"
			.ColumnWidth = 60
			' This text must match the CASE expression in gcTrans.Columns exactly. Because the
			' CASE has no ELSE, an icd_type other than '09' or '10' yields NULL.
			.FilterColumn = "case icd_type when '09' then 'ICD 9' when '10' then 'ICD 10' end"
			.ColumnAlias = 2823
		End With


		'specificity indicator
		With gacColumns(15)
			.ColumnName = "Specificity Ind"
			.ColumnWidth = 76
			.ColumnAlign = 1
			.FilterColumn = "specificity_ind"
			.FormatCol = 45
			.ColumnAlias = 3168

		End With
	End Sub
End Module
