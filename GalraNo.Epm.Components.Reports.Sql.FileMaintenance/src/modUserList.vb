' Prepares the shared report settings for a user list that is built in two steps before it is
' read: a temp table is created, then filled with one row per user and security group, and the
' main SELECT and nine column definitions read only from that temp table. The two statements go
' into gacTransTS in order, with creation at 1 and the insert at 2, an order the insert depends
' on. Two temp table entries are registered, one for the user list and one for practices, each
' under a name obtained from gcReportMisc.
Option Strict Off
Option Explicit On
Module modUserList
    Sub NGSetupUserList()
        '----------------------------------------------------------------------
        ' The purpose of this module is to hold 
        '   the User List Report specific data.  
        ' All the report specific bits need to be setup here.  
        ' The array positions need to be the same as set 
        '   in the report components NGSetupReportParams 
        '----------------------------------------------------------------------
        Dim sSql As String
        Dim pracTempTable As String
        Dim userListTempTable As String
        Dim i As Short
        '-- Temp Tables
        gacTempTbls = Nothing
        ' Slot 0 stays Nothing; slots 1 and 2 receive the user list and practice entries below.
        ReDim gacTempTbls(2)

        For i = 1 To UBound(gacTempTbls) Step 1
            gacTempTbls(i) = New BelraVo
        Next i

        userListTempTable = gcReportMisc.GetRptTempTableName("UL")


        pracTempTable = gcReportMisc.GetRptTempTableName("PR")

        With gacTempTbls(1)
            .TempTblName = userListTempTable
            .TempTblType = eSMTempTableType.USERLISTTEMPTABLE
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = pracTempTable
            .TempTblType = eSMTempTableType.PRACTICE
            .TempTblAll = False
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(2)
        ' gayFilterSQLType is sized to match gacTransTS, and each of its two entries is set to
        ' ALLFILT next to the statement at the same index.
        ReDim gayFilterSQLType(2)
        For i = 1 To UBound(gacTransTS) Step 1
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = eFilterSQLType.ALLFILT
        Next i

        ' The start and end of the CREATE statement come from gcODBC, so only the column list is
        ' written here; its eleven columns match the INSERT column list below by name and order.
        sSql = gcODBC.CreateTempTableConversion(userListTempTable, vbNullString) & " ("
        sSql = sSql & "first_name varchar(13) null, mi varchar(1) null, last_name varchar(18) null "
        sSql = sSql & ", login_id varchar(20) null, user_id int null, enterprise_name varchar(40) null"
        sSql = sSql & ", practice_name varchar(40) null, group_name varchar(32) null, practice_id char(4) null"
        sSql = sSql & " ,delete_ind char(1) null, inactive_user_ind char(1) null"
        sSql = sSql & ")" & gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(1).Sql = sSql

        sSql = "INSERT into " & userListTempTable
        sSql = sSql & " (first_name, mi, last_name, login_id, user_id, enterprise_name, practice_name, group_name, practice_id, delete_ind,inactive_user_ind) "
        ' The eleven selected values line up one for one with the INSERT column list, with the
        ' subquery below supplying inactive_user_ind.
        sSql = sSql & "SELECT um.first_name, um.mi, um.last_name, um.login_id, um.user_id, e.enterprise_name,"
        sSql = sSql & " pm.practice_name, sg.group_name,sg.practice_id, um.delete_ind"
        ' The subquery yields 'Y' only when sys_info turns the inactive-days check on and more
        ' days have passed since the last logon than inactive_user_days; with a limit of 90, a
        ' logon 120 days ago gives 'Y' and one 60 days ago gives ''. A null last_logon_date makes
        ' the comparison unknown, so it falls to ''. The subquery expects sys_info to return a
        ' single row.
        sSql = sSql & ",(SELECT case when(inactive_user_days_ind = 'Y') then case when(datediff(DAY,um.last_logon_date,getdate()) > inactive_user_days) then 'Y' else '' end else '' end from sys_info)"
        sSql = sSql & " FROM user_mstr um, security_groups sg, user_group_xref ugx, "
        sSql = sSql & " practice pm, enterprise e "
        ' The inner joins pair each user with every group in user_group_xref that belongs to the
        ' user's own practice, so a user in two such groups gets two rows and a user in none is
        ' left out.
        sSql = sSql & "where um.user_id = ugx.user_id and um.practice_id = sg.practice_id "
        ssql = ssql & " and um.enterprise_id = e.enterprise_id"
        sSql = sSql & " and pm.practice_id = sg.practice_id and ugx.group_id = sg.group_id "
        sSql = sSql & "order by um.last_name"

        gacTransTS(2).Sql = sSql

        'Main Select
        '-- Transaction View
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The main query reads the temp table by bare column names, so none of the column
            ' definitions below use table aliases.
            .Table = userListTempTable
            .Columns = "first_name, mi, last_name, login_id, user_id, enterprise_name, practice_name, " _
                        & "group_name, delete_ind, inactive_user_ind, practice_id"
            .OrderBy = "order by last_name"
        End With
        ' Ticket#1898485 - Place column names in order that they should appear in columns list. Start with
        ' name, then login id, user id, enterprise, practice, group and inactive user 

        '-- Column Definitions
        'Create the instances of the column class array
        gacColumns = Nothing
        ReDim gacColumns(9)
        Dim ndx As Short
        For ndx = 1 To UBound(gacColumns) Step 1
            gacColumns(ndx) = New MITAREXReportColumns
            gacColumns(ndx).FilterType = eFilterType.DEFAULTFILTER
        Next ndx
        ' The definitions follow the Columns order, and User Name takes first_name, mi and
        ' last_name together, so nine definitions cover the eleven selected columns.
        With gacColumns(1)

            '0 (hidden)	1 (tiny)	2 (small)	3 (medium)	4 (large)	5 (huge)
            '-	Code	Last Name	Name	Name	Note
            .ColumnName = "User Name" : .ColumnWidth = 106
            .FilterColumn = "last_name, first_name, mi"
            .SQLColumn = "first_name, mi, last_name"
            .FormatCol = eFormatType.Name
            ' SortOrder runs from 1 to 4 across name, enterprise, practice and group, while the
            ' query's own ORDER BY sorts by last_name alone.
            .SortOrder = 1
            .ColumnAlias = eRptColumnAlias.USERNAME
        End With
        With gacColumns(2)
            .ColumnName = "Login Id" : .ColumnWidth = 73
            .FilterColumn = "login_id"
            .ColumnAlias = eRptColumnAlias.LOGIN_ID
        End With
        With gacColumns(3)
            .ColumnName = "User ID" : .ColumnWidth = 47
            .FilterColumn = "user_id"
            .ColumnAlias = eRptColumnAlias.USERID
        End With
        With gacColumns(4)
            .ColumnName = "Enterprise" : .ColumnWidth = 160
            .FilterColumn = "enterprise_name" : .SortOrder = 2
            .ColumnAlias = eRptColumnAlias.ENTERPRISE
        End With
        With gacColumns(5)
            .ColumnName = "Practice" : .ColumnWidth = 160
            .FilterColumn = "practice_name" : .SortOrder = 3
            .ColumnAlias = eRptColumnAlias.PRACTICE
        End With
        With gacColumns(6)
            .ColumnName = "Group" : .ColumnWidth = 93
            .FilterColumn = "group_name" : .SortOrder = 4
            .ColumnAlias = eRptColumnAlias.PRACTICEGROUP
        End With
        With gacColumns(7)
            .ColumnName = "Hid" : .ColumnWidth = 24 : .ColumnAlign = eAlign.eCenter
            .FilterColumn = "delete_ind" : .FilterType = eFilterType.YNFILTER
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.HIDE_STATUS
        End With
        With gacColumns(8)
            ' This column shows the 'Y' or '' value computed by the insert's subquery.
            .ColumnName = "Inactive User" : .ColumnWidth = 0
            .FilterColumn = "inactive_user_ind"
            .ColumnAlign = eAlign.eCenter
            .FormatCol = eFormatType.MixedCase
            .ColumnAlias = eRptColumnAlias.INACTIVE_USER_IND
        End With
        With gacColumns(9)
            ' Practice ID is the drill column, set to width -1.
            .ColumnName = "Practice ID" : .ColumnWidth = -1
            .FilterColumn = "practice_id "
            .DrillColumn = True
            .ColumnAlias = eRptColumnAlias.PRACTICEID
        End With
    End Sub

End Module
