' Supports saving and securing report definitions: it builds temp-table names for the current
' database, runs the save prompt, looks up the stored standard report for a practice, marks report
' types as system reports, decides whether the current user may change a stored report, and queues
' insert statements for the users and security groups granted run, modify or save access.
' PromptSaveReport copies the chosen access lists into the class's msRunUsers through
' msSaveSecGroups fields. GenerateAllowedSQL appends inserts to a shared, 1-based transaction
' array through a running index. Database failures are logged by MMErrorMsg and raised again
' through ReRaiseError on the common exit path.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.SignificantEvents

Partial Public Class MITAREXReportMisc
    Inherits GalraNo.Epm.Base.NGEPMBase


    Public Function GetRptTempTableName(sPreFix As String) As String

        If mcODBC.DBMS = DBMSList.SQLServer Then
            ' The name as the database layer names its temp tables (CreateTempTableConversion puts "#" before
            ' it on SQL Server), so the statements, filters and drops that use it name the table created.
            GetRptTempTableName = mcODBC.GetTempTableName("TT" & mcODBC.DBGetKey2(sPreFix), Nothing)
        Else
            ' On other database systems the key from DBGetKey2 is only given a leading "#", with
            ' no "TT" part and no call to GetTempTableName.
            GetRptTempTableName = "#" & mcODBC.DBGetKey2(sPreFix)
        End If

    End Function

    Public Function PromptSaveReport() As Boolean

        ' Starts as True and is only set to False when a save step fails, so a caller can treat
        ' True as "the save went ahead".
        PromptSaveReport = True

        mfrmReportSave = New frmReportSave(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

        ' A report with no parent shows the save form so the user can pick access rights, while a
        ' child report takes the parent's type and name and is saved without the form and with no
        ' ReportID.
        If (miParentReportIndex = 0) Then
            With mfrmReportSave
                .ReportType = mcRptProps.ReportTypeID
                .ReportName = mcRptProps.ReportDesc
                .EHRReport = mbEHRReport
                .Go()

                ' The six access lists are copied only when the form reports a save, so a
                ' cancelled form leaves the earlier msRunUsers to msSaveSecGroups values in place.
                If .SaveReport Then

                    ' Retrieve the record access users and groups from the report save form
                    msRunUsers = .RunUsers
                    msModUsers = .ModUsers
                    msSaveUsers = .SaveUsers
                    msRunSecGroups = .RunSecGroups
                    msModSecGroups = .ModSecGroups
                    msSaveSecGroups = .SaveSecGroups

                End If
            End With

            If Not SaveReport Then
                PromptSaveReport = False
                Exit Function
            End If
        Else
            With mfrmReportSave
                .ReportType = mcRptProps.ReportTypeID
                .ReportName = mcRptProps.ReportName
                .ReportID = Nothing
            End With
        End If

        ' Both branches reach this save, and a failure returns False.
        If Not MMSaveReport(ReportName, ReportType, ReportID) Then
            PromptSaveReport = False
            Exit Function
        End If
    End Function

    '******************************************************************************
    ' Procedure:            SystemReportExists()
    ' Description:          Checks to see if the specified type of standard report
    '                       exists.
    '******************************************************************************
    Public Function SystemReportExists(ByVal yReport As Byte, ByRef sReportID As String, ByRef sReportTypeID As String, Optional sBatchPracID As String = Nothing) As Boolean
        ' Allows the Batch utility to create standard reports for practices
        ' other than the practice entered during the login screen.

        Dim scTrans As New MITAREXTransType
        Dim sPracID As String = Nothing
        Dim aReport(,) As String = Nothing
        Dim iRecCount As Short
        Dim iRowCount As Integer

        Dim iResult As Short
        Dim bExists As Boolean = False

        On Error GoTo ErrHandler

        '******************************************************************************
        ' If passed use the sBatchPracID rather than mcMisc.PracticeID
        '******************************************************************************
        If Len(Trim(sBatchPracID)) > 0 And (Trim(sBatchPracID) <> Trim(mcMisc.PracticeID)) Then
            sPracID = sBatchPracID
        Else
            sPracID = mcMisc.PracticeID
        End If

        Erase aReport

        With scTrans
            .Init()
            .Trans = "select"
            .Table = "report_properties"
            .Columns = "report_id, report_type_id"
            ' Quotes in the practice ID are doubled so the literal stays closed, and the report
            ' type byte is joined in as an unquoted number.
            .Where = "where practice_id = '" & Replace(sPracID, "'", "''") & "' and report_type = " & yReport
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(scTrans, aReport, iRecCount, iRowCount))

        ' Only the first returned row is used, with column 1 as report_id and column 2 as
        ' report_type_id, so if a practice has two reports of this type the first one the query
        ' returns wins.
        If iRowCount > 0 Then
            sReportID = Trim(aReport(1, 1))
            sReportTypeID = Trim(aReport(2, 1))
            bExists = True
        End If

