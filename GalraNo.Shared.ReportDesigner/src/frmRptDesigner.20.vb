' Builds the SQL where-text for each report filter row that is tied to a temp table, and stores it
' in masFilterWhere by filter index. MMAddFilterCriteria is the entry point. It finds the first
' temp table whose type matches the filter's tab type, then picks one of these: inline a single
' value, write an exists or not-exists subquery, rewrite the filter's TempTableSQL into NOT IN
' tests, or repoint a location filter at another temp table. The helpers read and sometimes
' rewrite the shared arrays macTempTbls and macFilterFields, and the filter's TempTableSQL is the
' source text for every rewrite. Practice lists are reconciled by loading practice_id rows from a
' temp table and stripping them from a quoted, comma-separated ID string.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Footer

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


#Region " "

#End Region

#Region " "
    ''' <summary>
    ''' Returns False when the temp table holds exactly one record and its type is not one of the
    ''' excluded types; the criteria is then written straight from that record by the one- or
    ''' two-field helper. True tells the caller to build the criteria against the temp table
    ''' instead.
    ''' </summary>
    Private Function MMAddFilterCriteriaUseTempTable(ByVal iTempTableType As Short, ByVal iQuery As Short, ByVal iTempTable As Short, ByVal iFilter As Short) As Boolean
        Dim vaSQLData As String(,) = Nothing
        MMAddFilterCriteriaUseTempTable = True
        ' VB And does not short-circuit, so MMNumberOfRecords always runs and fills vaSQLData,
        ' even when the type is excluded.
        If MMNumberOfRecords(iTempTable, vaSQLData) = 1 And iTempTableType <> 37 And iTempTableType <> 40 And iTempTableType <> 106 And iTempTableType <> 104 And iTempTableType <> 105 And iTempTableType <> 80 And iTempTableType <> 93 And iTempTableType <> 92 Then
            MMAddFilterCriteriaUseTempTable = False
            Select Case iTempTableType
                Case 23, 95
                    MMAddFilterCriteriaTwoFields(vaSQLData, iFilter, iTempTable)
                Case 45, 49
                    MMAddFilterCriteriaTwoFields(vaSQLData, iFilter, iTempTable)
                Case 40, 104, 105, 106
                    MMAddFilterCriteriaOneField(vaSQLData, iFilter, "OR", iTempTable, False)
                Case 7, 96
                    ' For types 7 and 96, a value of "SELF" in the first field of the first row is
                    ' replaced with a fixed GUID before it is added.
                    If vaSQLData(1, 1) = "SELF" Then
                        vaSQLData(1, 1) = "00000000-0000-0000-0000-000000000000"
                    End If
                    MMAddFilterCriteriaOneField(vaSQLData, iFilter, "AND", iTempTable, False)
                Case 92, 93
                    MMAddFilterCriteriaOneField(vaSQLData, iFilter, "AND", iTempTable, True)
                Case Else
                    MMAddFilterCriteriaOneField(vaSQLData, iFilter, "AND", iTempTable, False)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Reports which connector joins the conditions in a SQL fragment. Both connector searches
    ''' start at the first "=", so a connector before it is ignored, and " AND " wins over " OR "
    ''' whenever both occur. Matching is case-insensitive. Text with no "=" gives Nothing and 0.
    ''' </summary>
    Private Sub GetFilterCriteriaConditions(ByVal sSQL As String, ByRef sANDOR As String, ByRef iCount As Integer)
        Dim iInstr As Integer = 0
        Dim iInstr2 As Integer
        Dim iPos As Integer = 1
        iInstr2 = InStr(iPos, sSQL, "=", CompareMethod.Text)
        If iInstr2 = 0 Then
            sANDOR = Nothing
            iCount = 0
            Exit Sub
        End If
        iPos = iInstr2
        iInstr2 = InStr(iPos, sSQL, " AND ", CompareMethod.Text)
        If iInstr2 = 0 Then
            iInstr2 = InStr(iPos, sSQL, " OR ", CompareMethod.Text)
            If iInstr2 = 0 Then
                sANDOR = Nothing
                iCount = 1
                Exit Sub
            End If
            sANDOR = " OR "
        Else
            sANDOR = " AND "
        End If
        ' iCount is not a true count. It is 2 when the connector occurs at least once after the
        ' first "=", so "a = b" gives 1 and "a = b AND c = d" gives 2.
        iInstr2 = InStr(iPos, sSQL, sANDOR, CompareMethod.Text)
        If iInstr2 > 0 Then
            iCount = 2
        Else
            iCount = 1
        End If
    End Sub

    ''' <summary>
    ''' Removes from sPracticeIDs, a list such as "'0001', '0002', '0003'", each quoted ID found in
    ''' the first field of asSQLData's rows, together with its comma. For example, removing '0002'
    ''' trims and joins the text before the match, "'0001', ", with the text after the next comma, "
    ''' '0003'", giving "'0001','0003'".
    ''' </summary>
    Private Sub DeleteSelectedRecords(ByVal asSQLData(,) As String, ByRef sPracticeIDs As String)
        Dim tTrans As New MITAREXTransType
        Dim iInstr1 As Integer
        Dim iInstr2 As Integer
        Dim iRow As Integer
        Dim vaData() As Object

        For iRow = 1 To UBound(asSQLData, 2)
            iInstr1 = InStr(1, sPracticeIDs, "'" & asSQLData(1, iRow) & "'", CompareMethod.Text)
            If iInstr1 > 0 Then
                ' A match at the very start drops the first six characters, that is the quoted ID
                ' when IDs are four characters long, and then any leading comma.
                If iInstr1 = 1 Then
                    sPracticeIDs = Trim(Mid(sPracticeIDs, iInstr1 + 6))
                    If Mid(sPracticeIDs, 1, 1) = "," Then
                        sPracticeIDs = Trim(Mid(sPracticeIDs, 2))
                    End If
                Else
                    iInstr2 = InStr(iInstr1, sPracticeIDs, ",")
                    If iInstr2 > 0 Then
                        sPracticeIDs = Trim(Mid(sPracticeIDs, 1, iInstr1 - 1)) & Trim(Mid(sPracticeIDs, iInstr2 + 1))
                    Else
                        sPracticeIDs = Trim(Mid(sPracticeIDs, 1, iInstr1 - 1))
                        If Mid(sPracticeIDs, Len(sPracticeIDs), 1) = "," Then
                            sPracticeIDs = Mid(sPracticeIDs, 1, Len(sPracticeIDs) - 1)
                        End If
                    End If
                End If
            End If
        Next iRow

        tTrans = Nothing
        vaData = Nothing
    End Sub

    ''' <summary>
    ''' Loads the practice_id column of temp table iTemp into asSQLData, and passes the result
    ''' through mcMisc.Process. lRows is handed to DBLoadArray, and MMAddFilterCriteria tests lRows
    ''' &gt; 0 afterwards.
    ''' </summary>
    Private Sub GetUserPractices(Optional ByRef asSQLData(,) As String = Nothing,
             Optional ByVal iTemp As Short = -1, Optional ByRef lRows As Integer = -1)
        Dim tTrans As New MITAREXTransType
        Dim iRtn As Short
        With tTrans
            .Init()
            .Trans = "select"
            .Table = macTempTbls(iTemp).TempTblName
            .Columns = "practice_id"
            ' Where is cleared so the whole temp table is read.
            .Where = Nothing
        End With
        iRtn = mcMisc.Process(mcODBC.DBLoadArray(tTrans, asSQLData, iRtn, lRows))
        tTrans = Nothing
    End Sub

    ''' <summary>
    ''' Rewrites a location filter so that it reads from the temp table of type 101 instead of the
    ''' location temp table at iTempLocation.
    ''' </summary>
    Private Sub MMAddPrefLocationsFilterCriteria(ByVal iTempLocation As Short,
                                                 ByVal iFilter As Short)
        Dim iSQLStatement As Short
        Dim iSQLStatementNext As Short
        Dim sTempTbl As String = ""
        Dim iFilterNext As Short
        Dim iTempNext As Short

        If UBound(macTempTbls) <= 0 Then Exit Sub 'UBound would be -1 for level one table
        ' Only the first type-101 table is used; sTempTbl stays empty when there is none.
        For iTempNext = 1 To UBound(macTempTbls)
            If macTempTbls(iTempNext).TempTblType = 101 Then
                sTempTbl = macTempTbls(iTempNext).TempTblName
                Exit For
            End If
        Next iTempNext

        iSQLStatement = macFilterFields(iFilter).SQLStatement 'A9397
        ' iTempNext is whatever index the search loop ended on, which is the type-101 table when
        ' one was found.
        MMAddTableName(iSQLStatement, iTempNext)

        ' The filter's own TempTableSQL becomes the where text, with every occurrence of the
        ' location table name replaced by the type-101 table name.
        masFilterWhere(iFilter) = " " & macFilterFields(iFilter).TempTableSQL.Replace(macTempTbls(iTempLocation).TempTblName, sTempTbl) & " "
        ' Only the first type-6 temp table is looked at. The first type-6 filter row that shares
        ' this filter's SQL statement appends its TempTableSQL, also repointed at the type-101
        ' table, so both conditions read from the same table.
        For iTempNext = 1 To UBound(macTempTbls)
            If macTempTbls(iTempNext).TempTblType = 6 Then
                For iFilterNext = 1 To UBound(macFilterFields)
                    If macFilterFields(iFilterNext).TabType = 6 Then
                        iSQLStatementNext = macFilterFields(iFilterNext).SQLStatement
                        If iSQLStatementNext = iSQLStatement Then
                            masFilterWhere(iFilter) = masFilterWhere(iFilter) & " " & macFilterFields(iFilterNext).TempTableSQL.Replace(macTempTbls(iTempNext).TempTblName, sTempTbl) & " "
                            Exit For
                        End If
                    End If
                Next iFilterNext
                Exit For
            End If
        Next iTempNext

    End Sub

    ''' <summary>
    ''' Builds masFilterWhere(iFilter) from the first temp table, other than type 1, whose type
    ''' equals the filter's TabType. The Exit For at the end of the match block means no later table
    ''' is considered once one has matched.
    ''' </summary>
    Private Sub MMAddFilterCriteria(ByVal iFilter As Short)
        Dim vaSQLData As String(,) = Nothing
        Dim iInstr1 As Integer
        Dim iInstr2 As Integer
        Dim iPos As Integer
        Dim sCondition As String
        Dim iCount As Integer
        Dim iInstr As Integer
        Dim iTempNext As Short
        Dim iSQLStatement As Short
        Dim sNotInSQL As String
        Dim sInSQL As String
        Dim sSessionPracIDs As String
        Dim sTempTable As String
        Dim sTempTableSQL As String
        Dim sDelText As String = Nothing
        Dim iRemoveCloseParen As Integer
        Dim lRows As Integer
        If UBound(macTempTbls) <= 0 Then Exit Sub 'UBound would be -1 for level one table
        For iTempNext = 1 To UBound(macTempTbls)

            If macTempTbls(iTempNext).TempTblType <> 1 Then
                If macTempTbls(iTempNext).TempTblType = macFilterFields(iFilter).TabType Then
                    If macTempTbls(iTempNext).TempTblType = 12 Then
                        ' A type-12 filter is handed to MMAddPrefLocationsFilterCriteria when
                        ' security limits report locations, except for the two named reports, and
                        ' nothing else is done for it.
                        If gcSecurity.LimitEPMReportLocations And Not (mcRptProps.ReportOrigName = "Task Approval" Or mcRptProps.ReportOrigName = "Task Details") Then
                            MMAddPrefLocationsFilterCriteria(iTempNext, iFilter)
                            Exit For
                        End If
                    End If
                    ' MMAddFilterCriteriaUseTempTable may already write a single-value criteria
                    ' and return False, which leaves nothing more to do here.
                    If Not macTempTbls(iTempNext).TempTblAll Then
                        iSQLStatement = macFilterFields(iFilter).SQLStatement 'A9397
                        If MMAddFilterCriteriaUseTempTable(macTempTbls(iTempNext).TempTblType, iSQLStatement, iTempNext, iFilter) Then
                            ' With TempTblFilterNotExist set, the criteria keeps rows that are
                            ' absent from the temp table.
                            If macTempTbls(iTempNext).TempTblFilterNotExist Then

                                '"Not Exists" is obnoxious to script to SQL.
                                '
                                'Consider: Find the patients in the Patients table that are not in the Patients temp table.
                                '          The first thing we have to do is only consider a specific practice because PIDs do not have to be unique across all practices.
                                '          The second thing we have to do is get ourselves into the subquery.

                                If macTempTbls(iTempNext).TempTblType = 37 Then
                                    ' Type 37 uses the filter's SpecialtyString when present, and
                                    ' otherwise its TempTableSQL, as the whole where text.
                                    If macFilterFields(iFilter).SpecialtyString = Nothing Then
                                        sSessionPracIDs = " " & macFilterFields(iFilter).TempTableSQL & " "
                                    Else
                                        sSessionPracIDs = macFilterFields(iFilter).SpecialtyString
                                    End If
                                    masFilterWhere(iFilter) = " " & sSessionPracIDs & " "
                                    Exit Sub
                                ElseIf macTempTbls(iTempNext).TempTblType = 6 Then
                                    ' The user's practices arrive as "A, B" and are quoted to
                                    ' "'A', 'B'". Practices already in the temp table are removed,
                                    ' and the rest are wrapped in parentheses for
                                    ' MMAddNotExistsFilterCriteria.
                                    sSessionPracIDs = gcSecurity.GetPracticesByOperation(130, CInt(gcMisc.User))
                                    sSessionPracIDs = "'" & Replace(sSessionPracIDs, ", ", "', '") & "'"
                                    GetUserPractices(vaSQLData, iTempNext)
                                    DeleteSelectedRecords(vaSQLData, sSessionPracIDs)
                                    ' An empty list would give "()", so a single literal keeps the
                                    ' IN list valid.
                                    If sSessionPracIDs = Nothing Then sSessionPracIDs = "'XXXX'"
                                    sSessionPracIDs = "(" & sSessionPracIDs & ")"
                                    MMAddNotExistsFilterCriteria(sSessionPracIDs, iFilter, iTempNext)
                                    Exit Sub
                                ElseIf macTempTbls(iTempNext).TempTblType = 106 OrElse macTempTbls(iTempNext).TempTblType = 40 OrElse macTempTbls(iTempNext).TempTblType = 104 OrElse macTempTbls(iTempNext).TempTblType = 105 OrElse macTempTbls(iTempNext).TempTblType = 80 OrElse macTempTbls(iTempNext).TempTblType = 93 OrElse macTempTbls(iTempNext).TempTblType = 92 Then
                                    ' Contains checks the whole text, but the rewrite below edits
                                    ' only the first ten characters of the trimmed text, so the
                                    ' fragment is expected to begin with "and exists".
                                    ' Substring(11) skips that prefix and the space after it. For
                                    ' example, "AND EXISTS (select ...)" becomes "and not exists
                                    ' (select ...)", with the prefix lowercased.
                                    If macFilterFields(iFilter).TempTableSQL.ToLower.Contains("and exists") Then
                                        'If this filter is already set as an "exists", but a new join is forcing it to be "not exists", replace just the "and exists" text with "and not exists"
                                        Dim sNOTEXISTS As String = macFilterFields(iFilter).TempTableSQL.Trim.Substring(0, 10).ToLower.Replace("and exists", "and not exists")
                                        Dim sRestOfStatement As String = macFilterFields(iFilter).TempTableSQL.Trim.Substring(11)
                                        macFilterFields(iFilter).TempTableSQL = sNOTEXISTS & Space(1) & sRestOfStatement
                                    End If
                                    masFilterWhere(iFilter) = macFilterFields(iFilter).TempTableSQL
                                    Exit Sub
                                End If
                                'if this filter requires temp table with "not exists" to be used for filtering and filtering happens
                                'to be in the same filter row as a filter for column then getSqlStatement contains second level filter criteria
                                'after the "Location Filter"
                                sCondition = Nothing
                                iCount = 0
                                ' For any other type, "left = right" conditions are turned into
                                ' NOT IN subqueries on the temp table.
                                GetFilterCriteriaConditions((macFilterFields(iFilter).TempTableSQL), sCondition, iCount)
                                ' With several conditions, each left-hand column is tested against
                                ' the first condition's right-hand column. For " AND x=c AND y=c":
                                ' the first pass finds "=" at 7 and the connector at 9, so
                                ' sTempTable is "c" and the left side, read from position 5, is
                                ' "x". The second pass finds the next "=" at 15 and reads "y". The
                                ' result is " and isnull(x,'') not in (select c from T) and
                                ' isnull(y,'') not in (select c from T)".
                                If iCount > 1 Then
                                    iPos = 1
                                    iInstr = InStr(iPos, macFilterFields(iFilter).TempTableSQL, "=", CompareMethod.Binary)
                                    iInstr1 = 0
                                    iInstr2 = 0
                                    sTempTable = Nothing
                                    sNotInSQL = Nothing
                                    ' The first pass starts at an "=" and later passes start at a
                                    ' connector. iPos then moves one past it and the next
                                    ' connector is searched for, so the loop ends when no
                                    ' connector is left.
                                    Do While iInstr > 0
                                        If iInstr1 = 0 Then
                                            iInstr2 = InStr(iPos + 1, macFilterFields(iFilter).TempTableSQL, sCondition, CompareMethod.Text)
                                            If iInstr2 > 0 Then
                                                sTempTable = Mid(macFilterFields(iFilter).TempTableSQL, iInstr + 1, iInstr2 - (iInstr + 1))
                                            Else
                                                sTempTable = Mid(macFilterFields(iFilter).TempTableSQL, iInstr + 1)
                                            End If
                                            iInstr1 = iInstr1 + 1
                                            ' When an opening parenthesis comes before the first
                                            ' "=", the left side is read from just after it. This
                                            ' first piece then replaces sNotInSQL rather than
                                            ' being appended.
                                            iRemoveCloseParen = InStr(1, macFilterFields(iFilter).TempTableSQL, "(")
                                            If iRemoveCloseParen < iInstr And iRemoveCloseParen <> 0 Then
                                                ' isnull turns a NULL column into '', so the row is
                                                ' still compared instead of NOT IN evaluating to
                                                ' unknown.
                                                sNotInSQL = " and isnull(" & Trim(Mid(macFilterFields(iFilter).TempTableSQL, iRemoveCloseParen + 1, iInstr - (iRemoveCloseParen + 1))) & ",'')" & " not in (select " & sTempTable & " from " & macTempTbls(iTempNext).TempTblName & ")"
                                            Else
                                                sNotInSQL = sNotInSQL & " and isnull(" & Trim(Mid(macFilterFields(iFilter).TempTableSQL, Len(sCondition), iInstr - Len(sCondition))) & ",'')" & " not in (select " & sTempTable & " from " & macTempTbls(iTempNext).TempTblName & ")"
                                            End If
                                        Else
                                            ' Later passes read the left side between the end of
                                            ' the connector and the next "=", or to the end of the
                                            ' text when no "=" follows.
                                            iInstr2 = InStr(iInstr, macFilterFields(iFilter).TempTableSQL, "=", CompareMethod.Binary)
                                            If iInstr2 = 0 Then
                                                sNotInSQL = sNotInSQL & " and isnull(" & Trim(Mid(macFilterFields(iFilter).TempTableSQL, iInstr + Len(sCondition))) & ",'')" & " not in (select " & sTempTable & " from " & macTempTbls(iTempNext).TempTblName & ")"
                                            Else
                                                sNotInSQL = sNotInSQL & " and isnull(" & Trim(Mid(macFilterFields(iFilter).TempTableSQL, iInstr + Len(sCondition), iInstr2 - (iInstr + Len(sCondition)))) & ",'')" & " not in (select " & sTempTable & " from " & macTempTbls(iTempNext).TempTblName & ")"
                                            End If
                                        End If
                                        iPos = iInstr + 1
                                        iInstr = InStr(iPos, macFilterFields(iFilter).TempTableSQL, sCondition, CompareMethod.Text)
                                    Loop
                                    masFilterWhere(iFilter) = " " & sNotInSQL & " "
                                Else
                                    ' A single condition becomes "<prefix> (<left> not in (select
                                    ' <right> from T) or <left> is null)". For example, "AND p.loc
                                    ' = loc_id" becomes "AND (p.loc not in (select  loc_id from T)
                                    ' or p.loc is null)". The is-null test keeps rows with a NULL
                                    ' column, which NOT IN alone would drop.
                                    sNotInSQL = macFilterFields(iFilter).TempTableSQL
                                    If sNotInSQL.ToUpper.TrimStart.Substring(0, 3) = "AND" Then
                                        sNotInSQL = sNotInSQL.Trim.Substring(0, 3) & " (" & sNotInSQL.Substring(4)
                                        ' iInstr1 is the position of the inserted "(", so the
                                        ' left-hand column is read from the character after it up
                                        ' to the first "=".
                                        iInstr1 = 5
                                    ElseIf sNotInSQL.ToUpper.TrimStart.Substring(0, 5) = "WHERE" Then
                                        sNotInSQL = sNotInSQL.Trim.Substring(0, 5) & " (" & sNotInSQL.Trim.Substring(6)
                                        iInstr1 = 7
                                    Else
                                        sNotInSQL = "(" & sNotInSQL
                                        iInstr1 = 1
                                    End If
                                    iInstr2 = InStr(1, sNotInSQL, "=", CompareMethod.Binary)
                                    sInSQL = Mid(sNotInSQL, iInstr2 + 1)
                                    sTempTableSQL = Trim(Mid(sNotInSQL, iInstr1 + 1, iInstr2 - (iInstr1 + 1)))
                                    sNotInSQL = Trim(Mid(sNotInSQL, 1, iInstr2 - 1)) & " not in (select " & sInSQL & " from " & macTempTbls(iTempNext).TempTblName & ")" & " or " & sTempTableSQL & " is null) "
                                    masFilterWhere(iFilter) = " " & sNotInSQL & " "
                                End If
                            Else
                                ' The same excluded types in the other direction: "and not exists"
                                ' becomes "and exists" within the first fourteen characters, and
                                ' Substring(15) skips the prefix and its space. MMAddTableName is
                                ' called for these types only when that swap happens.
                                If macTempTbls(iTempNext).TempTblType = 106 OrElse macTempTbls(iTempNext).TempTblType = 40 OrElse macTempTbls(iTempNext).TempTblType = 104 OrElse macTempTbls(iTempNext).TempTblType = 105 OrElse macTempTbls(iTempNext).TempTblType = 80 OrElse macTempTbls(iTempNext).TempTblType = 93 OrElse macTempTbls(iTempNext).TempTblType = 92 Then
                                    If macFilterFields(iFilter).TempTableSQL.ToLower.Contains("and not exists") Then
                                        'If this filter is already set as a "not exists", but a new join is forcing it to be "exists", replace just the "and not exists" text with "and exists"
                                        MMAddTableName(iSQLStatement, iTempNext)
                                        Dim sIsEXISTS As String = macFilterFields(iFilter).TempTableSQL.Trim.Substring(0, 14).ToLower.Replace("and not exists", "and exists")
                                        Dim sRestOfStatement As String = macFilterFields(iFilter).TempTableSQL.Trim.Substring(15)
                                        macFilterFields(iFilter).TempTableSQL = sIsEXISTS & Space(1) & sRestOfStatement
                                    End If
                                    masFilterWhere(iFilter) = macFilterFields(iFilter).TempTableSQL
                                    Exit Sub
                                End If
                                ' All other types get their table name added for the statement and
                                ' use TempTableSQL as it is.
                                MMAddTableName(iSQLStatement, iTempNext)
                                masFilterWhere(iFilter) = " " & macFilterFields(iFilter).TempTableSQL & " "
                            End If
                        End If
                    ElseIf macTempTbls(iTempNext).TempTblType = 6 Then 'A9397
                        iSQLStatement = macFilterFields(iFilter).SQLStatement 'A9397
                        GetUserPractices(vaSQLData, iTempNext, lRows)
                        If lRows > 0 Then Call MMAddFilterCriteriaOneField(vaSQLData, iFilter, "AND", iTempNext, False)
                        ' MMNumberOfRecords reloads vaSQLData inside this call.
                        If MMAddFilterCriteriaUseTempTable(macTempTbls(iTempNext).TempTblType, iSQLStatement, iTempNext, iFilter) Then
                            MMAddTableName(iSQLStatement, iTempNext)
                            masFilterWhere(iFilter) = " " & macFilterFields(iFilter).TempTableSQL & " "
                        End If
                    End If
                    Exit For
                End If
            End If

        Next iTempNext

    End Sub 'MMAddFilterCriteria

    ''' <summary>
    ''' Keeps only the digits and periods of sValue, so "12h" gives "12", and text with neither
    ''' gives "0".
    ''' </summary>
    Private Function ConvertNonNumericSubTotal(ByVal sValue As String)
        Dim sNumValue As String = String.Empty
        Dim iIndex As Short
        ConvertNonNumericSubTotal = "0"
        sNumValue = Nothing
        For iIndex = 1 To Len(sValue)
            If IsNumeric(Mid(sValue, iIndex, 1)) Or Mid(sValue, iIndex, 1) = "." Then
                sNumValue = sNumValue & Mid(sValue, iIndex, 1)
            End If
        Next
        If sNumValue = Nothing Then sNumValue = "0"
        Return sNumValue
    End Function

#End Region

End Class
