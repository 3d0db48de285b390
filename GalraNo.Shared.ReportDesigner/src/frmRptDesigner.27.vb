Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'portion of the Odbc SQL, based upon
    'whether filtered or unfiltered
    '***************************************************************************
    '* This method determines whether both the filtered and unfiltered reports
    '* should contain the dynamic portion of the SQL based upon the report
    '* properties.
    '* Data Elements Input:
    '*
    '* Data Elements Output:
    '*
    '*
    Private Sub MMFormatFilterSQL()
        'UPGRADE_NOTE: Object macTransRptTS may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        macTransRptTS = Nothing 'clear the report transaction SQL array
        'UPGRADE_WARNING: Lower bound of array macTransRptTS was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AD2A-4D39-96ED-EDE5256B69C1"'
        ReDim macTransRptTS(UBound(macFilterSQL))    'redimension the report transaction SQL array
        ' With no entries past index 0 there is nothing to select, and the result keeps only slot
        ' 0, which is Nothing.
        If UBound(macFilterSQL) < 1 Then
            Exit Sub
        End If
        'stuff the Odbc SQL array with appropriate values
        Dim iResultSets As Short
        ' All three arrays are used from index 1. mayFilterSQLType must reach at least
        ' UBound(macFilterSQL). Each entry starts empty, so any statement that no case selects
        ' stays an empty string.
        For iResultSets = 1 To UBound(macFilterSQL)
            'create a new transaction
            'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            macTransRptTS(iResultSets) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            macTransRptTS(iResultSets).Sql = vbNullString 'initialize the SQL string
            'update the SQL string(s) depending upon report properties
            Select Case mayFilterSQLType(iResultSets)
                ' Task Analysis reports hand indexes 9 to 50 to MMCheckForUserID instead of
                ' copying. Other indexes and other reports copy the stored statement. The name
                ' test is a substring match on ReportOrigName.
                Case 1 'this is the static SQL always display it
                    'if this is the user assigned task analysis then we have to check for
                    'any ids that were entered in the field search
                    'if the isql is 9 to 50 then this is the user assigned, we have to check if
                    'the user_name is in the column. If yes, remove the first table in the sql
                    If InStr(1, mcRptProps.ReportOrigName, "Task Analysis") > 0 Then
                        ' This is 9 to 50 inclusive, the range MMCheckForUserID has statements
                        ' for.
                        If iResultSets > 8 And iResultSets < 51 Then
                            MMCheckForUserID(iResultSets)
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                        End If
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If

                ' This needs both self pay and encounters, not encounters alone.
                Case 2, 31 'this is the static SQL  plus you have encounters selected
                    'display if the user has selected encounters
                    If mcRptProps.ReportSelfPay And mcRptProps.ReportEncounters Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If

                Case 27, 32 'this is the static SQL  plus you have Self Pay selected
                    'display if the user has selected self pay
                    If mcRptProps.ReportSelfPay Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 3 'this is the static SQL contains encounters information
                    'display if the user has selected encounters
                    If mcRptProps.ReportEncounters Then 'user selected encounters
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 12 'this is the static SQL containing AR information
                    'display if the user has selected accounts
                    If mcRptProps.ReportAccounts Then 'user selected AR
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 4 'this is the static SQL containing bill information
                    'display if the user has selected billed transactions
                    If mcRptProps.ReportInvoices Then 'user selected billed
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' Types 8 and 5 are complements. Exactly one of them is included, chosen by
                ' ReportUnpostedTrans.
                Case 8 'this filter contains posted but not billed transactions
                    'display if user has selected any unposted
                    'or basically has deselected the only posted transaction
                    If Not mcRptProps.ReportUnpostedTrans Then 'user did not select unposted
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 5 'this filter contains only unposted transactions
                    'display if user has selected any unposted
                    If mcRptProps.ReportUnpostedTrans Then 'user selected unposted
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' Only the filter values "Y" and "O" include it. Any other value, including empty,
                ' leaves it out.
                Case 6 'Unapplied Transactions
                    'display if all unapplied transactions are selected or only applied transactions
                    If mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O" Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 21 'Unapplied Transactions, unposted and encounters
                    'display if all unapplied transactions are selected or only applied transactions
                    If (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") And mcRptProps.ReportUnpostedTrans And mcRptProps.ReportEncounters Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 22 'Unapplied Transactions, unposted and encounters
                    'display if all unapplied transactions are selected or only applied transactions
                    If (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") And mcRptProps.ReportUnpostedTrans And mcRptProps.ReportSelfPay And mcRptProps.ReportEncounters Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' This pairs with type 21 the same way, split on ReportUnpostedTrans. Types 24 and
                ' 22 pair likewise, with self pay also required.
                Case 23 'UnappliedTransactions, posted and encounters
                    'display if all unapplied transactions are selected or only applied transactions
                    If (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") And Not mcRptProps.ReportUnpostedTrans And mcRptProps.ReportEncounters Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 24 'UnappliedTransactions, posted and encounters
                    'display if all unapplied transactions are selected or only applied transactions
                    If (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") And Not mcRptProps.ReportUnpostedTrans And mcRptProps.ReportSelfPay And mcRptProps.ReportEncounters Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' Types 9 and 10 split on ReportUnpostedTrans when the filter is "Y" or "O";
                ' otherwise neither is included.
                Case 10 'Unapplied Transactions, posted not unposted
                    'display if all unapplied transactions are selected or only applied transactions
                    If (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") And Not mcRptProps.ReportUnpostedTrans Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 9 'Unapplied Transactions, unposted
                    'display if all unapplied transactions are selected or only applied transactions
                    If (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") And mcRptProps.ReportUnpostedTrans Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 20 'Encounters and unapplied transactions
                    'display if all unapplied transactions are selected or only applied transactions
                    If mcRptProps.ReportEncounters And (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 19 'Encounters and unapplied transactions
                    'display if all unapplied transactions are selected or only applied transactions
                    If mcRptProps.ReportSelfPay And mcRptProps.ReportEncounters And (mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O") Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 11 'this filter is only for the aged invoice only report
                    'display if all unapplied transactions are selected or only applied transactions
                    If mcRptProps.ReportUnappliedTransFilter = "Y" Or mcRptProps.ReportUnappliedTransFilter = "O" Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' Selecting encounters excludes this even when budgets is selected.
                Case 13
                    'display only if accounts receivable and budgets
                    If mcRptProps.ReportBudgets And Not mcRptProps.ReportEncounters Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' Types 14 and 15 split on ReportUnpostedTrans, and when the filter is "O" neither
                ' is included. Types 16 and 17 do the same but also need self pay.
                Case 15 'this is the billed filter
                    'if the user did not select billed then do not display billed critiera
                    If Not mcRptProps.ReportUnpostedTrans And Not (mcRptProps.ReportUnappliedTransFilter = "O") Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If

                Case 17
                    'if the user did not select billed then do not display billed critiera
                    If Not mcRptProps.ReportUnpostedTrans And mcRptProps.ReportSelfPay And Not (mcRptProps.ReportUnappliedTransFilter = "O") Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 14 'this is the unbilled filter
                    'display if the user did select unbilled
                    If mcRptProps.ReportUnpostedTrans And Not (mcRptProps.ReportUnappliedTransFilter = "O") Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                Case 16
                    'display if the user did select unbilled
                    If mcRptProps.ReportUnpostedTrans And mcRptProps.ReportSelfPay And Not (mcRptProps.ReportUnappliedTransFilter = "O") Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' This is always left empty, whatever the options.
                Case 28 'this is the assigned tasks filter sql
                    'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macTransRptTS(iResultSets).Sql = vbNullString
                Case 36 'this is the filter when print assigned is set to y
                    If mcRptProps.ReportAssignedTo Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                    End If
                ' This is always included, whatever the options.
                Case 7
                    macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
                ' Any type without its own case is always included, so a new type number needs a
                ' case here to be conditional.
                Case Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macTransRptTS(iResultSets).Sql = macFilterSQL(iResultSets).Sql
            End Select
        Next iResultSets
    End Sub
    ' send the sql statement number to check if user_name is in the column
    ' user_name must be the filter column name in the excel file
    Private Sub MMCheckForUserID(ByVal iSQL As Short)
        Dim iCol As Short
        Dim sSQL As String = String.Empty
        For iCol = 1 To UBound(macColumns)
            ' Only the first column whose FilterColumn is exactly "user_name" is looked at, and
            ' Exit For ends the scan there. Without such a column this entry keeps the empty
            ' statement the caller set.
            If macColumns(iCol).FilterColumn = "user_name" Then
                ' A positive width swaps in the per-user statement for this index. A width of zero
                ' or less keeps the stored statement.
                If macColumns(iCol).ColumnWidth > 0 Then
                    'a count for userID was entered
                    Select Case iSQL
                        ' Statements 9 to 50 form one script. There are six blocks of six steps:
                        ' 9–14 task, 15–20 open, 21–26 completed, 27–32 overdue, 33–38 not started
                        ' and 39–44 in progress. Then 45–50 drop the six temp tables. Each block
                        ' creates its # table before updating it. Step 14 must run before 20, 26,
                        ' 32, 38 and 44, because those only update rows it inserted. Local # temp
                        ' tables exist only in the session that created them, so the whole range
                        ' has to run on one connection.
                        Case 9 'task count
                            ' SPACE(40) fills user_name with blanks. Rows that no later step names
                            ' still trim to '', so the LTRIM(RTRIM(user_name)) = '' checks in
                            ' steps 12 and 13 catch them.
                            sSQL = "SELECT" & vbTab & "task_id,practice_id,task_type_id,null as user_id,SPACE(40) as user_name,task_subgrouping1_id, task_subgrouping1_desc, task_subgrouping2_id, task_subgrouping2_desc INTO #task_count FROM " & macTempTbls(1).TempTblName & " WHERE ISNULL(task_count,'') <> ''"
                        Case 10 'task count update user id
                            ' If a task has several recipient rows in task_user_xref, UPDATE ...
                            ' FROM puts only one of them on the row, and which one is not defined.
                            ' A task with no recipient row keeps a NULL user_id.
                            sSQL = "update #task_count set" & vbTab & "user_id = tu.user_id FROM #task_count,task_user_xref tu WHERE #task_count.practice_id = tu.practice_id and #task_count.task_id = tu.task_id AND" & vbTab & "tu.task_recipient_ind = 'Y'"
                        Case 11 'task count set user name
                            ' This builds "last, first mi", so Smith, Ann and B give 'Smith, Ann
                            ' B'. A matched user whose name parts are all NULL gets ',  ', which
                            ' does not trim to blank, so steps 12 and 13 leave that row alone.
                            sSQL = "Update #task_count set user_name = isnull(um.last_name,'')  +  ', '  +  isnull(um.first_name,'')  +  ' '  +  isnull(um.mi,'') FROM #task_count,user_mstr um WHERE" & vbTab & "#task_count.practice_id = um.practice_id and CONVERT(int,#task_count.user_id) = um.user_id and Convert(int,#task_count.user_id) is not null"
                        Case 12 'task count user name
                            ' Rows still blank after the user lookup are matched as workgroups, by
                            ' user_id against security_groups.group_id. A NULL user_id matches
                            ' nothing here and falls through to step 13.
                            sSQL = "UPDATE tc SET user_id = sg.group_id,user_name = sg.group_name FROM #task_count tc INNER JOIN task_workgroup_assigned_to tu ON (tc.practice_id = tu.practice_id and tc.task_id = tu.task_id)  INNER JOIN security_groups sg on (tc.practice_id = sg.practice_id and tc.user_id = sg.group_id) WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 13 'task count undefined
                            sSQL = "UPDATE #task_count SET user_id = NULL, user_name = '<none>' WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 14 'task count insert temp table
                            ' This inserts one row per practice, task type, user id, user name and
                            ' both subgroupings. task_count is the number of rows in the group,
                            ' and the other count columns start NULL for the later blocks to fill.
                            sSQL = "INSERT into " & macTempTbls(2).TempTblName & _
                              "(practice_id, practice_name, source_type, source_type_desc, " &
                              "task_type_id, task_type_desc, user_id, user_name, task_count, " &
                              "open_count, open_perc, comp_count, comp_perc, overdue_count, overdue_perc," &
                              "notstarted_count, notstarted_perc, inprogress_count, inprogress_perc," &
                              "task_subgrouping1_id, task_subgrouping1_desc, task_subgrouping2_id, task_subgrouping2_desc)" &
                              " SELECT  practice_id , null, null , null, task_type_id, null, user_id, user_name, " &
                              "COUNT(practice_id) task_count, null, null, null, null, null, null, " &
                              "null, null, null, null,task_subgrouping1_id, null, " &
                              "task_subgrouping2_id, null FROM #task_count " &
                              " Group by practice_id,task_type_id,user_id, user_name,task_subgrouping1_id, task_subgrouping1_desc, task_subgrouping2_id, task_subgrouping2_desc"
                        Case 15 'open count
                            ' Only rows whose open_count is neither NULL nor empty in the first
                            ' temp table are counted. Each of the other blocks starts with the
                            ' same test on its own column.
                            sSQL = "SELECT" & vbTab & "task_id,practice_id,task_type_id,null as user_id,SPACE(40) as user_name INTO #open_count FROM " & macTempTbls(1).TempTblName & " WHERE ISNULL(open_count,'') <> ''"
                        Case 16 'open count update user id
                            sSQL = "update #open_count set" & vbTab & "user_id = tu.user_id FROM #open_count,task_user_xref tu WHERE #open_count.practice_id = tu.practice_id and #open_count.task_id = tu.task_id AND" & vbTab & "tu.task_recipient_ind = 'Y'"
                        Case 17 'count set user name
                            sSQL = "Update #open_count set user_name = isnull(um.last_name,'')  +  ', '  +  isnull(um.first_name,'')  +  ' '  +  isnull(um.mi,'') FROM #open_count,user_mstr um WHERE" & vbTab & "#open_count.practice_id = um.practice_id and CONVERT(int,#open_count.user_id) = um.user_id and Convert(int,#open_count.user_id) is not null"
                        Case 18 'count user name
                            sSQL = "UPDATE tc SET user_id = sg.group_id,user_name = sg.group_name FROM #open_count tc INNER JOIN task_workgroup_assigned_to tu ON (tc.practice_id = tu.practice_id and tc.task_id = tu.task_id)  INNER JOIN security_groups sg on (tc.practice_id = sg.practice_id and tc.user_id = sg.group_id) WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 19 'open count undefined
                            sSQL = "UPDATE #open_count SET user_id = NULL, user_name = '<none>' WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 20 'open count update temp table
                            ' The join is on practice, task type and user name only. Rows of the
                            ' second table that differ only in user id or subgrouping all receive
                            ' the same combined count. A key that step 14 never inserted gets no
                            ' count at all. Steps 26, 32, 38 and 44 follow the same rule.
                            sSQL = "UPDATE " & macTempTbls(2).TempTblName & " SET open_count = r.open_count FROM (SELECT practice_id,task_type_id,user_name,COUNT(practice_id) open_count FROM #open_count Group by practice_id,task_type_id, user_name) r," & macTempTbls(2).TempTblName & " s WHERE r.practice_id = s.practice_id and s.task_type_id = r.task_type_id and s.user_name = r.user_name"
                        Case 21 'complete count
                            sSQL = "SELECT" & vbTab & "task_id,practice_id,task_type_id,null as user_id,SPACE(40) as user_name INTO #comp_count FROM " & macTempTbls(1).TempTblName & " WHERE ISNULL(comp_count,'') <> ''"
                        Case 22 'complete count update user id
                            sSQL = "update #comp_count set" & vbTab & "user_id = tu.user_id FROM #comp_count,task_user_xref tu WHERE #comp_count.practice_id = tu.practice_id and #comp_count.task_id = tu.task_id AND" & vbTab & "tu.task_recipient_ind = 'Y'"
                        Case 23 'complete count set user name
                            sSQL = "Update #comp_count set user_name = isnull(um.last_name,'')  +  ', '  +  isnull(um.first_name,'')  +  ' '  +  isnull(um.mi,'') FROM #comp_count,user_mstr um WHERE" & vbTab & "#comp_count.practice_id = um.practice_id and CONVERT(int,#comp_count.user_id) = um.user_id and Convert(int,#comp_count.user_id) is not null"
                        Case 24 'complete count user name
                            sSQL = "UPDATE tc SET user_id = sg.group_id,user_name = sg.group_name FROM #comp_count tc INNER JOIN task_workgroup_assigned_to tu ON (tc.practice_id = tu.practice_id and tc.task_id = tu.task_id)  INNER JOIN security_groups sg on (tc.practice_id = sg.practice_id and tc.user_id = sg.group_id) WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 25 'complete count undefined
                            sSQL = "UPDATE #comp_count SET user_id = NULL, user_name = '<none>' WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 26 'complete count update temp table
                            sSQL = "UPDATE " & macTempTbls(2).TempTblName & " SET comp_count = r.comp_count FROM (SELECT practice_id,task_type_id,user_name,COUNT(practice_id) comp_count FROM #comp_count Group by practice_id,task_type_id, user_name) r," & macTempTbls(2).TempTblName & " s WHERE r.practice_id = s.practice_id and s.task_type_id = r.task_type_id and s.user_name = r.user_name"
                        Case 27 'overdue count
                            sSQL = "SELECT" & vbTab & "task_id,practice_id,task_type_id,null as user_id,SPACE(40) as user_name INTO #overdue_count FROM " & macTempTbls(1).TempTblName & " WHERE ISNULL(overdue_count,'') <> ''"
                        Case 28 'overdue count update user id
                            sSQL = "update #overdue_count set" & vbTab & "user_id = tu.user_id FROM #overdue_count,task_user_xref tu WHERE #overdue_count.practice_id = tu.practice_id and #overdue_count.task_id = tu.task_id AND" & vbTab & "tu.task_recipient_ind = 'Y'"
                        Case 29 'overdue count set user name
                            sSQL = "Update #overdue_count set user_name = isnull(um.last_name,'')  +  ', '  +  isnull(um.first_name,'')  +  ' '  +  isnull(um.mi,'') FROM #overdue_count,user_mstr um WHERE" & vbTab & "#overdue_count.practice_id = um.practice_id and CONVERT(int,#overdue_count.user_id) = um.user_id and Convert(int,#overdue_count.user_id) is not null"
                        Case 30 'overdue count user name
                            sSQL = "UPDATE tc SET user_id = sg.group_id,user_name = sg.group_name FROM #overdue_count tc INNER JOIN task_workgroup_assigned_to tu ON (tc.practice_id = tu.practice_id and tc.task_id = tu.task_id)  INNER JOIN security_groups sg on (tc.practice_id = sg.practice_id and tc.user_id = sg.group_id) WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 31 'overdue count undefined
                            sSQL = "UPDATE #overdue_count SET user_id = NULL, user_name = '<none>' WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 32 'overdue count update temp table
                            sSQL = "UPDATE " & macTempTbls(2).TempTblName & " SET overdue_count = r.overdue_count FROM (SELECT practice_id,task_type_id,user_name,COUNT(practice_id) overdue_count FROM #overdue_count Group by practice_id,task_type_id, user_name) r," & macTempTbls(2).TempTblName & " s WHERE r.practice_id = s.practice_id and s.task_type_id = r.task_type_id and s.user_name = r.user_name"

                        Case 33 'not started count
                            sSQL = "SELECT" & vbTab & "task_id,practice_id,task_type_id,null as user_id,SPACE(40) as user_name INTO #notstarted_count FROM " & macTempTbls(1).TempTblName & " WHERE ISNULL(notstarted_count,'') <> ''"
                        Case 34 'not started count update user id
                            sSQL = "update #notstarted_count set" & vbTab & "user_id = tu.user_id FROM #notstarted_count,task_user_xref tu WHERE #notstarted_count.practice_id = tu.practice_id and #notstarted_count.task_id = tu.task_id AND" & vbTab & "tu.task_recipient_ind = 'Y'"
                        Case 35 'not started count set user name
                            sSQL = "Update #notstarted_count set user_name = isnull(um.last_name,'')  +  ', '  +  isnull(um.first_name,'')  +  ' '  +  isnull(um.mi,'') FROM #notstarted_count,user_mstr um WHERE" & vbTab & "#notstarted_count.practice_id = um.practice_id and CONVERT(int,#notstarted_count.user_id) = um.user_id and Convert(int,#notstarted_count.user_id) is not null"
                        Case 36 'not started count user name
                            sSQL = "UPDATE tc SET user_id = sg.group_id,user_name = sg.group_name FROM #notstarted_count tc INNER JOIN task_workgroup_assigned_to tu ON (tc.practice_id = tu.practice_id and tc.task_id = tu.task_id)  INNER JOIN security_groups sg on (tc.practice_id = sg.practice_id and tc.user_id = sg.group_id) WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 37 'not started count undefined
                            sSQL = "UPDATE #notstarted_count SET user_id = NULL, user_name = '<none>' WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 38 'not started count update temp table
                            sSQL = "UPDATE " & macTempTbls(2).TempTblName & " SET notstarted_count = r.notstarted_count FROM (SELECT practice_id,task_type_id,user_name,COUNT(practice_id) notstarted_count FROM #notstarted_count Group by practice_id,task_type_id, user_name) r," & macTempTbls(2).TempTblName & " s WHERE r.practice_id = s.practice_id and s.task_type_id = r.task_type_id and s.user_name = r.user_name"

                        Case 39 'in progress count
                            sSQL = "SELECT" & vbTab & "task_id,practice_id,task_type_id,null as user_id,SPACE(40) as user_name INTO #inprogress_count FROM " & macTempTbls(1).TempTblName & " WHERE ISNULL(inprogress_count,'') <> ''"
                        Case 40 'in progress count update user id
                            sSQL = "update #inprogress_count set" & vbTab & "user_id = tu.user_id FROM #inprogress_count,task_user_xref tu WHERE #inprogress_count.practice_id = tu.practice_id and #inprogress_count.task_id = tu.task_id AND" & vbTab & "tu.task_recipient_ind = 'Y'"
                        Case 41 'in progress count set user name
                            sSQL = "Update #inprogress_count set user_name = isnull(um.last_name,'')  +  ', '  +  isnull(um.first_name,'')  +  ' '  +  isnull(um.mi,'') FROM #inprogress_count,user_mstr um WHERE" & vbTab & "#inprogress_count.practice_id = um.practice_id and CONVERT(int,#inprogress_count.user_id) = um.user_id and Convert(int,#inprogress_count.user_id) is not null"
                        Case 42 'in progress count user name
                            sSQL = "UPDATE tc SET user_id = sg.group_id,user_name = sg.group_name FROM #inprogress_count tc INNER JOIN task_workgroup_assigned_to tu ON (tc.practice_id = tu.practice_id and tc.task_id = tu.task_id)  INNER JOIN security_groups sg on (tc.practice_id = sg.practice_id and tc.user_id = sg.group_id) WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 43 'in progress count undefined
                            sSQL = "UPDATE #inprogress_count SET user_id = NULL, user_name = '<none>' WHERE LTRIM(RTRIM(user_name)) = ''"
                        Case 44 'in progress count update temp table
                            sSQL = "UPDATE " & macTempTbls(2).TempTblName & " SET inprogress_count = r.inprogress_count FROM (SELECT practice_id,task_type_id,user_name,COUNT(practice_id) inprogress_count FROM #inprogress_count Group by practice_id,task_type_id, user_name) r," & macTempTbls(2).TempTblName & " s WHERE r.practice_id = s.practice_id and s.task_type_id = r.task_type_id and s.user_name = r.user_name"

                        ' The drops must follow every statement that reads their table, because a
                        ' later reference to a dropped # table fails.
                        Case 45 'drop
                            sSQL = "DROP TABLE #task_count"
                        Case 46 'drop
                            sSQL = "DROP TABLE #open_count"
                        Case 47 'drop
                            sSQL = "DROP TABLE #comp_count"
                        Case 48 'drop
                            sSQL = "DROP TABLE #overdue_count"
                        Case 49 'drop
                            sSQL = "DROP TABLE #notstarted_count"
                        Case 50 'drop
                            sSQL = "DROP TABLE #inprogress_count"
                    End Select
                    ' An iSQL outside 9 to 50 matches no case and stores an empty statement.
                    macTransRptTS(iSQL).Sql = sSQL
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object macTransRptTS().Sql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    macTransRptTS(iSQL).Sql = macFilterSQL(iSQL).Sql
                End If
                Exit For
            End If
        Next
    End Sub
    '***************************************************************************
    '* Bubble sort to reorder the macColumns array so that the columns with
    '* groupby = true are in the beginning and also have a sortorder from 1 .., n
    '* can be 1 columns or 1000 columns
    '*
    '*
    Private Sub MMReorderGroupByCols(ByVal iMax As Short, Optional ByVal bReorderMemorized As Boolean = False)
        Dim iColumn As Short
        Dim NewColumn() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Dim bChanged As Boolean
        Dim iCurrentCol As Short
        Dim iSortOrder As Short
        On Error GoTo ErrorHandler

        ' iMax is only checked for -1; the loops use miColumns and UBound(macColumns).
        If iMax = -1 Then Exit Sub
        NewColumn = Nothing
        ReDim NewColumn(1)
        NewColumn(1) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns

        'bubble sort the array so that the groupby = true are at the top
        iSortOrder = 0
        ' This counts the group-by columns among the first miColumns. That count is the size of
        ' the front block that both passes fill, while the swaps may reach up to
        ' UBound(macColumns).
        For iColumn = 1 To miColumns
            If macColumns(iColumn).ColumnGroupBy Then
                iSortOrder = iSortOrder + 1
            End If
        Next iColumn
        ' With no group-by column nothing moves, but the skip-line flags are still reset at
        ' ExitHandler.
        If iSortOrder = 0 Then 'if none of the groups are set then leave it, this can happen
            'when the previous grouping was 2 and the users decide to uncheck both projects and fiscal years
            'just return
            GoTo ExitHandler
        End If
        bChanged = False
        'first bring all the ones on top that have groupbys and dont sort them yet
        For iColumn = 1 To iSortOrder
            iCurrentCol = iColumn + 1
            ' Each later column is swapped into this slot in turn until a group-by column lands
            ' here. For example, flags F,T,F,T become T,F,F,T after slot 1 and T,T,F,F after slot
            ' 2. Non-group columns do not keep their relative order.
            Do While Not macColumns(iColumn).ColumnGroupBy
                'if current col is greater then the array of max columns exit
                If iCurrentCol > UBound(macColumns) Then Exit Do
                'swap the 2 columns
                NewColumn(1) = macColumns(iColumn)
                macColumns(iColumn) = macColumns(iCurrentCol)
                macColumns(iCurrentCol) = NewColumn(1)
                'redo the loop with the next column down in the array
                iCurrentCol = iCurrentCol + 1
                'OK so they either move a column coming up to the top or bottom to the top
                bChanged = True
            Loop
        Next iColumn
        'do a bubble sort for columns that arent correct and sort them
        NewColumn = Nothing
        ReDim NewColumn(1)
        NewColumn(1) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        'first bring all the ones on top that have groupbys and are sorted right already
        For iColumn = 1 To iSortOrder
            iCurrentCol = iColumn + 1
            ' This pass brings the column whose SortOrder equals the slot number into each front
            ' slot, so group-by columns are expected to hold SortOrder 1 to iSortOrder. The search
            ' can also take a later non-group column with that SortOrder, and it stops at the end
            ' of the array if none matches.
            Do While Not macColumns(iColumn).SortOrder = iColumn
                'if current col is greater then the array of max columns exit
                If iCurrentCol > UBound(macColumns) Then Exit Do
                'swap the 2 columns
                NewColumn(1) = macColumns(iColumn)
                macColumns(iColumn) = macColumns(iCurrentCol)
                macColumns(iCurrentCol) = NewColumn(1)
                'redo the loop with the next column down in the array
                iCurrentCol = iCurrentCol + 1
            Loop
        Next iColumn
        NewColumn = Nothing
        ' Only the first pass sets bChanged, so widths are redone only when group-by columns were
        ' moved forward, and never for a memorized reorder.
        If bChanged And Not bReorderMemorized Then
            MMSetupReportColWidths(False)
        End If
ExitHandler:
        ' This runs on every exit path, including errors and the case with no group-by column.
        MMResetSkipLineColumns()
        Call mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMReorderGroupByCols")
        GoTo ExitHandler
    End Sub
    Private Sub MMResetSkipLineColumns()
        Dim iColumn As Short
        On Error GoTo ErrorHandler
        Dim SkipLineEvery As Short
        SkipLineEvery = 0
        'first reset the skipline bit and initialize count variable
        For iColumn = 1 To miColumns
            ' The number of group-by or skip-line columns sets how far the leading block of
            ' skip-line flags may reach.
            If macColumns(iColumn).ColumnGroupBy Or macColumns(iColumn).SkipLine Then
                SkipLineEvery = SkipLineEvery + 1
            End If
        Next iColumn
        ' Walking back from the end, a skip-line flag on a column beyond the current count is
        ' cleared and the count drops by one. Example: five columns, group-by on 1 and 2,
        ' skip-line on 2 and 5. The count is 3, column 5 is cleared (count 2) and column 2 is
        ' kept. A skip-line on column 3 instead of 5 would be kept, since 3 is not beyond 3.
        For iColumn = miColumns To 1 Step -1
            If macColumns(iColumn).SkipLine Then
                If iColumn > SkipLineEvery Then
                    macColumns(iColumn).SkipLine = False
                    SkipLineEvery = SkipLineEvery - 1
                End If
            End If
        Next
ExitHandler:
        Call mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMResetSkipLineColumns")
        GoTo ExitHandler
    End Sub

    ''' <summary>
    ''' This returns the sort expression for one column: SortColumn if set, else FilterColumn.
    ''' Ascending columns come back unchanged.
    ''' </summary>
    Private Function MMGetSortFieldValue(ByVal iCol As Short) As String
        Dim sTempSort As String
        Dim sTempString As String
        ' The = comparison treats Nothing and "" alike, so either one falls back to FilterColumn.
        If macColumns(iCol).SortColumn = vbNullString Then
            sTempSort = macColumns(iCol).FilterColumn
        Else
            sTempSort = macColumns(iCol).SortColumn
        End If

        MMGetSortFieldValue = sTempSort
        'dont sort if its always ascending

        'possible field entry: 1)  desc_1, 2)  ...,desc_1,....
        '3)  ascending(user = "super"), desc_1, desc_2....
        If macColumns(iCol).SortAsc = True Then
            'no need to sort a sort asc column
        ElseIf InStr(sTempSort, ",") = 0 Or InStr(UCase(sTempSort), "ISNULL") <> 0 Then
            ' A single field, or any expression containing ISNULL in any letter case, gets one
            ' trailing desc. Splitting ISNULL(a,b) at its comma would put desc inside the
            ' parentheses. So in a list that contains ISNULL, only the last term is descending.
            MMGetSortFieldValue = sTempSort & " desc "
        Else
            ' Every list item becomes descending, so "last_name,first_name" gives "last_name desc,
            ' first_name desc".
            sTempString = sTempSort.Replace(",", " desc, ")
            Dim sOrderString As String
            sOrderString = sTempString & " desc"
            MMGetSortFieldValue = sOrderString
        End If
    End Function

End Class
