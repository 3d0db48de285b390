' Prepares a listing of the sim_exception rows that belong to one library, given that library's
' ID. It fills the shared gcTrans with a select that pulls in the library description and builds
' the creator's and modifier's names inside the SQL. It then rebuilds gacColumns with nine column
' definitions in the same order as the nine select fields. The library ID is passed ByRef but is
' only read here.
Option Strict Off
Option Explicit On
Module modSIMExc
    Public Sub NGSetupSIMExceptions(ByRef sLibraryID As String)
        Dim iCols As Short

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "sim_exception sie "
            ' The INNER JOIN drops any exception whose service_item_lib_id has no library_mstr
            ' row, while the LEFT joins to user_mstr keep rows with unknown users.
            .Table = .Table & "INNER JOIN library_mstr l ON sie.service_item_lib_id = l.library_id "
            .Table = .Table & "LEFT JOIN user_mstr um1 ON sie.created_by = um1.user_id "
            .Table = .Table & "LEFT JOIN user_mstr um2 ON sie.modified_by = um2.user_id "
            ' Each name is a single field built as last, comma-space, first, space, middle, using
            ' the operator from gcODBC.GetDBConcat(). ISNULL turns a missing part into an empty
            ' string, so last Lee, first Ann and a NULL middle initial give "Lee, Ann " with a
            ' trailing space.
            .Columns = "l.description, sie.description, sie.create_timestamp, ISNULL(um1.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um1.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um1.mi,''), sie.modify_timestamp, ISNULL(um2.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um2.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um2.mi,''), sie.delete_ind, sie.service_item_lib_id, sim_exception_id"
            ' Replace doubles every single quote so the ID stays one literal: an ID of ab'c is
            ' written as 'ab''c'.
            .Where = "WHERE sie.service_item_lib_id = '" & Replace(sLibraryID, "'", "''") & "' "
            .OrderBy = "ORDER BY l.description, sie.description"
        End With

        ' *******************Begin Modifying Section*************************************
        ' ___________________________________________________________________________________
        ' ___________________________________________________________________________________

        'Create the report columns
        ReDim gacColumns(9)

        ' Index 0 stays Nothing. All columns default to filter type 6, and only columns 3 and 5
        ' (date, 9) and column 7 (4) change it.
        For iCols = 1 To UBound(gacColumns)
            gacColumns(iCols) = New MITAREXReportColumns
            gacColumns(iCols).FilterType = 6 'char pattern filter
        Next iCols

        With gacColumns(1)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "l.description"
            .SkipLine = True
            .ColumnAlias = 702 'Description
            ' SortOrder 1 here and 2 on the next column mirror the ORDER BY on l.description, then
            ' sie.description.
            .SortOrder = 1
        End With
        With gacColumns(2)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "sie.description"
            .ColumnAlias = 1521 'SIM 
            .SortOrder = 2
            .RepeatColumn = True
        End With
        With gacColumns(3)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "sie.create_timestamp"
            .FormatCol = 39 'Date short
            .ColumnAlias = 64 'Create Date
            .FilterType = 9
        End With
        With gacColumns(4)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um1.name"
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16 'Short name format
            .ColumnAlias = 65 'Created By
        End With
        With gacColumns(5)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "sie.modify_timestamp"
            .FormatCol = 39 'Date short
            .ColumnAlias = 66 'Modify Date
            .FilterType = 9 'Date filter


        End With
        With gacColumns(6)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16 'Short name format
            .ColumnAlias = 67 'Modified By
        End With

        ' Hid is the seventh column because sie.delete_ind is the seventh select field.
        With gacColumns(7)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "sie.delete_ind"
            .FilterType = 4 'HID filter
            .FormatCol = 45 'Checkbox, short

            .ColumnAlias = 492 'HID
        End With

        ' Columns 8 and 9 read the last two select fields, the library ID and sim_exception_id,
        ' and only column 8 is flagged as the drill column.
        With gacColumns(8)
            .ColumnName = "Library ID"
            .ColumnWidth = -1
            .FilterColumn = "service_item_lib_id"
            .DrillColumn = True
            .ColumnAlias = 1322 'Library ID
        End With

        With gacColumns(9)
            .ColumnName = "SIM ID"
            .ColumnWidth = -1
            .FilterColumn = "sim_exception_id"
            .ColumnType = 3
            .ColumnAlias = 1220 'Exception ID
        End With

        ' _______________________________________________________________________
        ' ___________________________________________________________________________________
        ' *******************End Modifying Section*************************************
    End Sub
End Module
