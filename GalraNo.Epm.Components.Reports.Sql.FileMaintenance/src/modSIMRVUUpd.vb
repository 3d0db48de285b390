Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modSIMRVUUpd
	
	''' <summary>
	''' Fills the report's global temp table, transaction and column arrays. sTempTbl names the
	''' source table the INSERT reads from. sRVULabels must have an upper bound of at least 8,
	''' because indexes 1 to 8 are read without a bound check.
	''' </summary>
	Public Sub NGSetupSIMRVUUpd(ByRef sTempTbl As String, ByRef sRVULabels() As String)
		
        Dim lIndex As Short
        Dim sTempTblName As String
        Dim sSQL As String
		
		'This function sets up all the necessary pieces for the report
		'Set all variable items
		'Set Columns
		
		
		'Create Temp Table(s)
		'TempTbls object's dimension needs to be added to.
		'(Currently set to 1)
		'The first temp table must be used for the for pretty much all the info (criteria and data columns)
		'Any other temp tables can be created and set-up on the TransTS object for tables from
		'which data will need to be pulled after the intial temp table is loaded.
		
		
        gacTempTbls = Nothing
		' Only indexes 1 and up are filled, so element 0 stays Nothing. Code that walks this array
		' must start at 1.
		ReDim gacTempTbls(1)
		For lIndex = 1 To UBound(gacTempTbls)
			gacTempTbls(lIndex) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
		Next lIndex
		
		sTempTblName = gcReportMisc.GetRptTempTableName("FC")
		
		With gacTempTbls(1)
			.TempTblName = sTempTblName
			.TempTblType = MITAREXConstants.NGTEMPTBLLOC
			.TempTblAll = True
		End With
		
		'Create Trans Object(s)
		'TransTS object's dimensions must be commensurate with number of Temp Tables.
		'There is a corresponding dimension for this array called gayFilterSQLType().
		'The dimensions of these two arrays control the number of temp tables processed in the report
		'3 is the maximum number.  If these array redims are commented out then only the 1st temp table
		'gets loaded (gacTempTbls(1)/gacTransTS(1)) and then it is selected from and the report is built.
		'If these redims are in place and set appropriately then all the temp tables are loaded and then
		'the report is built with all the files.
		
        gacTransTS = Nothing
		' Indexes 1 to 3 hold the create, insert and update steps, in the order they are built
		' below. gayFilterSQLType is sized to match, and every slot uses NGFILTERWHERE.
		ReDim gacTransTS(3)
        gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(3)
		For lIndex = 1 To UBound(gacTransTS)
			gacTransTS(lIndex) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
			gayFilterSQLType(lIndex) = MITAREXConstants.NGFILTERWHERE
		Next lIndex
		'Build the transaction(s) and set the SQL
		'For the initial temp table this will always be to create the temp table with all the possible
		'columns needed in the report.  There should only be one non-insert, non-update transaction made
		'per temp table.  Certain joins can be done on other tables within the non-insert, non-update
		'transactions.  The key item here is to do the absolute minimum amount of work in these
		'SELECT transactions on operational tables.  This decreases the amount of time
		'that a row is potentially locked.
		'Each temp table will have a DELETE statement built on it by default.  If needed, you can
		'override the default DELETE and specify another one here.
		'Any transaction labeled as an INSERT will be a transaction against a temp table under the
		'following conditions:
		'If the TempTblAll property is marked as True then ALL columns should be marked in the Columns
		'database object.  The validation on the table structure is done against the columns in this table.
		'If the Primary Key detail records are flagged as only needing the Primary Key columns then
		'only the Primary Key columns need to be flagged in the Columns table. Validation is done on these
		'columns only.
		
		'Any transaction labeled as an UPDATE will be a transaction against a teamp table under the
		'following conditions:
		'The Primary Key columns should be marked as True for being selected on and the data columns
		'to be updated need to be marked as True for being selected on in the Columns table.
		'The validation is done first on the selection criteria and then on the columns to be updated.
		
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTblName, vbNullString) & " " & "(" & "service_item_lib_id UNIQUEIDENTIFIER, service_item_lib_name varchar(50), service_item_id VARCHAR(12), cpt4_code_id VARCHAR(13), service_item_desc VARCHAR(80), eff_date CHAR(8), exp_date CHAR(8), old_rvu1 numeric(5, 2), new_rvu1 numeric(5, 2), old_rvu2 numeric(5, 2), new_rvu2 numeric(5, 2), old_rvu3 numeric(5, 2), new_rvu3 numeric(5, 2), old_rvu4 numeric(5, 2), new_rvu4 numeric(5, 2), old_rvu5 numeric(5, 2), new_rvu5 numeric(5, 2), old_rvu6 numeric(5, 2), new_rvu6 numeric(5, 2), old_rvu7 numeric(5, 2), new_rvu7 numeric(5, 2), old_rvu8 numeric(5, 2), new_rvu8 numeric(5, 2), department_desc varchar(100), department UNIQUEIDENTIFIER) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		' This first transaction only creates the table. The temp table name comes from
		' GetRptTempTableName, so the SQL must use sTempTblName and not a fixed name.
		gacTransTS(1).Sql = sSQL
		
		'Now will load the temp table in the order they will be reported on
        sSQL = "INSERT INTO " & sTempTblName & "(service_item_lib_id, service_item_id, cpt4_code_id, service_item_desc, eff_date, exp_date, old_rvu1, new_rvu1, old_rvu2, new_rvu2, old_rvu3, new_rvu3, old_rvu4, new_rvu4, old_rvu5, new_rvu5, old_rvu6, new_rvu6, old_rvu7, new_rvu7, old_rvu8, new_rvu8, service_item_lib_name, department ) "
        ' The SELECT list must line up position by position with the INSERT list above.
        ' lm.description goes into service_item_lib_name and department goes into department.
        ' department_desc is left empty here and filled by transaction 3.
        sSQL = sSQL & "SELECT service_item_lib_id, service_item_id, cpt4_code_id, " & sTempTbl & ".description, eff_date, exp_date, old_rvu1, new_rvu1, old_rvu2, new_rvu2, old_rvu3, new_rvu3, old_rvu4, new_rvu4, old_rvu5, new_rvu5, old_rvu6, new_rvu6, old_rvu7, new_rvu7, old_rvu8, new_rvu8, lm.description, department "
        ' Only rows whose library is a library_mstr entry of type 'SI' are kept. Rows from
        ' sTempTbl with no such library are dropped from the report.
        sSQL = sSQL & "FROM " & sTempTbl & ", library_mstr lm WHERE service_item_lib_id = lm.library_id and library_type = 'SI'"
		'Temp table can only be ordered by 1 temp table, so select only what's needed from the
		'smaller files.  Must be careful that this first table doesn't have a separate Group By column
		'other than the Primary Key column of this table.
		
        gacTransTS(2).Sql = sSQL


        ' This must run after the INSERT in transaction 2, because it fills the department_desc
        ' column that the INSERT leaves empty. A department with no 'department' entry in
        ' mstr_lists keeps a null description.
        sSQL = "UPDATE " & sTempTblName & Space(1)
        sSQL = sSQL & "SET department_desc = mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists "
        sSQL = sSQL & "WHERE " & sTempTblName & ".department = mstr_list_item_id AND mstr_list_type = 'department'"

        ' UPDATE ... FROM is written in SQL Server form and passed through gcODBC's conversion,
        ' with "~" as the second argument, before it is stored.
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")


        gacTransTS(3).Sql = sSQL


		
		'First transaction that is a SELECT from actual table(s) to load a temp table that is selected from in
		'the sort and then the report is built on the temp table data.
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "SELECT"
			.Table = sTempTblName
            ' These 23 columns, in this order, match gacColumns(1) to gacColumns(23) below.
            ' Adding, removing or reordering one here needs the same change there and in the
            ' CREATE TABLE above.
            .Columns = "service_item_lib_name, service_item_id, cpt4_code_id, service_item_desc, department_desc, eff_date, exp_date, old_rvu1, new_rvu1, old_rvu2, new_rvu2, old_rvu3, new_rvu3, old_rvu4, new_rvu4, old_rvu5, new_rvu5, old_rvu6, new_rvu6, old_rvu7, new_rvu7, old_rvu8, new_rvu8 "
			' This ordering matches SortOrder 1 to 3 on the first three report columns. Changing
			' one without the other splits the library groups and page breaks.
			.OrderBy = "ORDER BY service_item_lib_name, service_item_id, cpt4_code_id"
			
		End With
	    'This transaction is used to pull together the necessary columns for the report.
		'It is assumed in the creation of the temp table that this order is most efficient.
		'If this is the only transaction, then the transaction object does not have to be supplied.
		'The columns object must be complete, regardless.  It has to mirror the temp table
		'structure.
		
		'Setup the Columns
		'Column Order
		'1)  Any Core Columns marked as being Mandatory (MandatoryCol = True)
		'2)  Any Column marked for Sort (SortOrder <> 0) with Blank Column Headers
		'     marked as a DataBreak (DataBreakCol = True)
		'3)  Any Column marked for Sort (SortOrder <> 0) with Blank Column Headers
		'     that HAVE NOT been marked as a DataBreak (DataBreakCol = False)
		'4)  Any Group By Column (GroupByCol = True) marked with a Column Header.
		'     (Since Column Headers will have to be blank a GroupBy Column cannot
		'     have a detail level DataBreak for this column.  To get around this
		'     put blank breaks below group by breaks just for required extra page breaks
		'     on detail levels.
		'5)  Any Value Holder Column (CalcCol = True) marked with a Column Header and
		'     marked to print First (PrintFirst > 0)
		'6)  Any Detail Column (MandatoryCol = False, SortOrder = 0, GroupByCol = False,
		'     CalcCol = False and PrintFirst = 0) marked with a Column Header that
		'     will be included to round out the report
		'7)  Any Column marked for Sort (SortOrder <> 0) with Column Header and marked
		'     for GroupBy (GroupByCol = True)
		'8)  Any Value Holder Column (CalcCol = True) marked with a Column Header and
		'     marked to print Later (PrintFirst = 0)
		'9)  Any Column marked same as MandatoryCol below, but MandatoryCol is
		'     False.  (i.e. Last set of pick columns)
		'For Mandatory Columns these columns need to be marked as MandatoryCol = True
		'These columns will go at the end of the Select Statement of
		'the report in the order of the CoreColNum.  This gives a constant location
		'to store info needed by the report during processing.


        Dim sRVULabel As String

        gacColumns = Nothing
		' 23 is 7 descriptive columns plus 8 RVU pairs. Index 0 is not used.
		ReDim gacColumns(23)
		
		For lIndex = 1 To UBound(gacColumns)
			gacColumns(lIndex) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			' Every column starts as a multi-list filter, and only the two date columns override
			' it below.
			gacColumns(lIndex).FilterType = NGFILTERMULTILIST
		Next lIndex
		
		lIndex = 1
		' This is the only group-by column and it carries SortOrder 1. PageBreak makes each
		' service item library start on a new page.
		With gacColumns(lIndex)
			.ColumnName = "Lib Name"
			.ColumnWidth = 106
			.ColumnGroupBy = True
			.FilterColumn = "service_item_lib_name"
			
			.ColumnAlias = 1373
			.SortOrder = 1
			.PageBreak = True
		End With
		
		lIndex = lIndex + 1
		With gacColumns(lIndex)
			.ColumnName = "Sv It"
			.ColumnWidth = 36
			.FilterColumn = "service_item_id"
			.ColumnAlias = MITAREXReptColAliases.rcID
			.SortOrder = 2
		End With
		
		lIndex = lIndex + 1
		With gacColumns(lIndex)
			.ColumnName = "CPT4"
			.ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = MITAREXReptColAliases.rcCPT4Data
			.SortOrder = 3
		End With
		
		lIndex = lIndex + 1
		With gacColumns(lIndex)
			.ColumnName = "Sv It Desc"
			.ColumnWidth = 80
			.FilterColumn = "service_item_desc"
			.ColumnAlias = MITAREXReptColAliases.rcDescription
		End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "Department"
            .ColumnWidth = 80
            .FilterColumn = "department_desc"
            .ColumnAlias = MITAREXReptColAliases.rcDepartment
            ' This column has no SortOrder but gets the file-maintenance sort SQL type, stored as
            ' a string.
            .SQLStatement = CStr(MITAREXFileMaintRptsTypes.iSQLColSortFileMaint)
        End With

        lIndex = lIndex + 1
		With gacColumns(lIndex)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .FormatCol = NGFORMATDATE
            .ColumnAlias = MITAREXReptColAliases.rcEffectiveDate
            ' This replaces the multi-list filter set in the loop above so the date range filter
            ' applies. eff_date is stored as CHAR(8) and only formatted at print time.
            .FilterType = MITAREXFileMaintRptsTypes.iDateTypeFilter
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = NGFORMATDATE
            .ColumnAlias = MITAREXReptColAliases.rcExpirationDate
            .FilterType = MITAREXFileMaintRptsTypes.iDateTypeFilter
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            ' An empty or Nothing label falls back to "RVU 1", because Nothing compares equal to
            ' an empty string here. The label is kept in sRVULabel for the "New" column that
            ' follows, so each Old/New pair must stay together and in this order.
            sRVULabel = IIf(sRVULabels(1) <> vbNullString, sRVULabels(1), "RVU 1")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            ' The numeric(5, 2) columns hold up to 999.99, which fits this mask. For example, 1.5
            ' prints as "1.50" and 0 prints as "0.00".
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu1"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU1
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            ' This reuses the label chosen for old_rvu1, so it and its "Old" column always show
            ' the same user-defined name.
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu1"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU1
        End With


        lIndex = lIndex + 1
        With gacColumns(lIndex)
            ' This is the same fallback rule as pair 1, applied to label 2 with the default "RVU
            ' 2". Pairs 3 to 8 below repeat it with their own index.
            sRVULabel = IIf(sRVULabels(2) <> vbNullString, sRVULabels(2), "RVU 2")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu2"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU2
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu2"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU2
        End With


        lIndex = lIndex + 1
        With gacColumns(lIndex)
            sRVULabel = IIf(sRVULabels(3) <> vbNullString, sRVULabels(3), "RVU 3")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu3"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU3
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu3"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU3
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            sRVULabel = IIf(sRVULabels(4) <> vbNullString, sRVULabels(4), "RVU 4")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu4"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU4
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu4"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU4
        End With


        lIndex = lIndex + 1
        With gacColumns(lIndex)
            sRVULabel = IIf(sRVULabels(5) <> vbNullString, sRVULabels(5), "RVU 5")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu5"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU5
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu5"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU5
        End With


        lIndex = lIndex + 1
        With gacColumns(lIndex)
            sRVULabel = IIf(sRVULabels(6) <> vbNullString, sRVULabels(6), "RVU 6")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu6"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU6
        End With

        lIndex = lIndex + 1
        With gacColumns(lIndex)
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu6"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU6
        End With


        lIndex = lIndex + 1
        With gacColumns(lIndex)
            sRVULabel = IIf(sRVULabels(7) <> vbNullString, sRVULabels(7), "RVU 7")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu7"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU7
        End With

        lIndex = lIndex + 1

        With gacColumns(lIndex)
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu7"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU7
        End With


        lIndex = lIndex + 1
        With gacColumns(lIndex)
            sRVULabel = IIf(sRVULabels(8) <> vbNullString, sRVULabels(8), "RVU 8")
            .ColumnName = "Old " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "old_rvu8"
            .ColumnAlias = MITAREXReptColAliases.rcOldRVU8
        End With

        lIndex = lIndex + 1

        With gacColumns(lIndex)
            ' This is the last of the 23 columns, and lIndex ends at UBound(gacColumns). One more
            ' increment without enlarging the ReDim would index past the array.
            .ColumnName = "New " & sRVULabel
            .ColumnWidth = 80
            .ColumnAlign = NGALIGNRIGHT
            .ColumnFormat = "##0.00"
            .FilterColumn = "new_rvu8"
            .ColumnAlias = MITAREXReptColAliases.rcNewRVU8
        End With
		
	End Sub
End Module
