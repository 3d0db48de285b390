' Turns the report designer's filter selections into SQL criteria and splices them into the
' report's SQL statements. MMFormatFilterWhere walks the filter fields by index. For each included
' filter it either drops the stored criteria into a marker in a dynamic equation, or calls
' MMFormatFilterWhereStatement to build an " and (...) " fragment in masFilterWhere at the same
' index and then MMFormatFilterFromStatement to register any temp table the filter needs. Each
' fragment is added either to the main transaction's Where (statement index -1) or to one
' statement's SQL through AddFilterWhere. masFilterWhere, macFilterFields, macTransRptTS,
' mayFilterSQLType and macTempTbls are shared form arrays, walked here from index 1.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Shown by MMFormatFilterWhere when a statement's SQL contains UNION after its filter has been
    ''' added; the message is only a warning and the SQL is still kept.
    ''' </summary>
    Private Const mmMsgUnionSQL As String = "Internal reporting error.  Union found in filter SQL." & vbCrLf & "Please contact technical support."

    'Variables for temp tables and filters


    ' Build SQL WHERE Statement based on QBE DataType
    '******************************************
    Private Sub MMFormatFilterWhereStatement(ByVal iDataType As Short, _
                                ByVal sData As String, _
                                ByVal iIndex As Short)
        ' Separator for the multi-select filter values held in sData, for example "a,b,c".
        Const cComma As String = ","
        Const cEqual As String = " = "
        Const cleftbrace As String = "("
        Const crightbrace As String = ")"
        '** Added for Calculation Fields **
        Const cSQLType_SQLEquationData As Byte = 21
        ' The SQL-equation-only type has the same value as the Waitlist case below, so a type-34
        ' filter is handled by the Waitlist branch of the Select.
        Const cSQLType_SQLEquationOnlyData As Byte = 34
        ' Accumulates the OR-joined predicates, or the IN list, for one filter; each list branch
        ' resets it before use.
        Dim sSQL As String
        Dim siPtr, siResPtr As Integer
        Dim iPtr As Short
        Dim sVal As String
        Dim masTemp() As String
        '******************************************
        Select Case iDataType
            '** Enhanced appointment_id filtering allows * wildcard. Within DBFormatSQLList, the =* entry is converted to in ('-1',.... **
            '******************************************
            Case 13      'Appointment ID   rev 08/18/98
                '** Enhanced appointmennt_id filtering allows * wildcard. Within DBFormatSQLList, the =* entry is converted to in ('-1',.... **
                '******************************************
                sSQL = vbNullString
                ' An empty selection leaves no criteria for this filter, so the slot is cleared
                ' rather than left with an older value.
                If Len(sData) > 0 Then
                    ' Each token is compared with the report function constants; a token that
                    ' matches none of them is skipped without error, so the fragment holds only
                    ' recognised statuses.
                    masTemp = Split(sData, cComma)
                    For iPtr = 0 To UBound(masTemp)
                        sVal = masTemp(iPtr)
                        ' The first match starts sSQL with a bare predicate and each later match
                        ' prefixes " or ", so the list can be wrapped as one group. For example a
                        ' cancelled token followed by a pending token gives " (ap.cancel_ind =
                        ' 'Y')  or (ap.appt_status = 'P') ".
                        Select Case sVal
                            Case mcReportFunctions.mmRptCancelled
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (ap.cancel_ind = 'Y') "
                                Else
                                    sSQL = sSQL & " or (ap.cancel_ind = 'Y') "
                                End If
                            ' Kept appointments exclude the pending status ('P'), which has its
                            ' own choice below, so a kept row with status 'P' shows only under
                            ' Pending.
                            Case mcReportFunctions.mmRptKept
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (ap.appt_kept_ind = 'Y'" & " and (" & mcODBC.GetDBIsBlankOrNull("ap.appt_status") & " or ap.appt_status <> 'P')" & ") "
                                Else
                                    sSQL = sSQL & " or (ap.appt_kept_ind = 'Y'" & " and (" & mcODBC.GetDBIsBlankOrNull("ap.appt_status") & " or ap.appt_status <> 'P')" & ") "
                                End If
                            ' Expected and No Show share the same test except for the date:
                            ' today's date, formatted YYYYMMDD, is compared as a string, which
                            ' orders the same way as the dates. An appointment dated today counts
                            ' as Expected (>=), and only earlier dates count as No Show (<).
                            Case mcReportFunctions.mmRptExpected
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (ap.appt_kept_ind = 'N'" & " and (" & mcODBC.GetDBIsBlankOrNull("ap.appt_status") & " or ap.appt_status <> 'P')" & " and (" & "cancel_ind = 'N')" & " and ap.appt_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                Else
                                    sSQL = sSQL & " or (ap.appt_kept_ind = 'N'" & " and (" & mcODBC.GetDBIsBlankOrNull("ap.appt_status") & " or ap.appt_status <> 'P')" & " and (" & "cancel_ind = 'N')" & " and ap.appt_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                End If
                            Case mcReportFunctions.mmRptNoShow
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (ap.appt_kept_ind = 'N'" & " and (" & mcODBC.GetDBIsBlankOrNull("ap.appt_status") & " or ap.appt_status <> 'P')" & " and (" & "cancel_ind = 'N')" & " and ap.appt_date < '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                Else
                                    sSQL = sSQL & " or (ap.appt_kept_ind = 'N'" & " and (" & mcODBC.GetDBIsBlankOrNull("ap.appt_status") & " or ap.appt_status <> 'P')" & " and (" & "cancel_ind = 'N')" & " and ap.appt_date < '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                End If
                            Case mcReportFunctions.mmRptPending
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (ap.appt_status = 'P') "
                                Else
                                    sSQL = sSQL & " or (ap.appt_status = 'P') "
                                End If
                        End Select
                    Next iPtr
                    ' If no token was recognised the slot is cleared; otherwise the OR group is
                    ' wrapped in " and (...) " so it can be appended after an existing condition.
                    If sSQL = vbNullString Then
                        masFilterWhere(iIndex) = vbNullString
                    Else
                        masFilterWhere(iIndex) = " and (" & sSQL & ") "
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If

            ' Waitlist statuses are read from task_id, final_appt_id and enddate on alias a, and
            ' combined with OR the same way as appointment statuses.
            Case 34    'Waitlist   rev 08/18/98
                sSQL = vbNullString
                If Len(sData) > 0 Then
                    masTemp = Split(sData, cComma)
                    For iPtr = 0 To UBound(masTemp)
                        sVal = masTemp(iPtr)
                        Select Case sVal
                            ' Pending opening means no task and no final appointment yet, and an
                            ' enddate after today's YYYYMMDD date.
                            Case mcReportFunctions.mmRptWaitlistPendingOpening
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (a.task_id is null and a.final_appt_id is null and " & _
                                        "a.enddate > '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                Else
                                    sSQL = sSQL & " or (a.task_id is null and a.final_appt_id is null and " & _
                                        "a.enddate > '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                End If
                            ' Pending booking means a task exists but no final appointment has
                            ' been recorded.
                            Case mcReportFunctions.mmRptWaitlistPendingBooking
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (a.task_id is not null and " & _
                                        "a.final_appt_id is null) "
                                Else
                                    sSQL = sSQL & " or (a.task_id is not null and " & _
                                    "a.final_appt_id is null) "
                                End If
                            ' Success depends only on a final appointment being present, whatever
                            ' the dates are.
                            Case mcReportFunctions.mmRptWaitlistSuccessful
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (a.final_appt_id is not null" & ") "
                                Else
                                    sSQL = sSQL & " or (a.final_appt_id is not null" & ") "
                                End If
                            ' Unsuccessful means no final appointment and an enddate that is
                            ' already past; the comparison is strictly less than today.
                            Case mcReportFunctions.mmRptWaitlistUnsuccessful
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (a.final_appt_id is null and " & _
                                        "a.enddate < '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                Else
                                    sSQL = sSQL & " or (a.final_appt_id is null and " & _
                                        "a.enddate < '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') "
                                End If
                        End Select
                    Next iPtr
                    If sSQL = vbNullString Then
                        masFilterWhere(iIndex) = vbNullString
                    Else
                        masFilterWhere(iIndex) = " and (" & sSQL & ") "
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If
            ' Unlike the appointment and waitlist branches, this branch also treats the literal
            ' "none" as no selection and clears the slot.
            Case 19    'Eligibility_Comp   rev 02/05/99
                sSQL = vbNullString
                If Len(sData) > 0 And sData <> "none" Then
                    masTemp = Split(sData, cComma)
                    For iPtr = 0 To UBound(masTemp)
                        sVal = masTemp(iPtr)
                        Select Case sVal
                            ' Each eligibility status constant maps to a one-letter status code:
                            ' I, S, R, E or P. The matches are OR-joined on an unqualified status
                            ' column.
                            Case mcReportFunctions.mmRptEligRefIncomplete
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (status = 'I') "
                                Else
                                    sSQL = sSQL & " or (status = 'I') "
                                End If
                            Case mcReportFunctions.mmRptEligRefSuccessful
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (status = 'S') "
                                Else
                                    sSQL = sSQL & " or (status = 'S') "
                                End If
                            Case mcReportFunctions.mmRptEligRefResubmitRequired
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (status = 'R') "
                                Else
                                    sSQL = sSQL & " or (status = 'R') "
                                End If
                            Case mcReportFunctions.mmRptEligRefSubmitError
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (status = 'E') "
                                Else
                                    sSQL = sSQL & " or (status = 'E') "
                                End If
                            Case mcReportFunctions.mmRptEligRefPending
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " (status = 'P') "
                                Else
                                    sSQL = sSQL & " or (status = 'P') "
                                End If
                        End Select
                    Next iPtr
                    If sSQL = vbNullString Then
                        masFilterWhere(iIndex) = vbNullString
                    Else
                        masFilterWhere(iIndex) = " and (" & sSQL & ") "
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If
            ' Types 47 and 51 share one branch and build an IN list on resp_status instead of an
            ' OR chain.
            Case 47, 51    ' eligibility responsible status
                sSQL = vbNullString
                If Len(sData) > 0 And sData <> "none" Then
                    masTemp = Split(sData, cComma)
                    For iPtr = 0 To UBound(masTemp)
                        sVal = masTemp(iPtr)
                        Select Case sVal
                            ' The first recognised token opens "resp_status in ('X'" and each
                            ' later one adds ", 'X'", so the list's closing parenthesis is added
                            ' only once, when the fragment is wrapped.
                            Case mcReportFunctions.mmRptEligRefActive
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " resp_status in ('A'"
                                Else
                                    sSQL = sSQL & ", 'A'"
                                End If
                            Case mcReportFunctions.mmRptEligRefInactive
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " resp_status in ('V'"
                                Else
                                    sSQL = sSQL & ", 'V'"
                                End If
                            Case mcReportFunctions.mmRptEligRefMixed
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & "  resp_status in ('M'"
                                Else
                                    sSQL = sSQL & ", 'M'"
                                End If
                        End Select
                    Next iPtr
                    ' The ")) " closes both the IN list and the surrounding " and (". Trim removes
                    ' the leading blanks, including the double space from the Mixed branch. For
                    ' example, Active then Mixed gives " and (resp_status in ('A', 'M')) ".
                    If sSQL = vbNullString Then
                        masFilterWhere(iIndex) = vbNullString
                    Else
                        masFilterWhere(iIndex) = " and (" & sSQL.Trim() & ")) "
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If


            ' A single value, not a list; embedded single quotes are doubled so the value stays
            ' inside its SQL literal.
            Case 32   ' Stopcode status category
                ' Here an empty or "none" value leaves the slot unchanged, whereas type 33 below
                ' clears it.
                If sData <> "none" And sData <> vbNullString Then
                    masFilterWhere(iIndex) = " and cr.status_cat_code = '" & Replace(sData, "'", "''") & "'"
                End If

            Case 33   ' Stopcode status
                If sData <> "none" And sData <> vbNullString Then
                    masFilterWhere(iIndex) = " and cr.status_code = '" & Replace(sData, "'", "''") & "'"
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If
            ' Tokens are numeric strings from 1473 to 1484 that map in order to provider numbers 1
            ' to 12. Any other token is skipped.
            Case 35    ' Provider Numbers 1, 09/29/08
                sSQL = vbNullString
                If Len(sData) > 0 And sData <> "none" Then
                    masTemp = Split(sData, cComma)
                    For iPtr = 0 To UBound(masTemp)
                        sVal = masTemp(iPtr)
                        Select Case sVal
                            ' As with resp_status, the first match opens "pat_prov_nbr in (n" and
                            ' later matches append ", n"; the numbers go in unquoted.
                            Case CStr(1473)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (1"
                                Else
                                    sSQL = sSQL & ", 1"
                                End If
                            Case CStr(1474)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (2"
                                Else
                                    sSQL = sSQL & ", 2"
                                End If
                            Case CStr(1475)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (3"
                                Else
                                    sSQL = sSQL & ", 3"
                                End If
                            Case CStr(1476)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (4"
                                Else
                                    sSQL = sSQL & ", 4"
                                End If
                            Case CStr(1477)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (5"
                                Else
                                    sSQL = sSQL & ", 5"
                                End If
                            Case CStr(1478)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (6"
                                Else
                                    sSQL = sSQL & ", 6"
                                End If
                            Case CStr(1479)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (7"
                                Else
                                    sSQL = sSQL & ", 7"
                                End If
                            Case CStr(1480)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (8"
                                Else
                                    sSQL = sSQL & ", 8"
                                End If
                            Case CStr(1481)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (9"
                                Else
                                    sSQL = sSQL & ", 9"
                                End If
                            Case CStr(1482)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (10"
                                Else
                                    sSQL = sSQL & ", 10"
                                End If
                            Case CStr(1483)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (11"
                                Else
                                    sSQL = sSQL & ", 11"
                                End If
                            Case CStr(1484)
                                If sSQL = vbNullString Then
                                    sSQL = sSQL & " pat_prov_nbr in (12"
                                Else
                                    sSQL = sSQL & ", 12"
                                End If
                        End Select
                    Next iPtr
                    ' Closes the IN list before wrapping. For example, "1474,1476" becomes " and (
                    ' pat_prov_nbr in (2, 4)) ".
                    If sSQL <> vbNullString Then sSQL = sSQL & ")"
                    If sSQL = vbNullString Then
                        masFilterWhere(iIndex) = vbNullString
                    Else
                        masFilterWhere(iIndex) = " and (" & sSQL & ") "
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If

            ' Encounter outcome values are not checked against constants: every token is used as a
            ' literal status, with its quotes doubled.
            Case 37  ' encounter outcome filter
                If sData <> "none" And sData <> vbNullString Then
                    sSQL = vbNullString
                    If Len(sData) > 0 Then
                        masTemp = Split(sData, cComma)
                        For iPtr = 0 To UBound(masTemp)
                            sVal = masTemp(iPtr)
                            ' The tokens are OR-joined on b.status, so "A,B" gives " and (
                            ' (b.status = 'A')  or (b.status = 'B') ) ".
                            If sSQL = vbNullString Then
                                sSQL = sSQL & " (b.status = '" & Replace(sVal, "'", "''") & "') "
                            Else
                                sSQL = sSQL & " or (b.status = '" & Replace(sVal, "'", "''") & "') "
                            End If
                        Next iPtr
                        If sSQL = vbNullString Then
                            masFilterWhere(iIndex) = vbNullString
                        Else
                            masFilterWhere(iIndex) = " and (" & sSQL & ") "
                        End If
                    Else
                        masFilterWhere(iIndex) = vbNullString
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If
            ' Signoff status follows the encounter outcome pattern, but compares each literal
            ' token with pii.signoff_status.
            Case 41  ' Signoff Status
                If sData <> "none" And sData <> vbNullString Then
                    sSQL = vbNullString
                    If Len(sData) > 0 Then
                        masTemp = Split(sData, cComma)
                        For iPtr = 0 To UBound(masTemp)
                            sVal = masTemp(iPtr)
                            If sSQL = vbNullString Then
                                sSQL = sSQL & " (pii.signoff_status = '" & Replace(sVal, "'", "''") & "') "
                            Else
                                sSQL = sSQL & " or (pii.signoff_status = '" & Replace(sVal, "'", "''") & "') "
                            End If
                        Next iPtr
                        If sSQL = vbNullString Then
                            masFilterWhere(iIndex) = vbNullString
                        Else
                            masFilterWhere(iIndex) = " and (" & sSQL & ") "
                        End If
                    Else
                        masFilterWhere(iIndex) = vbNullString
                    End If
                Else
                    masFilterWhere(iIndex) = vbNullString
                End If
            ' Calculated-field equations are handed to MMAddFilterCriteria. The extra parentheses
            ' pass a copy of iIndex, so the callee cannot change this method's value. Data types
            ' with no branch leave masFilterWhere untouched.
            Case cSQLType_SQLEquationData 'SQL Equation with data    'rev 08/19/98
                MMAddFilterCriteria((iIndex))
        End Select

    End Sub

    '******************************************
    Private Sub MMFormatFilterFromStatement(ByVal iDataType As Short, _
                            ByVal sSQLInfo As String, _
                            ByVal iSQL As Short)
        '******************************************
        'Build SQL FROM Statement based on QBE DataType
        '******************************************
        Dim iPtr As Short
        ' Only the temp-table type adds anything to the FROM side; for every other type this
        ' method does nothing.
        Const cSQLType_TempTable As Byte = 22

        Select Case iDataType
            Case cSQLType_TempTable 'Temp Table
                ' Scans the temp tables from index 1 for the first one whose name appears anywhere
                ' in sSQLInfo. The match is a substring test, so the table order decides which
                ' entry is used when one name contains another.
                For iPtr = 1 To UBound(macTempTbls)
                    If InStr(1, sSQLInfo, macTempTbls(iPtr).TempTblName) > 0 Then
                        ' Registers that table against statement iSQL; the parentheses pass copies
                        ' of both indexes. Exit For ensures at most one table is added per filter.
                        MMAddTableName((iSQL), (iPtr))
                        Exit For
                    End If
                Next iPtr
        End Select

    End Sub
    '******************************************
    Private Sub MMFormatFilterWhere()
        '******************************************
        'Build SQL WHERE Statement
        '******************************************
        Dim iPtr As Short
        ' Holds the position of a "^1" or "^2" marker in a statement's SQL, or zero when the
        ' statement has none.
        Dim lPos As Short
        Dim sLeftData, sRightData As String
        Const cEAndOutcome As Short = 23
        ' Marker in a statement's SQL where the criteria of a dynamic equation (data type 1) are
        ' substituted.
        Const cReplaceCriteria As String = "^1"
        ' Marker used in statements whose SQL type is 35; it receives the filter's criteria, or a
        ' blank when the filter is not included.
        Const cReplaceSQLEqCriteria As String = "^2"
        Dim iSQL As Short

        ' Any runtime error jumps to sbError. SQL already changed for earlier filters stays
        ' changed.
        On Error GoTo sbError

        '******************************************
        If UBound(masFilterWhere) < 1 Then Exit Sub

        '** clear the dynamic equation *****
        For iPtr = 1 To UBound(masFilterWhere)
            ' masFilterWhere and macFilterFields are parallel arrays sharing one index, so entry
            ' iPtr of one describes entry iPtr of the other.
            If macFilterFields(iPtr).IncludeFilter Then 'code added 4/16/1999 to clear unused QBEs (code created elsewhere)
                '******************************************
                'format the where clause with the correct data type and value
                If macFilterFields(iPtr).SQLStatement > 0 Then
                    ' Only a positive statement index is looked up here; -1 (the main query) and 0
                    ' never count as holding a "^1" marker in this step.
                    lPos = InStr(macTransRptTS(macFilterFields(iPtr).SQLStatement).Sql, cReplaceCriteria)
                Else
                    lPos = 0
                End If
                ' A dynamic equation with a marker gets the criteria already stored in
                ' masFilterWhere, unchanged; this branch does not rebuild them through
                ' MMFormatFilterWhereStatement.
                If macFilterFields(iPtr).DataType = 1 And lPos > 0 Then   'Dynamic equation   19129   rev 08/18/98
                    lPos = InStr(macTransRptTS(macFilterFields(iPtr).SqlStatement).Sql, cReplaceCriteria)
                    If lPos > 0 Then
                        ' The splice keeps the text up to two characters before the marker and
                        ' resumes after the two-character marker, so the character just before it
                        ' (normally a space) is dropped. With "x = 1 ^1 y" the result is "x = 1" &
                        ' criteria & " y". A marker at position 1 makes the Mid length negative
                        ' and raises an error.
                        sLeftData = Mid(macTransRptTS(macFilterFields(iPtr).SqlStatement).Sql, 1, lPos - 2) & masFilterWhere(iPtr)
                        sRightData = Mid(macTransRptTS(macFilterFields(iPtr).SqlStatement).Sql, lPos + 2)
                        macTransRptTS(macFilterFields(iPtr).SqlStatement).Sql = sLeftData & sRightData
                    End If
                Else                                                       'Other data types  19162   rev 08/18/98
                    ' For every other case the fragment is rebuilt from the field's data type and
                    ' DefaultData, and only then are the FROM table and the target statement
                    ' handled; the code below reads the slot this call fills.
                    iSQL = macFilterFields(iPtr).SQLStatement
                    MMFormatFilterWhereStatement(macFilterFields(iPtr).DataType, macFilterFields(iPtr).DefaultData, CShort(iPtr))
                    'add the corresponding table name
                    MMFormatFilterFromStatement(macFilterFields(iPtr).DataType, macFilterFields(iPtr).SQLInfo, iSQL)
                    'Encounter outcome requires special processing because
                    'it adds a union and where statement to the main sql
                    If iSQL = -1 Then
                        ' When the main query has no WHERE yet, a fragment starting with "and" is
                        ' turned into a WHERE clause by dropping those three letters. For example
                        ' " and (x) " becomes "WHERE  (x)". A fragment that does not start with
                        ' "and" is not added in this case.
                        If mcTrans.Where = vbNullString Then
                            If masFilterWhere(iPtr) <> vbNullString Then
                                If UCase(Strings.Left(Trim(masFilterWhere(iPtr)), 3)) = "AND" Then
                                    mcTrans.Where = "WHERE " & Mid(Trim(masFilterWhere(iPtr)), 4)
                                End If
                            End If
                        Else
                            ' Once a WHERE exists, each fragment is appended as is, relying on its
                            ' leading " and ".
                            mcTrans.Where = mcTrans.Where & masFilterWhere(iPtr)
                        End If
                    Else
                        iSQL = macFilterFields(iPtr).SQLStatement
                        ' Statement-level filters are applied only when both the statement's SQL
                        ' and the built fragment are non-empty.
                        If macTransRptTS(iSQL).Sql <> vbNullString And masFilterWhere(iPtr) <> vbNullString Then 'This is set if this is the SQL statement.
                            ' Statements of SQL type 35 also get the fragment at their first "^2"
                            ' marker, using the same two-character splice as the "^1" case, before
                            ' AddFilterWhere adds it again through the statement's normal path.
                            If mayFilterSQLType(iSQL) = 35 Then
                                'Every .SQL is now passed through regardless of type, to extract values from the dynamic equation (SQL Equation Only)
                                'Thus .SQL with encounter outcome in the equation can pass through to here.
                                '******************************************
                                lPos = InStr(macTransRptTS(iSQL).Sql, cReplaceSQLEqCriteria)
                                If lPos > 0 Then
                                    sLeftData = Mid(macTransRptTS(iSQL).Sql, 1, lPos - 2) & masFilterWhere(iPtr)
                                    sRightData = Mid(macTransRptTS(iSQL).Sql, lPos + 2)
                                    macTransRptTS(iSQL).Sql = sLeftData & sRightData
                                End If
                            End If
                            ' Adds the fragment to statement iSQL, passing the field's TabType as
                            ' a Short.
                            AddFilterWhere(masFilterWhere(iPtr), iSQL, CShort(macFilterFields(iPtr).TabType))
                            ' The check is case-insensitive and runs after the filter is added; it
                            ' only warns the user and does not stop the report or undo the change.
                            If InStr(UCase(macTransRptTS(iSQL).Sql), "UNION") > 0 Then 'Indicates Encounter Table Filter
                                Call mcMisc.ShowMessageBox(mmMsgUnionSQL, MsgBoxStyle.Exclamation, "")
                            End If
                        End If
                    End If
                End If
            ElseIf macFilterFields(iPtr).DataType = 1 Then     '*** Dynamic equation   19129   rev 08/18/98
                ' A filter that is not included but is a dynamic equation still has its marker
                ' removed, so no placeholder text remains in the SQL.
                iSQL = macFilterFields(iPtr).SQLStatement
                If iSQL <> -1 Then
                    ' For type 35 statements the first "^2" marker and the character before it are
                    ' replaced by a single space.
                    If mayFilterSQLType(iSQL) = 35 Then
                        'Every .SQL is now passed through regardless of type, to extract values from the dynamic equation (SQL Equation Only)
                        'Thus .SQL with encounter outcome in the equation can pass through to here.
                        '******************************************
                        lPos = InStr(macTransRptTS(iSQL).Sql, cReplaceSQLEqCriteria)
                        If lPos > 0 Then
                            sLeftData = Mid(macTransRptTS(iSQL).Sql, 1, lPos - 2) & " "
                            sRightData = Mid(macTransRptTS(iSQL).Sql, lPos + 2)
                            macTransRptTS(iSQL).Sql = sLeftData & sRightData
                        End If
                    ElseIf InStr(macTransRptTS(iSQL).Sql, cReplaceCriteria) > 0 Then
                        lPos = InStr(macTransRptTS(iSQL).Sql, cReplaceCriteria)
                        sLeftData = Mid(macTransRptTS(iSQL).Sql, 1, lPos - 2) & " "
                        sRightData = Mid(macTransRptTS(iSQL).Sql, lPos + 2)
                        macTransRptTS(iSQL).Sql = sLeftData & sRightData
                    End If
                End If
            End If

            '**** End Dynamic Equation Changes ****


        Next iPtr

' Common exit for the normal path and the error path.
Bye:
        Exit Sub

sbError:
        ' Reports the error with the form's type name and a short context, then leaves. Filters
        ' after the failing one are not processed.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Format Filter Where")
        GoTo Bye
    End Sub

End Class
