' Builds the select and the column layout for a report of medications assigned to providers,
' filling the shared gcTrans and gacColumns instead of returning a value. gcTrans holds one
' select's join list, column list and order, and gacColumns holds one MITAREXReportColumns per
' report column, numbered from 1. The two are matched by position: each report column takes the
' next select expression, or three of them when its SQLColumn names three fields. Each call
' replaces whatever an earlier setup left in both globals.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.BusinessModel.Lookups
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.App

Module modMedByProvider

	' Sets up the report columns and report table to be used for the Medication by Provider report
	Public Sub NGSetupMedicationByProvider()

		'''''''''''''''''''''''''''''''''''''''''''''''''''
		' SELECT STATEMENTS
		'-----------------------------------------------------------------------------------------------------

		gcTrans = New MITAREXTransType

		With gcTrans
			.Init()
			.Trans = "select"

			' The inner JOINs keep only medications that have a provider assignment, a provider
			' row and an fdb_medication row. The two LEFT OUTER JOINs on user_mstr keep rows whose
			' created_by or modified_by has no matching user, and those name fields come back
			' null.
			.Table = "medication m" & _
				" JOIN medication_provider_mstr mp ON m.ndc_id = mp.ndc_id" & _
				" LEFT OUTER JOIN user_mstr um1 ON mp.created_by = um1.user_id" & _
				" LEFT OUTER JOIN user_mstr um2 ON mp.modified_by = um2.user_id" & _
				" JOIN provider_mstr pm ON mp.provider_id = pm.provider_id" & _
				" JOIN fdb_medication fdb ON mp.ndc_id = fdb.ndc_id "

			' The order here must follow gacColumns. There are 33 report columns, and Provider,
			' Created By and Modified By take three name fields each, so 33 + 3 × 2 = 39 select
			' expressions. Each unqualified name must exist in only one joined table, or the query
			' becomes ambiguous.
			.Columns = "pm.first_name, pm.middle_name, pm.last_name, " & _
					   "fdb.delete_ind, fdb.brand_name, generic_name, default_qty, default_refills, default_sig, default_generic_ok, " & _
					   "dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, " & _
					   "med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, generic_indicator, ahfs_class, drug_form_id, " & _
					   "awp, med_source, gcn_seqno, hicl_seqno, available_ind, " & _
					   "mp.create_timestamp, um1.first_name, um1.mi, um1.last_name, mp.modify_timestamp, um2.first_name, um2.mi, um2.last_name, " & _
					   "pm.provider_id "

			' The text carries its own order by keyword. It sorts by surname, first name and
			' middle name, which matches the Provider column's FilterColumn and its SortOrder of
			' 1.
			.OrderBy = "order by pm.last_name, pm.first_name, pm.middle_name"

		End With

		gacColumns = Nothing
		' ReDim to 33 gives indices 0 to 33. Only 1 to 33 are filled below, so slot 0 stays
		' Nothing and UBound equals the column count.
		ReDim gacColumns(33)

		'Create filters and setup properties
		Dim intCount As Short
		For intCount = 1 To UBound(gacColumns)
			gacColumns(intCount) = New MITAREXReportColumns
			' Every column starts with FilterType 6. The With blocks below change it only where
			' they set another value, as Hid and the two timestamp columns do.
			gacColumns(intCount).FilterType = 6
		Next intCount

		'1. columnname: The name that will appear on the report
		'2. columnwidth: The width of the column
		'3. columnalign: The alignment of the column (left, center, right)
		'4. filtercolumn: The column name to be used to sort.  If it is undefined or null, the column will not be sortable by the user.
		'5. filtertype: The Type of the column (Text, Int, Float, Combo, Bit, Date)
		'7. sqlcolumn - Required if the column is used for sorting and the
		'				filtercolumn is not the actual sorting column.

		With gacColumns(1)
			.ColumnName = "Provider"
			.ColumnWidth = 93
			' FilterColumn lists the name parts surname first, in the same order as OrderBy.
			' SQLColumn lists them first, middle, last, as they appear in the select.
			.FilterColumn = "pm.last_name, pm.first_name, pm.middle_name "
			.SQLColumn = "pm.first_name, pm.middle_name, pm.last_name "
			.FormatCol = 16
			.ColumnType = 19 'CALC AS PART OF SELECT STATEMENT
			.SortOrder = 1
			.ColumnAlias = 94
		End With

		With gacColumns(2)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "fdb.delete_ind"
			.FilterType = 4
			.FormatCol = 45
			.ColumnAlias = 492
		End With

		With gacColumns(3)
			.ColumnName = "Brand Name"
			.ColumnWidth = 93
			.FilterColumn = "brand_name"
			.SortOrder = 2
			.ColumnAlias = 1413
		End With

		With gacColumns(4)
			.ColumnName = "Generic Name"
			.ColumnWidth = 93
			.FilterColumn = "generic_name"
			.ColumnAlias = 1412
		End With

		With gacColumns(5)
			.ColumnName = "Qty"
			.ColumnWidth = 36
			.FilterColumn = "default_qty"
			.ColumnAlias = 1411
		End With

		With gacColumns(6)
			.ColumnName = "Refills"
			.ColumnWidth = 36
			.FilterColumn = "default_refills"
			.ColumnAlias = 1410
		End With

		With gacColumns(7)
			.ColumnName = "Sig"
			.ColumnWidth = 93
			.FilterColumn = "default_sig"
			.ColumnAlias = 1409
		End With

		With gacColumns(8)
			.ColumnName = "Gen"
			.ColumnWidth = 24
			.FilterColumn = "default_generic_ok"

			.ColumnAlias = 1408
		End With


		With gacColumns(9)
			.ColumnName = "Dose"
			.ColumnWidth = 60
			.FilterColumn = "dose"
			.ColumnAlias = 1407
		End With

		With gacColumns(10)
			.ColumnName = "Dose ID"
			.ColumnWidth = 0
			.FilterColumn = "dose_form_id"
			.ColumnAlias = 1406
		End With
		With gacColumns(11)
			.ColumnName = "Dose Desc"
			.ColumnWidth = 0
			.FilterColumn = "dose_form_desc"
			.ColumnAlias = 1405
		End With
		With gacColumns(12)
			.ColumnName = "Form"
			.ColumnWidth = 93
			.FilterColumn = "dose_form_inter"
			.ColumnAlias = 1404
		End With
		With gacColumns(13)
			.ColumnName = "Route ID"
			.ColumnWidth = - 1
			.FilterColumn = "route_id"
			.ColumnAlias = 1403
		End With
		With gacColumns(14)
			.ColumnName = "Route"
			.ColumnWidth = 93
			.FilterColumn = "route_desc"
			.ColumnAlias = 1402
		End With
		With gacColumns(15)
			.ColumnName = "Rte Abbrev"
			.ColumnWidth = 0
			.FilterColumn = "route_abbrev"
			.ColumnAlias = 1401
		End With
		With gacColumns(16)
			.ColumnName = "Rte Inter"
			.ColumnWidth = 0
			.FilterColumn = "route_inter"
			.ColumnAlias = 1400
		End With
		With gacColumns(17)
			.ColumnName = "Cls ID"
			.ColumnWidth = 0
			.FilterColumn = "med_class_id"
			.ColumnAlias = 1399
		End With
		With gacColumns(18)
			.ColumnName = "Category ID"
			.ColumnWidth = 0
			.FilterColumn = "med_cat_class_id"
			.CalcColumn = True
			.ColumnAlias = 1414
		End With
		With gacColumns(19)
			.ColumnName = "Category"
			.ColumnWidth = 93
			.FilterColumn = "med_cat_class_desc"
			.ColumnAlias = 1418
		End With
		With gacColumns(20)
			.ColumnName = "DEA Class"
			.ColumnWidth = 24
			.FilterColumn = "dea_id"
			.ColumnAlias = 1398
		End With
		With gacColumns(21)
			.ColumnName = "Gen"
			.ColumnWidth = 24
			.FilterColumn = "generic_indicator"
			.ColumnAlias = 1397
		End With
		With gacColumns(22)
			.ColumnName = "AHFS Cls"
			.ColumnWidth = 0
			.FilterColumn = "ahfs_class"
			.ColumnAlias = 1669
		End With

		With gacColumns(23)
			.ColumnName = "Drug Fm ID"
			.ColumnWidth = 0
			.FilterColumn = "drug_form_id"
			.ColumnAlias = 1395
		End With
		With gacColumns(24)
			.ColumnName = "AWP"
			.ColumnWidth = 0
			.FilterColumn = "awp"
			.ColumnAlias = 1394
		End With
		With gacColumns(25)
			.ColumnName = "Med Src"
			.ColumnWidth = 33
			.FilterColumn = "med_source"
			.ColumnAlias = 1393
		End With
		With gacColumns(26)
			.ColumnName = "GCN Seq"
			.ColumnWidth = 0
			.FilterColumn = "gcn_seqno"
			.ColumnAlias = 1392
		End With
		With gacColumns(27)
			.ColumnName = "HICL Seq"
			.ColumnWidth = 0
			.FilterColumn = "hicl_seqno"
			.ColumnAlias = 1391
		End With
		With gacColumns(28)
			.ColumnName = "Avail"
			.ColumnWidth = 27
			.FilterColumn = "available_ind"
			.ColumnAlias = 1209
		End With
		With gacColumns(29)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			' Both timestamp columns use FormatCol 39 and FilterType 9. The three-part name
			' columns all use FormatCol 16 with an SQLColumn, so a new column of either kind
			' should copy that pair.
			.FilterColumn = "mp.create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 64
			.FilterType = 9
		End With
		With gacColumns(30)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			' um1 comes from the outer join on mp.created_by, so all three parts are null when
			' that user has no user_mstr row.
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = 16
			.ColumnAlias = 65
		End With
		With gacColumns(31)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "mp.modify_timestamp"
			.FormatCol = 39
			.ColumnAlias = 66
			.FilterType = 9
		End With
		With gacColumns(32)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			' um2 is joined on mp.modified_by, so this shows who last changed the provider
			' assignment row, not the medication.
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16
			.ColumnAlias = 67
		End With
		With gacColumns(33)
			.ColumnName = "provider id"
			.ColumnWidth = - 1
			' provider_id is the last select expression, so this column must stay last. It is the
			' only column flagged DrillColumn.
			.FilterColumn = "pm.provider_id"
			.DrillColumn = True
			.ColumnAlias = 568
		End With

	End Sub


End Module