ProcExit:
        Erase aReport
        scTrans = Nothing

        ' ReRaiseError runs after the cleanup and before the return value is set, so an error
        ' logged by ErrHandler reaches the caller only once the array and transaction have been
        ' released.
        mcMisc.ReRaiseError()

        SystemReportExists = bExists

        Exit Function

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SystemReportExists")
        GoTo ProcExit
    End Function

    '******************************************************************************
    ' Procedure:            ProcessSystemReport()
    ' Description:          Checks to see if this is a standard report.
    '******************************************************************************
    Public Function ProcessSystemReport(ByRef yType As Byte) As Boolean

        ProcessSystemReport = False

        ' Returns True for each type listed here and False for all others, and yType is only read
        ' even though it is passed ByRef.
        If yType = ReportTypeID.BenchmarkPeerSummary Or
            yType = ReportTypeID.BenchmarkPeerComparison Or
            yType = ReportTypeID.ODAExecLevelComp Or
            yType = ReportTypeID.ODAPatLevelComp Or
            yType = ReportTypeID.ODAPatLevelOut Or
            yType = ReportTypeID.ODADataAggregation Or
            yType = ReportTypeID.ODADataSegregation Or
            yType = ReportTypeID.ODAClinical Or
            yType = ReportTypeID.LoadReport Or
            yType = ReportTypeID.ODAGrantBenchmark Or
            yType = ReportTypeID.AddendumAddReport Or
            yType = ReportTypeID.ConvertR9Report Or
            yType = ReportTypeID.ODAAudit Or
            yType = ReportTypeID.ODAEOBADiagCodes Or
            yType = ReportTypeID.TransactionalDataLoadReport Or
            yType = ReportTypeID.ODAClinicalQuality Or
            yType = ReportTypeID.ODADashboards Or
            yType = ReportTypeID.QueueReportAllPractices Or
            yType = ReportTypeID.OutcomesDataAggregation Then
            ProcessSystemReport = True
        End If

    End Function


    ''' <summary>
    ''' Checks to see if the reportID is null and if current user is allowed
    ''' to modify.
    ''' </summary>
    ''' <param name="sReportID">ReportID</param>
    ''' <returns>Boolean (true: allowed to modify, false: not allowed to modify)</returns>
    Public Function UserModifyMemReportSecurity(ByVal sReportID As String) As Boolean
        Dim scTrans As New MITAREXTransType

        Dim aUsersOfRpt(,) As String = Nothing
        Dim iRecCount As Short
        Dim iRowCount As Integer

        Dim iResult As Short
        Dim aUserGroups(,) As String = Nothing
        Dim jCtr As Integer
        Dim iCtrR As Short
        Dim iRowCountR As Integer

        Dim iCnt As Integer

        Dim bCurrUserInvalid As Boolean = False
        Dim bCurrentUserIsMember As Boolean = False

        On Error GoTo ErrHandler

        ' In Visual Basic an empty string also equals Nothing, so a blank ID as well as a missing
        ' one counts as an unsaved report that anyone may modify.
        If sReportID = Nothing Then
            UserModifyMemReportSecurity = True
            Exit Function
        End If

        bCurrentUserIsMember = False
        bCurrUserInvalid = False

        '''''''''''''''''''''''''''''''''
        ' Check against user ids
        ''''''''''''''''''''''''''''''''
        With scTrans
            .Init()
            .Trans = "select"

            'If Legacy report, check the save tables, else check the modify table
            If msSecurityAllowedType = "MODIFY" Then
                .Table = "report_usrs_allwd_modify"
            Else
                .Table = "report_usrs_allwd_save"
            End If

            .Columns = "user_id"
            .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(scTrans, aUsersOfRpt, iRecCount, iRowCount))
        Select Case iResult
            Case ProcReturnCode.Success, ProcReturnCode.NoDBRows
                ' An empty user list leaves bCurrUserInvalid False, so the decision is left to the
                ' group check below.
                If iRowCount = 0 Then
                    ' If there are no users set for this report then we will let the current
                    ' use modify the report.
                Else
                    With mcMisc
                        For iCnt = 1 To iRowCount
                            If aUsersOfRpt(1, iCnt) = .User Then
                                bCurrentUserIsMember = True
                                Exit For
                            End If
                        Next
                    End With

                    ' A user list that exists but does not hold the current user marks the user
                    ' invalid; a matching group below can still grant access.
                    If Not bCurrentUserIsMember Then
                        bCurrUserInvalid = True
                    End If
                End If
            Case Else
                mcMisc.ReRaiseError()
                Exit Function
        End Select

        '''''''''''''''''''''''''''''''''
        ' Check against user group ids
        ''''''''''''''''''''''''''''''''
        If Not bCurrentUserIsMember Then

            With scTrans
                .Init()
                .Trans = "select"

                'If Legacy report, check the save tables, else check the modify table
                If msSecurityAllowedType = "MODIFY" Then
                    .Table = "report_sec_grp_allwd_modify"
                Else
                    .Table = "report_sec_grp_allwd_save"
                End If

                .Columns = "group_id"
                .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
            End With

            ' The group IDs reuse aUsersOfRpt and iRowCount, so after this call those variables
            ' hold groups, not users.
            iResult = mcMisc.Process(mcODBC.DBLoadArray(scTrans, aUsersOfRpt, iRecCount, iRowCount))
            Select Case iResult
                Case ProcReturnCode.Success, ProcReturnCode.NoDBRows
                    ' With no groups set the user check decides alone: for example, no users and
                    ' no groups gives True, while users listed without the current one gives
                    ' False.
                    If iRowCount = 0 Then
                        If bCurrUserInvalid Then
                            bCurrentUserIsMember = False
                        Else
                            bCurrentUserIsMember = True
                        End If
                    Else
                        ' Get the group ids of the current user's login
                        With scTrans
                            .Init()
                            .Trans = "select"
                            .Table = "user_group_xref"
                            .Columns = "group_id"
                            .Where = "where user_id = " & mcMisc.User
                        End With

                        iResult = mcMisc.Process(mcODBC.DBLoadArray(scTrans, aUserGroups, iCtrR, iRowCountR))
                        ' Any result other than Success, NoDBRows included, means the user has no
                        ' groups, so access is refused when the report lists groups.
                        If iResult <> ProcReturnCode.Success Then
                            bCurrentUserIsMember = False
                        Else
                            ' Check if there is a group the current user is a part of that is
                            ' allowed modify access based on the users or group set for this
                            ' report
                            For iCnt = 1 To iRowCount
                                For jCtr = 1 To iRowCountR
                                    If aUsersOfRpt(1, iCnt) = aUserGroups(1, jCtr) Then
                                        bCurrentUserIsMember = True
                                        Exit For
                                    End If
                                Next
                                If bCurrentUserIsMember Then
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                ' On any other query result the error is raised again and the function returns
                ' without setting its result, which leaves the default False.
                Case Else
                    mcMisc.ReRaiseError()
                    Exit Function
            End Select
        End If

        ' Set only on the normal path; when an error goes through ErrHandler the result stays at
        ' its default False.
        UserModifyMemReportSecurity = bCurrentUserIsMember

