Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.BusinessModel.Lookups
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.App

Module modMediaType

	''' <summary>
	''' Sets up the claim type report, listing each claim type with its clearinghouse and preferred
	''' media. Each call replaces gcTrans and gacColumns.
	''' </summary>
	Public Sub NGSetupClaimMediaType()

		'''''''''''''''''''''''''''''''''''''''''''''''''''
		' SELECT STATEMENTS
		'-----------------------------------------------------------------------------------------------------
		' claim_type_mstr as c
		' 	LEFT OUTER JOIN code_tables as ct2 ON c.def_media_type = ct2.code and ct2.code_type = 'sys_media'

		gcTrans = New MITAREXTransType

		With gcTrans
			.Init()
			.Trans = "select"
			.Table = "claim_type_mstr"
			' The code_type tests sit in the ON clauses so claim types without a matching
			' code_tables row are kept, with an empty description.
			.Table = "claim_type_mstr c LEFT OUTER JOIN code_tables ct ON c.claim_type_id = ct.code and ct.code_type = 'claim_type' "
			' This is appended to the string above. The trailing space there keeps this join apart
			' from the previous condition.
			.Table = .Table + "LEFT OUTER JOIN code_tables ct2 ON c.def_media_type = ct2.code and ct2.code_type = 'sys_media'"

			.Columns = "c.delete_ind, ct.description, clearinghouse, ct2.description, practice_id" ' The order of the columns must correspond to the order in which the columns in the gacColumns array are setup below.

			' The default sort matches column 2, the only column with a SortOrder.
			.OrderBy = "order by ct.description"
		End With

		'''''''''''''''''''''''''''''''''''''''''''''''''''
		' COLUMN INFORMATION
		'-----------------------------------------------------------------------------------------------------

		gacColumns = Nothing 'SETUP ARRAY SIZE EQUAL TO NUMBER OF COLUMNS
		' There are five columns, one per selected field. Index 0 is unused, so the bound equals
		' the column count.
		ReDim gacColumns(5)

		Dim intCount As Short
		For intCount = 1 To UBound(gacColumns)
			gacColumns(intCount) = New MITAREXReportColumns
			gacColumns(intCount).FilterType = 6
		Next intCount

		'PROVIDE DATA FOR COLUMNS 1-n. ONE ARRAY ELEMENT FOR EACH COLUMN. DEFINES WHAT COL2
		''1' COLUMN NAME AS IT APPEARS ON THE SCREEN
		'2' COL2WIDTH
		'3' COL2ALIGN
		'4' FILTER FIELD AND TYPE
		'5' SORT INFORMATION
		'8' GROUP INFORMATION

		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With

		With gacColumns(2)
			.ColumnName = "Claim Type"
			.ColumnWidth = 167
			.FilterColumn = "ct.description"
			.SortOrder = 1
			.ColumnAlias = 702
		End With

		With gacColumns(3)
			.ColumnName = "Clearinghouse"
			.ColumnWidth = 80
			.FilterColumn = "clearinghouse"
			.ColumnAlias = 1419
		End With

		With gacColumns(4)
			.ColumnName = "Preferred Media"
			.ColumnWidth = 93
			.FilterColumn = "ct2.description"
			.ColumnAlias = 1289
		End With

		With gacColumns(5)
			.ColumnName = "Prac ID"
			.ColumnWidth = - 1
			.ColumnType = 1
			.FilterColumn = "practice_id"
			.ColumnAlias = 1420
		End With

	End Sub

End Module
