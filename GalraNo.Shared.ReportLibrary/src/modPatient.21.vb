' Builds the SQL text behind patient reports, handing results back through ByRef strings, return
' values or module-level state rather than running the statements here. SPTable produces a CREATE
' TABLE and an INSERT ... EXEC pair for reports backed by a stored procedure, and ProblemsTable
' produces the same pair for the Problems tab, with its WHERE text from ProblemsWhereFilterSQL.
' BuildTransTypeSP and BuildTransTypeView replace the shared gcTrans object with a select over a
' temp table or view, filtered by the shared gacColumns array. The two location functions read the
' user's location settings through SmartDataReader and return quoted, comma-separated location
' ids. Errors are logged and the callers get empty or partly built strings.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.[Shared].CmnDlgs
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.[Shared].UserSecurity
Imports GalraNo.Data
Imports GalraNo.Contract.Audit.Common

Partial Module modPatient

    ''' <summary>
    ''' Registers one temp table in the shared gacTempTbls array at index ArraySize. ReDim Preserve
    ''' keeps earlier entries, so callers pass consecutive indexes. A bound lower than the current
    ''' one truncates the array, and an index already in use is overwritten by the new entry.
    ''' </summary>
    Private Sub CreateTempTableArray(ByVal ArraySize As Short, ByVal TempTableName As String)

        ' Add Report Temp Tables as source for query
        ReDim Preserve gacTempTbls(ArraySize)
        ' A fresh BelraVo goes into the slot, so nothing carries over from any entry that ReDim
        ' Preserve kept at this index.
        gacTempTbls(ArraySize) = New BelraVo
        With gacTempTbls(ArraySize)
            .TempTblName = TempTableName
            .TempTblType = 1
            .TempTblAll = False
        End With

    End Sub

    ''' <summary>
    ''' Fills CreateTableSQL and InsertIntoSQL for a stored-procedure report whose output lands in
    ''' SPTmpTbl. Both outputs are cleared first and only assigned at the end, so when the database
    ''' is not SQL Server, or an error jumps to L1, the caller gets empty strings.
    ''' </summary>
    Private Sub SPTable(ByVal SPTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        On Error GoTo L1
        Dim CreateTable As String = String.Empty
        Dim sInsertInto As String = String.Empty
        Dim sAndOr As String = String.Empty

        CreateTableSQL = String.Empty
        InsertIntoSQL = String.Empty

        ' Create temp table
        If geDBType = DatabaseType.SqlServer Then

            ' Each column of every DbObject becomes "name type(length) null,". For example, a
            ' varchar column patient_name of length 50 that allows nulls gives "patient_name
            ' varchar(50) null,". A column that does not allow nulls gets no nullability keyword
            ' at all.
            CreateTable = "create table " + SPTmpTbl + "  ("
            For Each objDBObject As ZALRONIXDbObject In gcReport.DbObjects
                For Each objColumn In objDBObject.Columns
                    CreateTable &= objColumn.ColumnName + " " + objColumn.SPColumnSQLDataType + "(" + CStr(objColumn.SPColumnLength) + ") " +
                                    IIf(objColumn.SPColumnSQLNull = True, "null", "") + ","
                Next
            Next

            ' Drops the trailing comma left by the loop. With no columns, the statement ends up as
            ' "create table X  ( )".
            If CreateTable.EndsWith(",") Then
                CreateTable = CreateTable.Remove(CreateTable.Length - 1, 1)
            End If

            CreateTable = CreateTable & " )"


            ' The procedure executed is always the first DbObject's, while parameters below are
            ' gathered from every DbObject. EXEC binds them by position, so their collection order
            ' must match the procedure's parameter order.
            sInsertInto = "INSERT into " + SPTmpTbl + " EXEC " & gcReport.DbObjects(0).DBObjectName

            For Each objDBObject As ZALRONIXDbObject In gcReport.DbObjects

                For Each objColumn As ZALRONIXColumn In objDBObject.ParameterColumns

                    ' The literal values "EnterpriseID" and "PracticeID" act as placeholders and
                    ' are swapped for the current session's enterprise and practice ids. Any other
                    ' value is passed through unchanged.
                    Dim FieldValue As String = objColumn.FieldValue
                    ' Substitute Enterprise and PracticeID
                    If Not String.IsNullOrEmpty(FieldValue) Then

                        If FieldValue = "EnterpriseID" Then
                            FieldValue = gsEnterpriseID
                        End If

                        If FieldValue = "PracticeID" Then
                            FieldValue = gsPracticeID
                        End If

                    End If

                    ' Only varchar parameters are appended, each as an escaped, quoted literal;
                    ' for example, O'Neil becomes 'O''Neil'. Parameters of any other SQL type add
                    ' nothing to the EXEC list.
                    If objColumn.SPColumnSQLDataType = "varchar" Then
                        sInsertInto = sInsertInto & " '" & EscapeSqlText(FieldValue) & "',"
                    End If
                Next
            Next

            ' Removes the trailing comma. If no varchar parameter exists, the statement ends with
            ' the bare procedure name.
            If sInsertInto.EndsWith(",") Then
                sInsertInto = sInsertInto.Remove(sInsertInto.Length - 1, 1)
            End If

        End If

        CreateTableSQL = CreateTable
        InsertIntoSQL = sInsertInto

L0:
        Exit Sub

L1:
        ' This handler only logs the error, without DisplayError. Resume L0 then exits with
        ' whatever the outputs held, which is empty unless the failure came after the final
        ' assignments.
        Err().Source = "modPatient.SPTable"
        WriteErrorLog(Err(), "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Replaces gcTrans with a select over the stored-procedure temp table sSPTmpTbl. The order
    ''' comes from gacColumns(1) and the WHERE text from the filter columns. Slot 0 of gacColumns is
    ''' never read, so the array must hold at least one real column at index 1.
    ''' </summary>
    Private Sub BuildTransTypeSP(ByRef sColumns As String, ByRef sSPTmpTbl As String)
        Dim iIndex As Short
        Dim iParaCount As Short
        Dim sWhereClause As String
        Dim sWhere As String

        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select "
            .Table = sSPTmpTbl
            .Columns = String.Empty
            ' With an empty sColumns the column list stays empty, and the caller must supply
            ' columns elsewhere for the select to be complete.
            If Len(sColumns) > 0 Then
                .Columns &= sColumns
            End If
            .OrderBy = "order by " & gacColumns(1).FilterColumn
            ' " where 1 = 1 " gives every later fragment something to attach to, and with no
            ' active filter it is the whole clause.
            .Where = " where 1 = 1 "

            sWhereClause = String.Empty
            iParaCount = 0
            For iIndex = 1 To gacColumns.Length - 1

                sWhere = String.Empty
                ' A column contributes only when it has a filter expression and a filter column.
                ' Because And does not short-circuit, both sides are always evaluated.
                If (gacColumns(iIndex).FilterExp <> ZALRONIXColumn.Expression.None_Expression) And _
                   (gacColumns(iIndex).FilterColumn <> Nothing) Then

                    ' Only these six filter types produce WHERE text. Any other filter type is
                    ' skipped, even when its expression is set.
                    Select Case gacColumns(iIndex).FilterType
                        Case ZALRONIXColumn.FieldFilter.Value_Filter, ZALRONIXColumn.FieldFilter.Provider_Filter, ZALRONIXColumn.FieldFilter.User_Filter, _
                             ZALRONIXColumn.FieldFilter.Practice_Filter, ZALRONIXColumn.FieldFilter.EnterPrise_Filter, _
                             ZALRONIXColumn.FieldFilter.Entity_filter
                            ' iParaCount counts the filters already added (0 for the first) and is
                            ' passed on so FormatSQLWhereExp can shape each fragment by its
                            ' position. A single ") " is appended after the loop, so the combined
                            ' fragments must leave exactly one parenthesis open for the clause to
                            ' balance.
                            sWhere = FormatSQLWhereExp(gacColumns(iIndex).FilterData, gacColumns(iIndex).FilterExp, gacColumns(iIndex).FilterType, gacColumns(iIndex).FilterColumn, gacColumns(iIndex).ANDOR, iParaCount, gacColumns(iIndex).TableName, "")
                            iParaCount = iParaCount + 1
                            sWhereClause &= sWhere

                    End Select

                End If
            Next

            ' The closing parenthesis is added only when at least two characters of filter text
            ' were produced. With no qualifying filter, Where stays " where 1 = 1 ".
            If (sWhereClause.Length > 1) Then
                sWhereClause &= ") "
            End If
            .Where &= sWhereClause
        End With

    End Sub

    ''' <summary>
    ''' Same filter loop as BuildTransTypeSP, but the select reads from the view sViewName and takes
    ''' sColumns as the full column list. OrderBy is not set here, so only whatever Init leaves
    ''' applies.
    ''' </summary>
    Private Sub BuildTransTypeView(ByRef sColumns As String, ByRef sViewName As String)
        Dim iIndex As Short
        Dim iParaCount As Short
        Dim sWhereClause As String
        Dim sWhere As String

        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select "
            .Table = sViewName
            .Columns = sColumns
            .Where = " where 1 = 1 "

            sWhereClause = String.Empty
            iParaCount = 0
            ' Index 0 of gacColumns is skipped here too, so both builders read the same slots 1
            ' through the upper bound.
            For iIndex = 1 To gacColumns.Length - 1

                sWhere = String.Empty
                If (gacColumns(iIndex).FilterExp <> ZALRONIXColumn.Expression.None_Expression) And _
                   (gacColumns(iIndex).FilterColumn <> Nothing) Then

                    Select Case gacColumns(iIndex).FilterType
                        Case ZALRONIXColumn.FieldFilter.Value_Filter, ZALRONIXColumn.FieldFilter.Provider_Filter, ZALRONIXColumn.FieldFilter.User_Filter, _
                             ZALRONIXColumn.FieldFilter.Practice_Filter, ZALRONIXColumn.FieldFilter.EnterPrise_Filter, _
                             ZALRONIXColumn.FieldFilter.Entity_filter
                            sWhere = FormatSQLWhereExp(gacColumns(iIndex).FilterData, gacColumns(iIndex).FilterExp, gacColumns(iIndex).FilterType, gacColumns(iIndex).FilterColumn, gacColumns(iIndex).ANDOR, iParaCount, gacColumns(iIndex).TableName, "")
                            iParaCount = iParaCount + 1
                            sWhereClause &= sWhere

                    End Select

                End If
            Next

            If (sWhereClause.Length > 1) Then
                sWhereClause &= ") "
            End If
            .Where &= sWhereClause
        End With

    End Sub

    ''' <summary>
    ''' Returns the user's non-deleted preferred locations as a quoted, comma-separated list, but
    ''' only when the user's limit indicator is "Y"; for example, rows L1 and L2 give "'L1','L2'".
    ''' Otherwise, and when the first query fails, the result is an empty string.
    ''' </summary>
    Public Function LocationListByUserID() As String
        On Error GoTo ErrorHandler
        Dim sSql As String
        Dim sLocationList As String = String.Empty
        Dim limit_EHR_reports_ind As String = String.Empty
        Dim cnt As Integer = 1

        ' glUserID is concatenated as a bare number. PracticesList() must return a ready
        ' comma-separated list to sit inside IN (...).
        sSql = "          Select limit_EHR_reports_ind from user_location_settings"
        sSql = sSql + " WHERE user_id= " & glUserID

        'chk for EHR reports limit indicator
        sSql = sSql + " AND practice_id IN (" + PracticesList() + ")"

        Using rsData As New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
            While rsData.Read
                ' Each row overwrites the previous value, so when the user has settings in several
                ' listed practices, the last row read decides.
                limit_EHR_reports_ind = rsData("limit_EHR_reports_ind").ToString()
            End While
        End Using

        'If LimitToLocIDsForReports='Y' then limit patients returned to these locations only
        If limit_EHR_reports_ind = "Y" Then

            ' Runs only under the "Y" limit and reads the user's location preferences across the
            ' same practices, skipping rows flagged as deleted.
            sSql = String.Empty
            sSql = "          Select location_id from user_location_preferences"
            sSql = sSql + " WHERE user_id = " & glUserID

            sSql = sSql + " AND practice_id IN (" + PracticesList() + ")"
            sSql &= " AND delete_ind='N'"

            Using rsData As New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
                While rsData.Read

                    ' The first id is written without a leading comma, and each later one is
                    ' prefixed with ",", so the list never has a stray separator.
                    If String.IsNullOrEmpty(sLocationList) Then
                        sLocationList = "'" + rsData("location_id").ToString + "'"
                    Else
                        sLocationList = sLocationList + ",'" + rsData("location_id").ToString + "'"
                    End If

                End While
            End Using

        End If

L0:
        LocationListByUserID = sLocationList
        Exit Function
' Shows the error to the user and logs it. Resume L0 then returns sLocationList as built so far,
' which can be a partial list if reading failed midway.
ErrorHandler:
        sSql = String.Empty
        Err().Source = "modPatient.LocationListByUserID"
        DisplayError(Err())
        WriteErrorLog(Err(), "")
        Resume L0
    End Function
    ''' <summary>
    ''' Under the "Y" limit, runs the caller's sLocationSql, which must return a location_id column,
    ''' and intersects its locations with the user's preferences. The result lists the matches in
    ''' the order the caller's query returned them. LocationNotFound is only ever set to True here,
    ''' never reset, so callers must initialise it to False.
    ''' </summary>
    Public Function FindPreferredLocationListByUserID(ByVal sLocationSql As String, ByRef LocationNotFound As Boolean) As String
        On Error GoTo ErrorHandler
        Dim sSql As String
        Dim ProviderLocationlist() As String
        Dim sLocationList As String = String.Empty
        Dim limit_EHR_reports_ind As String = String.Empty
        Dim cnt As Integer = 1
        Dim UserPreferredLocationlist() As String
        Dim i As Short
        Dim ThisLocationFound As Boolean

        sSql = "          Select limit_EHR_reports_ind from user_location_settings"
        sSql = sSql + " WHERE user_id= " & glUserID

        'chk for EHR reports limit indicator
        sSql = sSql + " AND practice_id IN (" + PracticesList() + ")"

        Using rsData As New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
            While rsData.Read
                limit_EHR_reports_ind = rsData("limit_EHR_reports_ind").ToString()
            End While
        End Using

        'If LimitToLocIDsForReports='Y' then limit patients returned to these locations only
        If limit_EHR_reports_ind = "Y" Then
            sSql = sLocationSql
            Using rsData As New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
                While rsData.Read

                    If String.IsNullOrEmpty(sLocationList) Then
                        sLocationList = "'" + rsData("location_id").ToString + "'"
                    Else
                        sLocationList = sLocationList + ",'" + rsData("location_id").ToString + "'"
                    End If

                End While
            End Using
            ' Split keeps the quotes, so "'A','B'" becomes {"'A'","'B'"}. An empty list splits
            ' into one empty entry, which the match loop skips, and that still marks a location as
            ' not found.
            ProviderLocationlist = Split(sLocationList, ",")
            sSql = String.Empty
            sLocationList = String.Empty

            sSql = "          Select location_id from user_location_preferences"
            sSql = sSql + " WHERE user_id = " & glUserID

            sSql = sSql + " AND practice_id IN (" + PracticesList() + ")"
            sSql &= " AND delete_ind='N'"

            Using rsData As New SmartDataReader(sSql, gcTopReport.ReportDB.DBClient)
                While rsData.Read
                    ' The array grows by one slot per row. It stays Nothing when no preference
                    ' rows are read, and i is reused as the outer index below.
                    ReDim Preserve UserPreferredLocationlist(i)
                    UserPreferredLocationlist(i) = rsData("location_id").ToString
                    i = i + 1
                End While
            End Using
            ' With no preference rows, no intersection is attempted, the result stays empty, and
            ' LocationNotFound is left as the caller set it.
            If Not (IsNothing(UserPreferredLocationlist)) And Not (IsNothing(ProviderLocationlist)) Then
                For i = 0 To ProviderLocationlist.Length - 1
                    ThisLocationFound = False
                    For p As Short = 0 To UserPreferredLocationlist.Length - 1
                        If ProviderLocationlist(i) <> "" Then
                            ' The preference is wrapped in quotes to match the quoted provider
                            ' entry; for example, provider "'L7'" matches preference "L7". A
                            ' preference that appears twice is appended twice.
                            If (ProviderLocationlist(i) = "'" & UserPreferredLocationlist(p) & "'") Then
                                ThisLocationFound = True
                                If String.IsNullOrEmpty(sLocationList) Then
                                    sLocationList = "'" + UserPreferredLocationlist(p) + "'"
                                Else
                                    sLocationList = sLocationList + ",'" + UserPreferredLocationlist(p) + "'"
                                End If
                            End If
                        End If
                    Next p
                    ' One provider location with no matching preference is enough to raise the
                    ' flag for the whole call.
                    If Not (ThisLocationFound) Then LocationNotFound = True
                Next i
            End If
        End If

L0:
        FindPreferredLocationListByUserID = sLocationList
        Exit Function
ErrorHandler:
        sSql = String.Empty
        Err().Source = "modPatient.FindPreferredLocationListByUserID"
        DisplayError(Err())
        WriteErrorLog(Err(), "")
        Resume L0
    End Function
    ''' <summary>
    ''' Builds a temp table with every Problems column, plus an INSERT whose column list has the
    ''' four key columns followed by each column that exists on the Problems tab and is selected for
    ''' the report. The same selected columns, in the same order, are appended again to the GROUP
    ''' BY, so the two lists stay aligned.
    ''' </summary>
    Private Sub ProblemsTable(ByVal ProblemsTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        On Error GoTo L1

        Dim sCreateTable As String = String.Empty
        Dim sInsertInto As String = String.Empty
        Dim TableName As String
        CreateTableSQL = String.Empty
        InsertIntoSQL = String.Empty

        sCreateTable = "create table " + ProblemsTmpTbl + "  ("
        ' person_id is the only column declared not null, so every inserted row must carry a
        ' person.
        sCreateTable = sCreateTable & "uniq_id uniqueidentifier null,person_id uniqueidentifier not null,enterprise_id char(10) null,practice_id char(10) null,"
        sCreateTable = sCreateTable & "concept_id varchar(100) null,chronic_ind char(1) null, "
        sCreateTable = sCreateTable & "clinical_status_id uniqueidentifier null,description varchar(1000) null,"
        sCreateTable = sCreateTable & "onset_date varchar(20) null,resolved_by int null, resolved_date varchar(20) null, resolved_reason varchar(1000) null, "
        sCreateTable = sCreateTable & "secondary_condition_ind char(10) null,side_id varchar(100) null,site varchar(1000) null,problem_status_id varchar(100) null, "
        sCreateTable = sCreateTable & "user_data varchar(1000) null, create_timestamp datetime null )"
        ' The CREATE statement is fixed and does not depend on which columns the report selects.
        CreateTableSQL = sCreateTable

        sCreateTable = String.Empty
        sInsertInto = String.Empty
        sInsertInto = "INSERT into " + ProblemsTmpTbl + " (uniq_id,person_id,enterprise_id,practice_id"

        With gcReport.Tabs("Problems")
            If ColumnExists("concept_id", .Columns) Then
                If .Columns("concept_id").SelectedReportColumn Then
                    sInsertInto &= ",concept_id "
                End If
            End If
            If ColumnExists("chronic_ind", .Columns) Then
                If .Columns("chronic_ind").SelectedReportColumn Then
                    sInsertInto &= ",chronic_ind "
                End If
            End If
            If ColumnExists("clinical_status_id", .Columns) Then
                If .Columns("clinical_status_id").SelectedReportColumn Then
                    sInsertInto &= ",clinical_status_id "
                End If
            End If
            If ColumnExists("description", .Columns) Then
                If .Columns("description").SelectedReportColumn Then
                    sInsertInto &= ",description "
                End If
            End If
            If ColumnExists("onset_date", .Columns) Then
                If .Columns("onset_date").SelectedReportColumn Then
                    sInsertInto &= ",onset_date "
                End If
            End If
            If ColumnExists("resolved_by", .Columns) Then
                If .Columns("resolved_by").SelectedReportColumn Then
                    sInsertInto &= ",resolved_by "
                End If
            End If
            If ColumnExists("resolved_date", .Columns) Then
                If .Columns("resolved_date").SelectedReportColumn Then
                    sInsertInto &= ",resolved_date "
                End If
            End If
            If ColumnExists("resolved_reason", .Columns) Then
                If .Columns("resolved_reason").SelectedReportColumn Then
                    sInsertInto &= ",resolved_reason "
                End If
            End If
            If ColumnExists("secondary_condition_ind", .Columns) Then
                If .Columns("secondary_condition_ind").SelectedReportColumn Then
                    sInsertInto &= ",secondary_condition_ind "
                End If
            End If
            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns("create_timestamp").SelectedReportColumn Then
                    sInsertInto &= ",create_timestamp "
                End If
            End If
            If ColumnExists("side_id", .Columns) Then
                If .Columns("side_id").SelectedReportColumn Then
                    sInsertInto &= ",side_id "
                End If
            End If
            If ColumnExists("site", .Columns) Then
                If .Columns("site").SelectedReportColumn Then
                    sInsertInto &= ",site "
                End If
            End If
            If ColumnExists("problem_status_id", .Columns) Then
                If .Columns("problem_status_id").SelectedReportColumn Then
                    sInsertInto &= ",problem_status_id "
                End If
            End If
            If ColumnExists("user_data", .Columns) Then
                If .Columns("user_data").SelectedReportColumn Then
                    sInsertInto &= ",user_data "
                End If
            End If

            ' The closing parenthesis, the SELECT from ProblemsSQL and all WHERE conditions are
            ' added only when the Problems tab is Dirty.
            If .Dirty Then
                ' "pp" is passed as the alias to both filter builders, while some of their
                ' fragments write pp directly, so the query from ProblemsSQL must alias its
                ' problems table as pp.
                TableName = "pp"
                sInsertInto = sInsertInto & ")" & ProblemsSQL()
                sInsertInto &= " WHERE 1 = 1 "
                sInsertInto &= " AND pp.practice_id in (" + PracticesList() + ")"
                ' The enterprise id is escaped because it is placed inside a quoted literal.
                sInsertInto &= " AND pp.enterprise_id = '" & EscapeSqlText(gcReport.EnterpriceID) & "'"
                sInsertInto &= " AND pp.delete_ind = 'N' "
                sInsertInto &= " " & ProblemsWhereFilterSQL(TableName, False)
                sInsertInto &= " " & ProblemsWhereSelectedSQL(TableName)
            End If
        End With
        ' Groups rows by the problem's identifying columns, and each selected column is added
        ' after them in the same order as the INSERT list.
        sInsertInto = sInsertInto & " GROUP BY pp.person_id,pp.enterprise_id,pp.practice_id,pp.uniq_id "
        With gcReport.Tabs("Problems")
            If ColumnExists("concept_id", .Columns) Then
                If .Columns("concept_id").SelectedReportColumn Then
                    sInsertInto &= ",pp.concept_id "
                End If
            End If
            If ColumnExists("chronic_ind", .Columns) Then
                If .Columns("chronic_ind").SelectedReportColumn Then
                    sInsertInto &= ",pp.chronic_ind "
                End If
            End If
            If ColumnExists("clinical_status_id", .Columns) Then
                If .Columns("clinical_status_id").SelectedReportColumn Then
                    sInsertInto &= ",pp.clinical_status_id "
                End If
            End If
            If ColumnExists("description", .Columns) Then
                If .Columns("description").SelectedReportColumn Then
                    sInsertInto &= ",pp.description "
                End If
            End If
            If ColumnExists("onset_date", .Columns) Then
                If .Columns("onset_date").SelectedReportColumn Then
                    sInsertInto &= ",pp.onset_date "
                End If
            End If
            If ColumnExists("resolved_by", .Columns) Then
                If .Columns("resolved_by").SelectedReportColumn Then
                    sInsertInto &= ",pp.resolved_by "
                End If
            End If
            If ColumnExists("resolved_date", .Columns) Then
                If .Columns("resolved_date").SelectedReportColumn Then
                    sInsertInto &= ",pp.resolved_date "
                End If
            End If
            If ColumnExists("resolved_reason", .Columns) Then
                If .Columns("resolved_reason").SelectedReportColumn Then
                    sInsertInto &= ",pp.resolved_reason "
                End If
            End If
            If ColumnExists("secondary_condition_ind", .Columns) Then
                If .Columns("secondary_condition_ind").SelectedReportColumn Then
                    sInsertInto &= ",pp.secondary_condition_ind "
                End If
            End If
            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns("create_timestamp").SelectedReportColumn Then
                    sInsertInto &= ",pp.create_timestamp "
                End If
            End If
            If ColumnExists("side_id", .Columns) Then
                If .Columns("side_id").SelectedReportColumn Then
                    sInsertInto &= ",pp.side_id "
                End If
            End If
            If ColumnExists("site", .Columns) Then
                If .Columns("site").SelectedReportColumn Then
                    sInsertInto &= ",pp.site "
                End If
            End If
            If ColumnExists("problem_status_id", .Columns) Then
                If .Columns("problem_status_id").SelectedReportColumn Then
                    sInsertInto &= ",pp.problem_status_id "
                End If
            End If
            If ColumnExists("user_data", .Columns) Then
                If .Columns("user_data").SelectedReportColumn Then
                    ' Selecting user_data adds the user_mstr name columns to the grouping instead
                    ' of a pp column, so the query from ProblemsSQL must have user_mstr in scope
                    ' whenever user_data is selected.
                    sInsertInto &= ", user_mstr.last_name ,user_mstr.first_name "
                End If
            End If
        End With

        InsertIntoSQL = sInsertInto
L0:
        Exit Sub

L1:
        Err().Source = "modPatient.ProblemsTable"
        WriteErrorLog(Err(), "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Returns the tab-level Problems filters as a run of " AND ..." fragments, or an empty string
    ''' when no filter is active. Each fragment is appended in a fixed order and expects the alias
    ''' passed in TableName.
    ''' </summary>
    Public Function ProblemsWhereFilterSQL(ByVal TableName As String, ByVal LogicalGroup As Boolean) As String
        'Function:    ProblemsWhereFilterSQL
        'Description: Setup problem where filtering sql string - Tabs level filtering
        Dim sFilterSQL As String

        'Setup problem where filtering sql string - Tabs level filtering
        With gcReport.Tabs("Problems")
            Dim sToday As String
            Dim iCurrentDateFlag As Short
            sFilterSQL = String.Empty
            sToday = mobjUtility.ConvertDateToString(CStr(Date.Today))
            iCurrentDateFlag = ZALRONIXColumn.FieldFilter.None_Filter

            'chronic_ind
            If .Columns("chronic_ind").FieldFilter_Renamed > 0 Then
                ' A positive FieldFilter_Renamed marks the filter as active. SQLWhere is prefixed
                ' with the alias, so it must start with the column name; for example, "chronic_ind
                ' = 'Y'" with "pp" gives " AND pp.chronic_ind = 'Y'".
                sFilterSQL = sFilterSQL + " AND " + TableName + "." + .Columns("chronic_ind").SQLWhere
            End If

            'secondary_condition_ind
            If .Columns("secondary_condition_ind").FieldFilter_Renamed > 0 Then
                ' Exact match on the column's FieldValue, escaped because it sits inside quotes.
                sFilterSQL = sFilterSQL + " AND " + TableName + ".secondary_condition_ind = '" + EscapeSqlText(.Columns("secondary_condition_ind").FieldValue) + "'"
            End If

            'create_timestamp
            If .Columns("create_timestamp").FieldFilterDate_Renamed > 0 Then
                ' Unlike the plain filters, this SQLWhere is added without an alias prefix. The
                ' extra condition drops rows with a null or empty create_timestamp whenever this
                ' date filter is active.
                sFilterSQL = sFilterSQL & " AND " & .Columns("create_timestamp").SQLWhere
                sFilterSQL &= " AND (pp.create_timestamp is not null and pp.create_timestamp <> '')"
            End If

            'description
            If .Columns("description").FieldFilter_Renamed > 0 Then
                sFilterSQL = sFilterSQL + " AND " + TableName + "." + .Columns("description").SQLWhere
            End If

            'onset_date
            If .Columns("onset_date").FieldFilterDate_Renamed > 0 Then
                ' Only onset dates stored as exactly eight characters are compared, so rows with
                ' partial or empty dates drop out whenever this filter is active.
                sFilterSQL = sFilterSQL & " AND len(pp.onset_date) = 8 AND " & .Columns("onset_date").SQLWhere
            End If

            'resolved_by
            Dim sSQLResp As String = .Columns("resolved_by").SQL
            If Len(sSQLResp) > 0 Then
                sFilterSQL = sFilterSQL + " AND " + TableName + ".resolved_by  in (select user_id from( " & sSQLResp & ") probstable)"
            End If

            'resolved_date
            If .Columns("resolved_date").FieldFilterDate_Renamed > 0 Then
                ' Same eight-character guard as onset_date, applied before the resolved_date
                ' comparison.
                sFilterSQL = sFilterSQL & " AND len(pp.resolved_date) = 8 AND " & .Columns("resolved_date").SQLWhere
            End If

            'resolved_reason
            If .Columns("resolved_reason").FieldFilter_Renamed > 0 Then
                sFilterSQL = sFilterSQL + " AND " + TableName + "." + .Columns("resolved_reason").SQLWhere
            End If

            'site
            If .Columns("site").FieldFilter_Renamed > 0 Then
                sFilterSQL = sFilterSQL + " AND " + TableName + "." + .Columns("site").SQLWhere
            End If

            'problem_status_id
            If .Columns("problem_status_id").FieldFilter_Renamed > 0 Then
                ' problem_status_id and side_id below are matched exactly against their escaped
                ' FieldValue rather than through SQLWhere.
                sFilterSQL = sFilterSQL + " AND " + TableName + ".problem_status_id = '" + EscapeSqlText(.Columns("problem_status_id").FieldValue) + "'"
            End If

            'side_id
            If .Columns("side_id").FieldFilter_Renamed > 0 Then
                sFilterSQL = sFilterSQL + " AND " + TableName + ".side_id = '" + EscapeSqlText(.Columns("side_id").FieldValue) + "'"
            End If

            'clinical_status_id
            Dim sSQLcodes As String = .Columns("clinical_status_id").SQL
            If Len(sSQLcodes) > 0 Then
                sFilterSQL = sFilterSQL + " AND " + TableName + ".clinical_status_id  in (select status_id from( " & sSQLcodes & ") pcstable)"
            End If

        End With


        ProblemsWhereFilterSQL = sFilterSQL

    End Function

    ''' <summary>
    ''' A Nothing value is treated as an empty string, so callers always get a string back. For
    ''' example, O'Brien becomes O''Brien, which inside quotes reads back as O'Brien.
    ''' </summary>
    Private Function EscapeSqlText(ByVal value As String) As String
        ' Doubles single quotes so the value stays inside its SQL string literal
        Return If(value, String.Empty).Replace("'", "''")
    End Function

End Module
