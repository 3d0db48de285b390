' Configures the anesthesia modifier listing by filling the shared setup structures: a library
' temp table slot, one library filter, the select in gcTrans and six report columns. The filter
' joins the query's library alias l to the temp table registered in gacTempTbls(1), so the one
' temp table name ties the two together. Rows sort by library description and then by modifier,
' which matches both the OrderBy string and the SortOrder values on columns 1 and 2.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables


Module modAnesModifiers
    Public Sub NGSetupAnesModifiers()
        Dim I As Short
        Dim sLibIdTemp As String

        gacTempTbls = Nothing
        ReDim gacTempTbls(1)
        For I = 1 To UBound(gacTempTbls)
            gacTempTbls(I) = New BelraVo
        Next I

        ' The name is kept in sLibIdTemp because the filter's join text below must use exactly the
        ' same name.
        sLibIdTemp = gcReportMisc.GetRptTempTableName("LB")
        With gacTempTbls(1)
            .TempTblName = sLibIdTemp
            .TempTblType = Odbc.TempTableType.STD_LIBRARY
            .TempTblAll = True
        End With

        '*****************************
        '*	Setup filter definitions
        '*****************************

        ' Number of filters varies per report!
        gacFilterFields = Nothing
        ReDim gacFilterFields(1)

        For I = 1 To UBound(gacFilterFields)
            gacFilterFields(I) = New MITAREXRptFilterFields
        Next

        With gacFilterFields(1)
            .DataType = Odbc.SqlDbType.STD_LIBRARY
            .TabType = Odbc.TempTableType.STD_LIBRARY
            .SQLStatement = modReport.SQL_JOIN
            ' This join text relies on the alias l that gcTrans.Table declares for library_mstr
            ' below, so the alias and this text must change together.
            .TempTableSQL = "AND l.library_id = " & sLibIdTemp & ".library_id"
            .IncludeFilter = True
        End With

        '*****************************
        '*	Conversion SQL statement record
        '*****************************
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' The code_type test sits in the left join's ON clause, so only code_tables rows of
            ' that type are matched. Modifiers with no SIM type still appear, with a NULL SIM type
            ' description; the same test in a Where clause would drop them.
            .Table = "anes_modifier_mstr a " & _
            "inner join library_mstr l on (a.library_id = l.library_id) " & _
            "left outer join code_tables c on (a.claim_mod_sim_type = c.code and c.code_type = 'claim_mod_sim_type') "
            .Columns = "l.description, a.anes_modifier, a.unit_value, c.description, a.delete_ind, l.library_id "
            .OrderBy = "ORDER BY l.description, a.anes_modifier"
        End With

        ReDim gacColumns(6)

        For I = 1 To UBound(gacColumns)
            gacColumns(I) = New MITAREXReportColumns
            gacColumns(I).FilterType = modReport.FILTER_CHAR_FIELD
        Next I

        With gacColumns(1)
            .ColumnName = "Library Name"
            .ColumnWidth = 106
            .FilterColumn = "l.description"
            .ColumnAlias = resAlias.DESCRIPTION
            .SortOrder = 1
            .SkipLine = True
        End With

        With gacColumns(2)
            .ColumnName = "Modifier"
            .ColumnWidth = 27
            .FilterColumn = "a.anes_modifier"
            .ColumnAlias = resAlias.ANES_MODIFIER
            .SortOrder = 2
        End With

        With gacColumns(3)
            .ColumnName = "Unit Value"
            .ColumnWidth = 27
            .FilterColumn = "a.unit_value"
            .ColumnAlias = resAlias.UNIT_VALUE
        End With

        With gacColumns(4)
            .ColumnName = "SIM Type"
            .ColumnWidth = 27
            .FilterColumn = "c.description"
            .ColumnAlias = resAlias.CLAIM_MOD_SIM_TYPE
        End With

        With gacColumns(5)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "a.delete_ind"
            .FormatCol = 45
            .ColumnAlias = resAlias.HID
        End With

        With gacColumns(6)
            .ColumnName = "Library ID"
            ' This entry carries l.library_id, the last expression in the select, and it is the
            ' only entry flagged as a drill column.
            .ColumnWidth = -1
            .FilterColumn = "l.library_id"
            .DrillColumn = True
            .ColumnAlias = resAlias.LIBID
        End With
    End Sub
End Module
