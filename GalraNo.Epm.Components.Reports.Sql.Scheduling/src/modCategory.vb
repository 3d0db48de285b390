' Builds the category list report definition by filling shared global arrays that are read after
' this routine returns. Two temp tables are registered. Two statements then create the first table
' and fill it with each category of the current practice, paired with its member events. The main
' select joins that table to events. The column array maps each select-list entry, in order, to a
' report column with its sort, repeat and drill settings.
#Region "Imports"

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Misc

#End Region

Module modCategory

#Region "Setup Report"
    '**********************************************************
    '
    '   Name: NGSetupCategoryList
    '
    '   Description: Setup category list report
    '
    '**********************************************************
    Public Sub NGSetupCategoryList()

        ' Each global array is cleared before ReDim so no entries from an earlier report setup
        ' survive. Slot 0 is left unused, and only indexes 1 to UBound are filled.
        gacTempTbls = Nothing

        ReDim gacTempTbls(2)
        Dim nTbl As Short

        For nTbl = 1 To UBound(gacTempTbls)
            gacTempTbls(nTbl) = New BelraVo
        Next nTbl

        Dim sTmpTblName As String
        Dim sTmpTblName2 As String
        sTmpTblName = gcReportMisc.GetRptTempTableName("CE")
        sTmpTblName2 = gcReportMisc.GetRptTempTableName("CA")

        ' Table 1 holds the category and event rows built below. Table 2 is referred to only by
        ' the filter field's join fragment.
        With gacTempTbls(1)
            .TempTblName = sTmpTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sTmpTblName2
            .TempTblType = 5
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(2)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(2)
        Dim nTrans As Short

        ' Every statement gets filter SQL type 1. Slot 1 defines the temp table and slot 2 inserts
        ' into it, so the insert depends on the table the first statement creates.
        For nTrans = 1 To UBound(gacTransTS)
            gacTransTS(nTrans) = New MITAREXTransTSType
            gayFilterSQLType(nTrans) = 1
        Next nTrans

        Dim sTSSql As String
        ' event_id is nullable because the LEFT JOIN in the insert yields a null event_id for a
        ' category with no members.
        sTSSql = gcODBC.CreateTempTableConversion(sTmpTblName, Nothing) & " (" & "practice_id char(4) not null, " & _
                    "category_id uniqueidentifier not null, " & _
                    "category varchar(30) not null, " & _
                    "event_id uniqueidentifier null" & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sTSSql

        sTSSql = "INSERT into " & sTmpTblName & " "
        sTSSql = sTSSql & "SELECT c.practice_id, c.category_id, c.category, cm.event_id " & " "
        sTSSql = sTSSql & "FROM categories c LEFT JOIN category_members cm ON (c.practice_id = cm.practice_id and c.category_id = cm.category_id) "
        ' Single quotes in the practice ID are doubled so the value stays inside the SQL literal;
        ' for example, A'B becomes 'A''B'.
        sTSSql = sTSSql & " WHERE c.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "

        gacTransTS(2).Sql = sTSSql

        gacFilterFields = Nothing
        ReDim gacFilterFields(1)

        Dim nFilterField As Short

        For nFilterField = 1 To UBound(gacFilterFields)
            gacFilterFields(nFilterField) = New MITAREXRptFilterFields
        Next nFilterField

        With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(5)
            .SQLStatement = 2
            ' The fragment uses alias c, which exists in the insert statement's FROM clause and
            ' not in the main select. It matches categories to the category IDs held in the second
            ' temp table.
            .TempTableSQL = "AND c.category_id = " & sTmpTblName2 & ".category_id"
            .IncludeFilter = True
        End With

        gcTrans = New MITAREXTransType()
        With gcTrans
            .Init()
            .Trans = "select"
            ' The LEFT JOIN keeps rows whose event_id is null, so a category with no member events
            ' still prints, with an empty event.
            .Table = sTmpTblName & " fin" & _
                " LEFT JOIN events ev ON (fin.practice_id = ev.practice_id and fin.event_id = ev.event_id)"

            .Columns = "fin.category, " & _
                "ev.event, " & _
                                "fin.category_id"

            ' The temp table already holds only this practice's rows, so this repeats the insert's
            ' practice filter against fin.
            .Where = "where fin.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            .OrderBy = "order by category, ev.event"
        End With

        gacColumns = Nothing
        ReDim gacColumns(3)
        Dim nColumn As Short

        ' Every column starts with filter type 6, and column 1 then overrides it with 1.
        For nColumn = 1 To UBound(gacColumns)
            gacColumns(nColumn) = New MITAREXReportColumns
            gacColumns(nColumn).FilterType = 6
        Next nColumn

        ' Columns 1 to 3 line up with the three entries of .Columns in order. SortOrder 1 and 2
        ' mirror the ORDER BY on category, then event.
        With gacColumns(1)
            .ColumnName = "Category"
            .ColumnWidth = 106
            .SkipLine = True
            .FilterColumn = "fin.category"
            .SortOrder = 1
            .ColumnAlias = 702
            .FilterType = 1
        End With

        With gacColumns(2)
            .ColumnName = "Member Events"
            .ColumnWidth = 106
            .FilterColumn = "ev.event"
            .SortOrder = 2
            .RepeatColumn = True
            .ColumnAlias = 452
        End With

        With gacColumns(3)
            .ColumnName = "Category ID"
            .ColumnWidth = -1
            .FilterColumn = "fin.category_id"
            .DrillColumn = True
            .ColumnAlias = 985
        End With
    End Sub 'NGSetupCategoryList

#End Region

End Module 'modCategory
