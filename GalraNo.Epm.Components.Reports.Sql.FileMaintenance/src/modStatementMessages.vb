''' <summary>
''' Configures the statement-message report by filling the shared gcTrans with a SELECT over
''' statement_message_mstr and rebuilding the shared gacColumns array with one column definition per
''' selected expression. Both user_mstr joins are LEFT joins, so a message whose creator or modifier
''' has no user row still appears, with a name built from empty pieces. The position of each
''' gacColumns entry, counted from 1, follows the position of the matching expression in .Columns.
''' The two lists must therefore be changed together.
''' </summary>
Module modStatementMessages

    Public Sub NGStatementMessages()
        ' A fresh transaction object replaces whatever an earlier report setup left in the shared
        ' gcTrans.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()

            .Trans = "SELECT"
            .Table = "statement_message_mstr smm "
            .Table &= "LEFT JOIN user_mstr um1 ON smm.created_by = um1.user_id "
            .Table &= "LEFT JOIN user_mstr um2 ON smm.modified_by = um2.user_id "

            ' Each user name is built as last name, comma, first name, space, middle initial,
            ' using the database-specific operator from GetDBConcat. ISNULL turns a missing part
            ' into an empty string, so one null part does not null the whole name. For example,
            ' last Smith, first Ann and no initial gives "Smith, Ann ".
            .Columns = "smm.message_code, smm.description, smm.short_msg, smm.long_msg, smm.note, smm.create_timestamp, " _
                & "ISNULL(um1.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " ISNULL(um1.first_name,'') " _
                & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " ISNULL(um1.mi,''), " _
                & "smm.modify_timestamp, " _
                & "ISNULL(um2.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " ISNULL(um2.first_name,'') " _
                & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " ISNULL(um2.mi,''), " _
                & "smm.delete_ind, statement_msg_id "
            ' Sorts by code, then description, which matches SortOrder 1 and 2 on the first two
            ' column definitions below.
            .OrderBy = "ORDER BY smm.message_code, smm.description"

        End With ' gcTrans

        gacColumns = Nothing
        ' 12 - 1 gives an upper bound of 11, so slots 1 to 11 hold the eleven selected expressions
        ' and slot 0 stays Nothing.
        ReDim gacColumns(12 - 1)

        Dim shIndex As Short

        ' Every column starts as a text filter; the two date columns and the check-box column
        ' override this below.
        For shIndex = 1 To UBound(gacColumns)
            gacColumns(shIndex) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(shIndex).FilterType = FILTER_TEXT

        Next ' shIndex

        With gacColumns(1)
            .ColumnName = "Msg Code"
            .ColumnWidth = 53
            .FilterColumn = "smm.message_code"
            .ColumnAlias = 1854
            .SortOrder = 1
        End With ' gacCols(1)

        With gacColumns(2)
            .ColumnName = "Description"
            .ColumnWidth = 93
            .FilterColumn = "smm.description"
            .ColumnAlias = 1855
            .SortOrder = 2
            .RepeatColumn = True
        End With ' gacCols(2)

        With gacColumns(3)
            .ColumnName = "Short Msg"
            .ColumnWidth = 146
            .FilterColumn = "smm.short_msg"
            .ColumnAlias = 1856
        End With ' gacCols(3)

        With gacColumns(4)
            .ColumnName = "Long Msg"
            .ColumnWidth = 146
            .FilterColumn = "smm.long_msg"
            .ColumnAlias = 1857
        End With ' gacCols(4)

        With gacColumns(5)
            .ColumnName = "Note"
            .ColumnWidth = 146
            .FilterColumn = "smm.note"
            .ColumnAlias = 1858
        End With ' gacCols(5)

        With gacColumns(6)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "smm.create_timestamp"
            .FormatCol = SHOW_DATE
            .FilterType = FILTER_DATE
            .ColumnAlias = 64
        End With ' gacCols(6)

        With gacColumns(7)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um1.name"
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            ' The SQL column lists the name parts first name first, while the filter column uses
            ' the last-name-first order of the displayed value.
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = SHOW_AS_USER_NAME
            .ColumnAlias = 65
        End With ' gacCols(7)

        With gacColumns(8)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "smm.modify_timestamp"
            .FormatCol = SHOW_DATE
            .FilterType = FILTER_DATE
            .ColumnAlias = 66
        End With ' gacCols(8)

        With gacColumns(9)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = SHOW_AS_USER_NAME
            .ColumnAlias = 67
        End With ' gacCols(9)

        With gacColumns(10)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "smm.delete_ind"
            .FilterType = FILTER_CHECK_BOX
            .FormatCol = SHOW_CHECK_Y
            .ColumnAlias = 492
        End With ' gacCols(10)

        ' statement_msg_id is the last selected expression and is marked as the drill column.
        With gacColumns(11)
            .ColumnName = "ID"
            .ColumnWidth = -1
            .FilterColumn = "statement_msg_id"
            .ColumnAlias = 1220
            .DrillColumn = True
        End With ' gacCols(11)

    End Sub
End Module
