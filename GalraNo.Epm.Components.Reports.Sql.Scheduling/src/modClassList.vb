' Builds the classification report definition in the shared report globals: one temp table, a
' create statement and an insert statement, the main select, and four report columns. The insert
' copies each classification of the current practice, together with the resource ID of each
' member. The main select then joins those rows to resources to show member names. Classifications
' with no members still appear because both joins are LEFT JOINs, which leave the resource columns
' null.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Misc

Module modClassList

#Region "Report Setup"
    '**********************************************************
    '
    '   Name: NGSetupClassification
    '
    '   Description: Setup the classification report.
    '
    '**********************************************************
    Public Sub NGSetupClassification()

        ' Clearing before ReDim drops entries left from any earlier report. Only indexes 1 to
        ' UBound are populated; slot 0 stays empty.
        gacTempTbls = Nothing

        ReDim gacTempTbls(1)
        Dim nTbl As Short

        For nTbl = 1 To UBound(gacTempTbls)
            gacTempTbls(nTbl) = New BelraVo
        Next nTbl

        Dim sTmpTblName As String
        sTmpTblName = gcReportMisc.GetRptTempTableName("FI")

        With gacTempTbls(1)
            .TempTblName = sTmpTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(2)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(2)
        Dim nTrans As Short

        For nTrans = 1 To UBound(gacTransTS)
            gacTransTS(nTrans) = New MITAREXTransTSType
            gayFilterSQLType(nTrans) = 1
        Next nTrans

        Dim sTSSql As String
        ' resource_id is nullable because the LEFT JOIN yields null for a classification with no
        ' members. The table has no practice_id column, so practice filtering happens only in the
        ' insert.
        sTSSql = gcODBC.CreateTempTableConversion(sTmpTblName, Nothing) & " (" & _
                    "class_id uniqueidentifier null, " & _
                    "description varchar(30) null, " & _
                    "details varchar(255) null, " & _
                    "resource_id uniqueidentifier null" & _
                     ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sTSSql

        ' This insert fills the table defined by statement 1, so it has to run after that
        ' statement.
        sTSSql = "INSERT into " & sTmpTblName & " "
        sTSSql = sTSSql & "SELECT c.class_id, c.description, c.details, cm.resource_id " & " "
        sTSSql = sTSSql & "FROM classifications c LEFT JOIN class_members cm ON (c.practice_id = cm.practice_id and c.class_id = cm.class_id) "
        ' Quotes in the practice ID are doubled to keep the value inside the SQL literal.
        sTSSql = sTSSql & "WHERE c.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "

        gacTransTS(2).Sql = sTSSql

        ' No Where is set, so the main select reads every temp table row, which the insert has
        ' already limited to one practice.
        gcTrans = New MITAREXTransType()
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTmpTblName & " fin" & _
                " LEFT JOIN resources res ON (fin.resource_id = res.resource_id) "
            .Columns = "fin.description, " & _
                "fin.details, " & _
                "res.description, " & _
                "fin.class_id"

            .OrderBy = "order by fin.description, res.description"
        End With

        gacColumns = Nothing
        ReDim gacColumns(4)
        Dim nColumn As Short

        For nColumn = 1 To UBound(gacColumns)
            gacColumns(nColumn) = New MITAREXReportColumns
            gacColumns(nColumn).FilterType = 6
        Next nColumn

        ' The four columns follow the .Columns list in order. SortOrder 1 and 2 match the ORDER BY
        ' on classification description, then resource description. Details carry no sort order.
        With gacColumns(1)
            .ColumnName = "Classification"
            .ColumnWidth = 80
            .SkipLine = True
            .FilterColumn = "fin.description"
            .ColumnAlias = 702
            .SortOrder = 1
        End With

        With gacColumns(2)
            .ColumnName = "Details"
            .ColumnWidth = 240
            .FilterColumn = "fin.details"
            .ColumnAlias = 986
        End With

        With gacColumns(3)
            .ColumnName = "Member Resources"
            .ColumnWidth = 80
            .FilterColumn = "res.description"
            .SortOrder = 2
            .RepeatColumn = True
            .ColumnAlias = 987
        End With

        With gacColumns(4)
            .ColumnName = "Class ID"
            .ColumnWidth = -1
            .FilterColumn = "fin.class_id"
            .DrillColumn = True
            .ColumnAlias = 988
        End With
    End Sub 'NGSetupClassification
#End Region

End Module 'modClassList
