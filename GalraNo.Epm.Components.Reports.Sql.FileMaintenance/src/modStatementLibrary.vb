' Sets up the statement library report. It lists libraries of type 'ST' once per linked practice,
' joined to the message referenced by ins_message_id, with creator and modifier names built from
' user_mstr. Two temp tables, one named with "PR" and one with "LB", back two filter fields whose
' conditions reference the pl and lm aliases of the main query. gcTrans queries the base tables
' directly, and its twelve select expressions line up in order with gacColumns(1) to
' gacColumns(12). Errors are passed to gcMisc.MMErrorMsg and then to gcMisc.ReRaiseError.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.modReport
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRptsGlobals
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Misc


Module modStatementLibrary
    Sub NGStatementLibrary()

        ' Any runtime error below jumps to ProcError, including an index past the twelve ReDim'd
        ' columns.
        On Error GoTo ProcError

        Dim sPRName As String
        Dim sLBName As String

        Dim lIndex As Short
        'Set the number of temp tables
        'UPGRADE_NOTE: Object gacTempTbls may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacTempTbls = Nothing
        ' Elements 1 and 2 are filled and used; element 0 stays unset.
        ReDim gacTempTbls(2)

        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        'Set the names of the temp tables
        sPRName = gcReportMisc.GetRptTempTableName("PR")
        sLBName = gcReportMisc.GetRptTempTableName("LB")

        'Set Temp Table: Practice Revenue
        With gacTempTbls(1)
            .TempTblName = sPRName
            ' TempTblType 6 equals the TabType of filter field 1, and 53 below equals the TabType
            ' of filter field 2, which pairs each temp table with its filter.
            .TempTblType = 6
            .TempTblAll = True
        End With

        'Set Temp Table: Library Maintenance
        With gacTempTbls(2)
            .TempTblName = sLBName
            .TempTblType = 53
            .TempTblAll = True
        End With

        'UPGRADE_NOTE: Object gacFilterFields may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacFilterFields = Nothing
        ReDim gacFilterFields(2)

        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next

        'Set the filter field attributes.
        With gacFilterFields(1)
            .DataType = 21
            .TabType = 6
            ' This report prepares no gacTransTS statements, and both filter fields carry
            ' SQLStatement -1.
            .SQLStatement = -1
            ' The condition uses alias pl, defined in gcTrans.Table below. It starts with AND
            ' because the main query already has a WHERE clause.
            .TempTableSQL = " AND pl.practice_id = " & sPRName & ".practice_id "
            .IncludeFilter = True
        End With

        'Set the filter field attributes.
        With gacFilterFields(2)
            .DataType = 21
            .TabType = 53
            .SQLStatement = -1
            .TempTableSQL = " AND lm.library_id = " & sLBName & ".library_id "
            .IncludeFilter = True
        End With

        'Set the gcTrans attributes.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' Only the message join is a LEFT JOIN. A library with no ins_message_id, or with one
            ' missing from statement_message_mstr, still appears, with a null message code. The
            ' comma-listed tables are joined through the WHERE conditions.
            .Table = "statement_library_mstr slm " & "LEFT JOIN statement_message_mstr smm ON slm.ins_message_id = smm.statement_msg_id, " & "library_mstr lm, " & "practice_libraries pl, " & "practice p, " & "user_mstr u, " & "user_mstr u2"
            ' These twelve expressions are in the same order as gacColumns. Both name expressions
            ' give "last, first mi", with isnull turning missing parts into empty strings; for
            ' example, last 'A', first 'B' and a null mi give 'A, B '.
            .Columns = "p.practice_name, lm.description, lm.delete_ind, slm.note, smm.message_code, slm.short_msg_ind, slm.long_msg_ind, slm.report_message_display, " _
                      & "isnull(u.last_name,'') " _
                      & gcODBC.GetDBConcat() & " ', ' " _
                      & gcODBC.GetDBConcat() & " isnull(u.first_name,'') " _
                      & gcODBC.GetDBConcat() & " ' ' " _
                      & gcODBC.GetDBConcat() & " isnull(u.mi,''), " _
                      & "lm.create_timestamp, " _
                      & "isnull(u2.last_name,'') " _
                      & gcODBC.GetDBConcat() & " ', ' " _
                      & gcODBC.GetDBConcat() & " isnull(u2.first_name,'') " _
                      & gcODBC.GetDBConcat() & " ' ' " _
                      & gcODBC.GetDBConcat() & " isnull(u2.mi,''), " _
                      & "lm.modify_timestamp "
            ' Sorting by practice first matches the Prac Name column's SortOrder 1 and
            ' ColumnGroupBy, and the Name column's SortOrder 2.
            .OrderBy = "ORDER BY p.practice_name, lm.description"
            ' All of these are inner joins. A library is left out unless it has a
            ' practice_libraries link of type 'ST' and created_by and modified_by values found in
            ' user_mstr. A library linked to two practices appears twice, once for each practice.
            .Where = "WHERE slm.statement_lib_id = lm.library_id " & "AND lm.library_type = 'ST' " & "AND pl.library_id = lm.library_id " & "AND pl.library_type = 'ST' " & "AND p.practice_id = pl.practice_id " & "AND u.user_id = lm.created_by " & "AND u2.user_id = lm.modified_by "
        End With

        'UPGRADE_NOTE: Object gacColumns may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        gacColumns = Nothing
        ' There are twelve entries. Each block below advances lIndex by one, so block order sets
        ' the column position and the last block must land on 12.
        ReDim gacColumns(12)

        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New MITAREXReportColumns
            gacColumns(lIndex).FilterType = 6
        Next

        lIndex = 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "p.practice_name"

            .ColumnGroupBy = True
            .SortOrder = 1
            .ColumnAlias = 1
            .FilterType = 1
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "lm.description"
            .SortOrder = 2
            .ColumnAlias = 259
            .FilterType = 1
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "lm.delete_ind"
            .FormatCol = 45
            ' Repeats the default FilterType 6 already set in the loop.
            .FilterType = 6
            .ColumnAlias = 492
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Note"
            .ColumnWidth = 60
            .FilterColumn = "slm.note"
            .ColumnAlias = 154
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Ins Msg Code"
            .ColumnWidth = 60
            .FilterColumn = "smm.message_code"
            .ColumnAlias = 1892
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Short Msg Ind"
            .ColumnWidth = 24
            .FilterColumn = "slm.short_msg_ind"
            .FormatCol = 45
            .ColumnAlias = 1893
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Long Msg Ind"
            .ColumnWidth = 24
            .FilterColumn = "slm.long_msg_ind"
            .FormatCol = 45
            .ColumnAlias = 1894
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Message Codes"
            .ColumnWidth = 146
            .FilterColumn = "slm.report_message_display"
            .ColumnAlias = 1895
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' No stored column holds the composed name, so the filter column is the same
            ' expression as the Created By select item. The two have to change together.
            .FilterColumn = "isnull(u.last_name,'') " _
                                   & gcODBC.GetDBConcat() & " ', ' " _
                                   & gcODBC.GetDBConcat() & " isnull(u.first_name,'') " _
                                   & gcODBC.GetDBConcat() & " ' ' " _
                                   & gcODBC.GetDBConcat() & " isnull(u.mi,'')"
            .ColumnAlias = 202
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "lm.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201

            .FilterType = 9
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' Same pattern over u2, the user row matched to modified_by.
            .FilterColumn = "isnull(u2.last_name,'') " _
                                   & gcODBC.GetDBConcat() & " ', ' " _
                                   & gcODBC.GetDBConcat() & " isnull(u2.first_name,'') " _
                                   & gcODBC.GetDBConcat() & " ' ' " _
                                   & gcODBC.GetDBConcat() & " isnull(u2.mi,'')"
            .ColumnAlias = 204
        End With

        lIndex = lIndex + 1
        'Set the gacColumns() attributes.
        With gacColumns(lIndex)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "lm.modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 66
        End With

' Reached both by falling through after the last column is set and by the jump from ProcError, so
' gcMisc.ReRaiseError runs on both paths before the sub exits.
Errout:
        gcMisc.ReRaiseError()
        Exit Sub

ProcError:
        ' Passes Err and the module and procedure names to gcMisc.MMErrorMsg, then continues at
        ' Errout.
        gcMisc.MMErrorMsg(Err, "modStatementLibrary", "NGStatementLibrary")
        GoTo Errout

    End Sub
End Module
