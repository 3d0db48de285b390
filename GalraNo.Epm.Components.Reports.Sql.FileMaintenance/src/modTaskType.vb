' Builds the Task Type master report definition as a single select straight from task_type_mstr.
' Left joins supply the source type description and the creator and modifier names, and nine
' column entries follow. No temp table or preparation steps are set up. The nine selected
' expressions line up one-to-one, in order, with gacColumns(1) to gacColumns(9).
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Module modTaskType

    ''' --- Sets up SQL for Task Type Master Page---
    Public Sub NGSetupTaskTypeMst()

        Dim iCount As Short

        'Basic Trans object
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table  = "task_type_mstr t "
            ' The LEFT JOINs keep task types that have no matching source code or user. The
            ' code_type condition sits in the ON clause, so it limits the code_tables match
            ' without dropping task types.
            .Table &= "LEFT JOIN code_tables ct ON (t.source_type = ct.code AND ct.code_type = 'sys_task_source') "
            .Table &= "LEFT JOIN user_mstr um1 ON t.created_by = um1.user_id "
            .Table &= "LEFT JOIN user_mstr um2 ON t.modified_by = um2.user_id "

            ' Each name expression yields "last, first mi". When no user matches, every ISNULL
            ' returns an empty string, and the result is a comma followed by two spaces.
            .Columns = "t.delete_ind, task_type_id, t.description, ct.description, task_value, t.create_timestamp, " & _
                       "ISNULL(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " ISNULL(um1.first_name,'') " & _
                       gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " ISNULL(um1.mi,''), t.modify_timestamp, " & _
                       "ISNULL(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " ISNULL(um2.first_name,'') " & _
                       gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " ISNULL(um2.mi,'') "
            .OrderBy = "ORDER BY t.description"
        End With

        ' Each entry defaults to the Grp filter type; only the delete flag and timestamp columns
        ' override it.
        ReDim gacColumns(9)
        For iCount = 1 To UBound(gacColumns)
            gacColumns(iCount) = New MITAREXReportColumns
            gacColumns(iCount).FilterType = NGFilterReportColumnType.Grp
        Next iCount

        'Delete Ind
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "t.delete_ind"
            .FormatCol = 45
            .FilterType = NGFilterReportColumnType.IncludeSoftDeletes
            .ColumnAlias = SQLID.Hid
        End With

        'Task ID
        With gacColumns(2)
            .ColumnName = "Task ID"
            ' Width -1 together with DrillColumn is the same pair of settings the workgroup report
            ' gives its ID column.
            .ColumnWidth = -1
            .FilterColumn = "task_type_id"
            .DrillColumn = True
            .ColumnAlias = SQLID.taskNbr
        End With

        'Task Type Name
        With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 80
            .FilterColumn = "t.description"
            .ColumnAlias = SQLID.taskDesc
            .SortOrder = 1
        End With

        'Task Type Src Ind
        With gacColumns(4)
            .ColumnName = "Src Type"
            .ColumnWidth = 80
            .FilterColumn = "ct.description"
            .ColumnAlias = SQLID.taskSourceType
        End With

        'Task Value
        With gacColumns(5)
            .ColumnName = "Task Value"
            .ColumnWidth = 60
            .FilterColumn = "task_value"
            .ColumnAlias = SQLID.taskValue
        End With

        'Create Timestamp
        With gacColumns(6)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "t.create_timestamp"
            .FormatCol = 39
            .FilterType = NGFilterReportColumnType.TimeStamp
            .ColumnAlias = SQLID.CreateDate
        End With

        'Created By
        With gacColumns(7)
            ' This column has no FilterColumn because its value is a computed name expression
            ' rather than a plain column; the same holds for Modified By.
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .ColumnAlias = SQLID.CreateId
        End With

        'Modify Timestamp
        With gacColumns(8)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "t.modify_timestamp"
            .FormatCol = 39
            .FilterType = NGFilterReportColumnType.TimeStamp
            .ColumnAlias = SQLID.ModifyDate
        End With

        'Modified By
        With gacColumns(9)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .ColumnAlias = SQLID.ModifyID
        End With

    End Sub

End Module