ProcExit:
        scTrans = Nothing

        mcMisc.ReRaiseError()
        Exit Function

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UserModifyMemReportSecurity")
        GoTo ProcExit
    End Function

    '******************************************************************************
    ' Procedure:            GenerateAllowedSQL()
    ' Description:          Creates SQL statements for the security allowed
    '                       information.
    '******************************************************************************
    Private Sub GenerateAllowedSQL(ByRef iCtr As Integer, ByVal sType As String, ByRef acTransTS() As MITAREXTransTSType, _
                        ByVal sReportID As String, ByVal sUsers As String, ByVal sSecGroups As String)

        Dim asParts() As String
        Dim lCtr As Integer
        Dim sSQL As String = String.Empty
        Dim sSF As String = String.Empty

        On Error GoTo ErrHandler

        ' Because Nothing and "" compare as equal, two blank lists return at once and iCtr and
        ' acTransTS are left unchanged.
        If sUsers = Nothing And sSecGroups = Nothing Then
            Exit Sub
        End If

        If Len(sUsers) > 0 Then
            ' Entries are split on commas with no trimming, so "a, b" inserts the second ID with
            ' its leading space.
            asParts = Split(sUsers, ",")
            For lCtr = 0 To UBound(asParts)
                ' iCtr is ByRef and is raised before each ReDim, so entries go in from the
                ' caller's index plus one; for example, iCtr = 2 with users "u1,u2" and groups
                ' "g1" fills slots 3, 4 and 5 and leaves iCtr at 5.
                iCtr = iCtr + 1
                ReDim Preserve acTransTS(iCtr)
                acTransTS(iCtr) = New MITAREXTransTSType

                With acTransTS(iCtr)
                    .Signature = SignatureFormat.ctTSReportPractice

                    ' Any sType other than "RUN" or "MODIFY" goes to the save table, and the group
                    ' branch below uses the same choice.
                    If sType = "RUN" Then
                        .Sql = "insert into report_usrs_allwd_run "
                    ElseIf sType = "MODIFY" Then
                        .Sql = "insert into report_usrs_allwd_modify "
                    Else
                        .Sql = "insert into report_usrs_allwd_save "
                    End If

                    .Sql = .Sql & "(practice_id, report_id, user_id) "
                    .Sql = .Sql & "values ('" & Replace(mcMisc.PracticeID, "'", "''") & "', '" & Replace(sReportID, "'", "''") & "', '" & Replace(asParts(lCtr), "'", "''") & "')"
                End With
            Next lCtr
        End If

        '******************************************
        ' Security groups
        '******************************************
        If Len(sSecGroups) > 0 Then
            ' Group inserts are added after all user inserts, so for each call the array keeps
            ' users first and groups second.
            asParts = Split(sSecGroups, ",")
            For lCtr = 0 To UBound(asParts)
                iCtr = iCtr + 1
                ReDim Preserve acTransTS(iCtr)
                acTransTS(iCtr) = New MITAREXTransTSType

                With acTransTS(iCtr)
                    .Signature = SignatureFormat.ctTSReportPractice

                    If sType = "RUN" Then
                        .Sql = "insert into report_sec_grp_allwd_run "
                    ElseIf sType = "MODIFY" Then
                        .Sql = "insert into report_sec_grp_allwd_modify "
                    Else
                        .Sql = "insert into report_sec_grp_allwd_save "
                    End If

                    .Sql = .Sql & "(practice_id, report_id, group_id) "
                    .Sql = .Sql & "values ('" & Replace(mcMisc.PracticeID, "'", "''") & "', '" & Replace(sReportID, "'", "''") & "', '" & Replace(asParts(lCtr), "'", "''") & "')"
                End With
            Next lCtr
        End If

' An error partway through leaves the entries already added and iCtr already moved, and
' ReRaiseError then passes the logged error to the caller.
ProcExit:
        mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GenerateAllowedSQL")
        GoTo ProcExit
    End Sub

End Class
