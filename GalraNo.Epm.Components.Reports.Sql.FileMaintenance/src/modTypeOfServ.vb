' Prepares the shared report settings for a type-of-service listing: one library temp table, one
' filter that joins that temp table to the library alias, a SELECT that joins type-of-service rows
' to their library and code-table description, and seven column definitions. The temp table name
' fetched first is reused in the filter's SQL text, so both refer to the same table. Each shared
' array is set to Nothing and re-dimensioned before use, which discards whatever an earlier report
' setup left in it.
Option Strict Off
Option Explicit On
Module modTypeOfServ


    Sub NGSetupTypeOfService()
        '------------------------------------------------------------------------
        ' The purpose of this module is to hold 
        '   the Type Of Service Report specific data.  
        ' All the report specific bits need to be setup here.  
        ' The array positions need to be the same as set 
        '   in the report components NGSetupReportParams 
        '------------------------------------------------------------------------
        Dim tType As String
        Dim i As Short

        '-- Temp Tables
        gacTempTbls = Nothing
        ' ReDim with an upper bound of 1 creates indexes 0 and 1, and the loop starts at 1, so
        ' slot 0 stays Nothing; every array in this setup follows the same 1-based use.
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls) Step 1
            gacTempTbls(i) = New BelraVo
        Next
        ' The name is kept in tType so the filter below can embed the same table name that this
        ' temp table entry is given.
        tType = gcReportMisc.GetRptTempTableName("LB")
        With gacTempTbls(1)
            .TempTblName = tType
            .TempTblType = eSMTempTableType.LIBRARYID
            .TempTblAll = True
        End With

        '-- Filters
        gacFilterFields = Nothing
        ReDim gacFilterFields(1)
        For i = 1 To UBound(gacFilterFields) Step 1
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next
        With gacFilterFields(1)
            .DataType = eTableID.LibraryId
            .TabType = eSMTempTableType.LIBRARYID
            .SQLStatement = True
            ' If the returned name were X, the fragment would read "AND l.library_id =
            ' X.library_id", which relies on the main query aliasing library_mstr as l.
            .TempTableSQL = "AND l.library_id = " & tType & ".library_id"
            .IncludeFilter = True
        End With

        '-- Transaction View
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "type_of_service_mstr t, library_mstr l, code_tables ct "
            '
            .Columns = "l.description, ct.description, " & _
                       "t.type_of_service, " & _
                       "t.type_of_service_override, t.tos_electronic_override, " & _
                       "t.delete_ind, l.library_id "
            '
            .Where = "WHERE t.library_id = l.library_id " & _
                         "AND t.type_of_service = ct.code " & _
                         "and ct.code_type = 'type_serv'"
            '
            .OrderBy = "ORDER BY l.description, ct.description"
        End With

        '-- Column Definitions
        'Create the instances of the column class array
        gacColumns = Nothing
        ReDim gacColumns(7)
        For i = 1 To UBound(gacColumns) Step 1
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = eFilterType.DEFAULTFILTER
        Next i
        ' The definitions run in the same order as the Columns list above: library name, type
        ' description, code, the two overrides, delete_ind and library_id, seven in all.
        With gacColumns(1)

            '0 (hidden)	1 (tiny)	2 (small)	3 (medium)	4 (large)	5 (huge)
            '-	Code	Last Name	Name	Name	Note
            .ColumnName = "Library Name" : .ColumnWidth = 106
            .FilterColumn = "l.description"
            ' SortOrder 1 here and 2 on the next column follow the query's ORDER BY, which sorts
            ' by library description and then by type-of-service description.
            .ColumnAlias = eRptColumnAlias.LIBRARY_NAME : .SortOrder = 1
            .SkipLine = True
        End With
        With gacColumns(2)
            .ColumnName = "Type Of Serv" : .ColumnWidth = 80
            .FilterColumn = "ct.description"
            .ColumnAlias = eRptColumnAlias.TYPE_OF_SERVICE_NAME : .SortOrder = 2
        End With
        With gacColumns(3)
            .ColumnName = "Code" : .ColumnWidth = 36
            .FilterColumn = "t.type_of_service"
            .ColumnAlias = eRptColumnAlias.TYPE_OF_SERVICE
        End With
        With gacColumns(4)
            .ColumnName = "Paper Ovrd" : .ColumnWidth = 76
            .FilterColumn = "t.type_of_service_override"
            .ColumnAlias = eRptColumnAlias.TYPE_OF_SERVICE_OVERRIDE
        End With
        With gacColumns(5)
            .ColumnName = "Elec Ovrd" : .ColumnWidth = 76
            .FilterColumn = "t.tos_electronic_override"
            .ColumnAlias = eRptColumnAlias.TYPE_OF_SERVICE_ELECTRONIC_OVERRIDE
        End With
        With gacColumns(6)
            .ColumnName = "Hid" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            .FilterColumn = "t.delete_ind"
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.HIDE_STATUS
        End With
        With gacColumns(7)
            ' The library id is selected last and serves as the drill column, set to width -1.
            .ColumnName = "Library ID" : .ColumnWidth = -1
            .FilterColumn = "l.library_id"
            .DrillColumn = True
            .ColumnAlias = eRptColumnAlias.LIBRARY_ID
        End With
    End Sub

End Module
