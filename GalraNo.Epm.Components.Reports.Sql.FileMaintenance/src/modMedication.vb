' Builds the select and the column layout for a report listing medications, filling the shared
' gcTrans and gacColumns instead of returning a result. gcTrans holds one select's join list,
' column list and order. gacColumns holds 32 MITAREXReportColumns numbered from 1, matched to the
' select expressions by position. The audit fields come from fdb_medication, and ndc_id is the
' final column. Each call replaces whatever an earlier setup left in both globals.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.BusinessModel.Lookups
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.App

Module modMedication

	' Sets up the report columns and report table to be used for the Medication report
	Public Sub NGSetupMedication()

		'''''''''''''''''''''''''''''''''''''''''''''''''''
		' SELECT STATEMENTS
		'-----------------------------------------------------------------------------------------------------

		gcTrans = New MITAREXTransType

		With gcTrans
			.Init()
			.Trans = "select"
			' The inner JOIN drops medications with no fdb_medication row. The LEFT OUTER JOINs
			' keep rows whose fdb.created_by or fdb.modified_by has no user_mstr match, and those
			' names come back null.
			.Table = "medication m" & _
				" JOIN fdb_medication fdb ON m.ndc_id = fdb.ndc_id" & _
				" LEFT OUTER JOIN user_mstr um1 ON fdb.created_by = um1.user_id" & _
				" LEFT OUTER JOIN user_mstr um2 ON fdb.modified_by = um2.user_id"

			' There are 32 report columns, and Created By and Modified By take three name fields
			' each, so 32 + 2 × 2 = 36 select expressions. Adding a field here means adding a
			' gacColumns entry at the same position and renumbering the entries after it.
			.Columns = "fdb.delete_ind, fdb.brand_name, generic_name, default_qty, default_refills, default_sig, default_generic_ok, " & _
					   "dose, dose_form_id, dose_form_desc, dose_form_inter, route_id, route_desc, route_abbrev, route_inter, " & _
					   "med_class_id, med_cat_class_id, med_cat_class_desc, dea_id, generic_indicator, ahfs_class, drug_form_id, " & _
					   "awp, med_source, gcn_seqno, hicl_seqno, available_ind, " & _
					   "fdb.create_timestamp, um1.first_name, um1.mi, um1.last_name, fdb.modify_timestamp, um2.first_name, um2.mi, um2.last_name, " & _
						"fdb.ndc_id " ' The order of the columns must correspond to the order in which the columns in the gacColumns array are setup below.

			' Sorts by brand name alone, the column given SortOrder 1. The text includes its own
			' order by keyword.
			.OrderBy = "order by brand_name"
		End With

		gacColumns = Nothing
		' Indices run 0 to 32. Only 1 to 32 are filled, so slot 0 stays Nothing and UBound is the
		' column count the loop uses.
		ReDim gacColumns(32)

		'Create filters and setup properties
		Dim intCount As Short
		For intCount = 1 To UBound(gacColumns)
			gacColumns(intCount) = New MITAREXReportColumns
			' Each column starts as FilterType 6. Hid, the first Gen column and the two timestamps
			' change it, while the explicit 6 on several later columns leaves it as it was.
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
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "fdb.delete_ind"
			.FormatCol = 45
			.FilterType = 4
			.ColumnAlias = 492
		End With

		With gacColumns(2)
			.ColumnName = "Brand Name"
			.ColumnWidth = 93
			.FilterColumn = "brand_name"
			.SortOrder = 1
			.ColumnAlias = 1413
		End With

		With gacColumns(3)
			.ColumnName = "Generic Name"
			.ColumnWidth = 93
			.FilterColumn = "generic_name"
			.ColumnAlias = 1412
		End With

		With gacColumns(4)
			.ColumnName = "Qty"
			.ColumnWidth = 36
			.FilterColumn = "default_qty"
			.ColumnAlias = 1411
		End With

		With gacColumns(5)
			.ColumnName = "Refills"
			.ColumnWidth = 36
			.FilterColumn = "default_refills"
			.ColumnAlias = 1410
		End With

		With gacColumns(6)
			.ColumnName = "Sig"
			.ColumnWidth = 93
			.FilterColumn = "default_sig"
			.ColumnAlias = 1409
		End With

		With gacColumns(7)
			.ColumnName = "Gen"
			.ColumnWidth = 24
			.FilterColumn = "default_generic_ok"
			.FilterType = 4
			.ColumnAlias = 1408
		End With


		With gacColumns(8)
			.ColumnName = "Dose"
			.ColumnWidth = 60
			.FilterColumn = "dose"
			.ColumnAlias = 1407
		End With

		With gacColumns(9)
			.ColumnName = "Dose ID"
			.ColumnWidth = 0
			.FilterColumn = "dose_form_id"
			.ColumnAlias = 1406
		End With
		With gacColumns(10)
			.ColumnName = "Dose Desc"
			.ColumnWidth = 0
			.FilterColumn = "dose_form_desc"
			.ColumnAlias = 1405
		End With
		With gacColumns(11)
			.ColumnName = "Form"
			.ColumnWidth = 93
			.FilterColumn = "dose_form_inter"
			.FilterType = 6
			.ColumnAlias = 1404
		End With
		With gacColumns(12)
			.ColumnName = "Route ID"
			.ColumnWidth = - 1
			.FilterColumn = "route_id"
			.ColumnAlias = 1403
		End With
		With gacColumns(13)
			.ColumnName = "Route"
			.ColumnWidth = 93
			.FilterColumn = "route_desc"
			.FilterType = 6
			.ColumnAlias = 1402
		End With
		With gacColumns(14)
			.ColumnName = "Rte Abbrev"
			.ColumnWidth = 0
			.FilterColumn = "route_abbrev"
			.ColumnAlias = 1401
		End With
		With gacColumns(15)
			.ColumnName = "Rte Inter"
			.ColumnWidth = 0
			.FilterColumn = "route_inter"
			.ColumnAlias = 1400
		End With
		With gacColumns(16)
			.ColumnName = "Cls ID"
			.ColumnWidth = 0
			.FilterColumn = "med_class_id"
			.ColumnAlias = 1399
		End With
		With gacColumns(17)
			.ColumnName = "Category ID"
			.ColumnWidth = 0
			.FilterColumn = "med_cat_class_id"
			.ColumnAlias = 985
		End With
		With gacColumns(18)
			.ColumnName = "Category"
			.ColumnWidth = 93
			.FilterColumn = "med_cat_class_desc"
			.FilterType = 6
			.ColumnAlias = 1043
		End With
		With gacColumns(19)
			.ColumnName = "DEA Class"
			.ColumnWidth = 24
			.FilterColumn = "dea_id"
			.FilterType = 6
			.ColumnAlias = 1398
		End With
		With gacColumns(20)
			.ColumnName = "Gen"
			.ColumnWidth = 24
			.FilterColumn = "generic_indicator"
			.FormatCol = 45
			.ColumnAlias = 1397
		End With
		With gacColumns(21)
			.ColumnName = "AHFS Cls"
			.ColumnWidth = 0
			.FilterColumn = "ahfs_class"
			.ColumnAlias = 1414
		End With

		With gacColumns(22)
			.ColumnName = "Drug Fm ID"
			.ColumnWidth = 0
			.FilterColumn = "drug_form_id"
			.ColumnAlias = 1395
		End With
		With gacColumns(23)
			.ColumnName = "AWP"
			.ColumnWidth = 0
			.FilterColumn = "awp"
			.ColumnAlias = 1394
		End With
		With gacColumns(24)
			.ColumnName = "Med Src"
			.ColumnWidth = 33
			.FilterColumn = "med_source"
			.FilterType = 6
			.ColumnAlias = 1393
		End With
		With gacColumns(25)
			.ColumnName = "GCN Seq"
			.ColumnWidth = 0
			.FilterColumn = "gcn_seqno"
			.ColumnAlias = 1392
		End With
		With gacColumns(26)
			.ColumnName = "HICL Seq"
			.ColumnWidth = 0
			.FilterColumn = "hicl_seqno"
			.ColumnAlias = 1391
		End With
		With gacColumns(27)
			.ColumnName = "Avail"
			.ColumnWidth = 27
			.FilterColumn = "available_ind"
			.FormatCol = 45
			.ColumnAlias = 1422
		End With
		With gacColumns(28)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			' Both timestamp columns use FormatCol 39 and FilterType 9, and both read the fdb
			' row's audit fields rather than the m row's.
			.FilterColumn = "fdb.create_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 64
		End With
		With gacColumns(29)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			' SQLColumn gives the name parts in select order (first, mi, last), while FilterColumn
			' puts the surname first. um1 is the creator of the fdb_medication row.
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = 16
			.ColumnAlias = 65
		End With
		With gacColumns(30)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "fdb.modify_timestamp"
			.FormatCol = 39
			.ColumnAlias = 66
			.FilterType = 9
		End With
		With gacColumns(31)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16
			.ColumnAlias = 67
		End With
		With gacColumns(32)
			.ColumnName = "ndc_id"
			.ColumnWidth = 69
			' The filter uses m.ndc_id while the select reads fdb.ndc_id. The join condition
			' m.ndc_id = fdb.ndc_id makes the two equal on every returned row. The other ID
			' columns have width 0 or -1, but this one has width 69 and is flagged DrillColumn.
			.FilterColumn = "m.ndc_id"
			.DrillColumn = True
			.FilterType = 6
			.ColumnAlias = 1421
		End With
	End Sub

End Module
