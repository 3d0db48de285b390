Option Strict Off
Option Explicit On

Imports GalraNo.Shared.NGMessageBox
Imports GalraNo.Shared
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports GalraNo.Utilities

Partial Module modPatient

    Private Function CreatePKList(ByVal vReportType As Object) As String
        On Error GoTo ErrHandler
        Dim intTabNumber As Short
        Dim intColNumber As Short
        Dim strPKList As String
        strPKList = ""

        If gcReport.Tabs.Item(vReportType).PKs.Count > 0 Then
            If gcReport.Tabs.Item(vReportType).PKs.Item(0).Columns.Count > 0 Then
                For intTabNumber = 0 To gcReport.Tabs.Item(vReportType).PKs.Count - 1
                    For intColNumber = 0 To gcReport.Tabs.Item(vReportType).PKs.Item(intTabNumber).Columns.Count - 1
                        If gcReport.Tabs.Item(vReportType).PKs.Item(intTabNumber).Columns.Item(intColNumber).DataType = ZALRONIXColumn.FieldType.Numeric_Field Then
                            strPKList = strPKList & "," & _
                            gcReport.Tabs.Item(vReportType).PKs.Item(intTabNumber).Columns.Item(intColNumber).FieldValue
                        Else
                            strPKList = strPKList & ",'" & VB.Replace(gcReport.Tabs.Item(vReportType).PKs.Item(intTabNumber).Columns.Item(intColNumber).FieldValue, "'", "''") & "'"
                        End If
                    Next
                Next
            End If
        End If

        CreatePKList = VB.Mid(VB.Trim(strPKList), 2)
ExitHere:
        Exit Function
ErrHandler:
        Err.Source = "modPatient.CreatePKList"
        WriteErrorLog(Err, "")
        Resume ExitHere
    End Function

    Public Function SavePatientReport(ByVal ReportID As String) As Boolean
        On Error GoTo ErrHandler02
        Dim bRet As Boolean = False
        Dim gRB As New GalraNo.Shared.ReportLibrary.ZALRONIXReportDB
        gcReport.PopulateColumnCollection()
        bRet = gRB.WriteDB(gcReport, ReportID, gsPracticeID)

ErrHandler:     gRB = Nothing
        SavePatientReport = bRet
        Exit Function

ErrHandler02:
        Err.Source = "modPatient.SavePatientReport"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume ErrHandler
    End Function

    Public Function ReadPatientReport(ByVal ReportID As String) As Boolean
        On Error GoTo ErrHandler02
        Dim lCount As Integer = 0
        Dim intNewReportNumber As Short
        Dim gR As New GalraNo.Shared.ReportLibrary.ZALRONIXReport
        Dim gRB As New GalraNo.Shared.ReportLibrary.ZALRONIXReportDB
        Dim sSQL As String
        Dim objDataReader As GalraNo.Data.SmartDataReader
        Dim objRead As GalraNo.Data.SmartDataReader
        Dim objDataReader02 As GalraNo.Data.SmartDataReader
        Dim strSumReportID As String


        With gRB
            .ReadDB(gR, ReportID, gsPracticeID)
        End With
        If gRB.XmlReport = False Then
            MsgBox("This report is saved in old format. Please resave it!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
        End If

        gR.ReportID = ReportID

        gR.PopulateColumnArray()
        gR.SyncGlobalReport()
        If gR Is Nothing Then GoTo ErrHandler
        If Not (gcTopReport Is Nothing) Then
            If gcTopReport.Reports.Count > 0 Then

                gR.MakeXMLOutput = gcTopReport.Reports.Item(0).MakeXMLOutput
                gR.MakeXMLFilterOutput = gcTopReport.Reports.Item(0).MakeXMLFilterOutput
            End If

            If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.SummaryDetail Then
                sSQL = "          SELECT report_id FROM reports_emr "
                sSQL = sSQL & " WHERE parent_report_id = '" & VB.Replace(ReportID, "'", "''") & "'"

                objDataReader = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
                    Do While objDataReader.Read
                        lCount = objDataReader.Item(0).ToString().Length
                    Loop
                    If lCount > 0 Then
                        MsgBox("This report is Summary type!" & VB.vbCrLf &
                        "Only Detail type of report can be added to Multireport!" & VB.vbCrLf &
                        "Please select another report!")

                        GoTo ErrHandler
                    End If
                    If objDataReader IsNot Nothing Then
                        objDataReader.Dispose()
                    End If

                intNewReportNumber = CType(gcTopReport.Reports.Count + 1, Short)
                gcTopReport.Reports.AddReportToCollection(gR, intNewReportNumber)
                gcReport = gcTopReport.Reports.Item(intNewReportNumber)
                ReadPatientReport = True

                GoTo ErrHandler
            End If
        End If

        gcTopReport = Nothing
        gcTopReport = New ZALRONIXTopRpt
        If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.SummaryDetail Then GoTo SecondRun
        gcTopReport.Reports.AddReportToCollection(gR, gR.ReportIndex)
        gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Detail
        gR = Nothing
        gRB = Nothing



        sSQL = "          SELECT description from report_properties"
        sSQL = sSQL & " WHERE report_id =  '" & VB.Replace(ReportID, "'", "''") & "'"
        sSQL = sSQL & " AND practice_id = " & gsPracticeID

        objRead = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
            Do While objRead.Read
                gcTopReport.TopReportName = objRead.Item("description").ToString()
            Loop
            If objRead IsNot Nothing Then
                objRead.Dispose()
            End If

        sSQL = "          SELECT report_id FROM reports_emr "
        sSQL = sSQL & " WHERE parent_report_id = '" & VB.Replace(ReportID, "'", "''") & "'"

        objDataReader02 = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
            Do While objDataReader02.Read
                strSumReportID = objDataReader02.Item("report_id").ToString()
                strSumReportID = mobjUtility.RemoveAllOnce(strSumReportID, "{")
                strSumReportID = mobjUtility.RemoveAllOnce(strSumReportID, "}")
                If VB.Len(strSumReportID) > 0 Then
                    gR = New GalraNo.Shared.ReportLibrary.ZALRONIXReport
                    gRB = New GalraNo.Shared.ReportLibrary.ZALRONIXReportDB
                    With gRB
                        .ReadDB(gR, strSumReportID, gsPracticeID)
                    End With
                    gR.PopulateColumnArray()
                    gR.SyncGlobalReport()
                    gR.ReportID = strSumReportID
                    If gR Is Nothing Then GoTo ErrHandler
                    gcTopReport.Reports.AddReportToCollection(gR, gR.ReportIndex)
                    gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary
                    gR = Nothing
                    gRB = Nothing
                End If
            Loop
            If objDataReader02 IsNot Nothing Then
                objDataReader02.Dispose()
            End If

        If gcTopReport.Reports.Count > 0 Then
            gcReport = gcTopReport.Reports.Item(0)
            gbEnterpriseLevel = gcReport.EnterpriseLevel
        End If
SecondRun:
        ReadPatientReport = True


ErrHandler:
        gRB = Nothing
        Exit Function

ErrHandler02:
        Err.Source = "modPatient.ReadPatientReport"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume ErrHandler
    End Function

    Public ReadOnly Property ReportUsersDesc() As String
        Get
            ReportUsersDesc = "Users"

        End Get
    End Property


    Public ReadOnly Property ReportSecurityGroupsDesc() As String
        Get
            ReportSecurityGroupsDesc = "Security Groups"

        End Get
    End Property

    Public Sub PopulateFilterCombo(ByRef objComboFilter As ComboBox, ByRef eFieldType As ZALRONIXColumn.FieldType, Optional ByVal NumericBetween As Boolean = False)

        With objComboFilter
            .DropDownStyle = ComboBoxStyle.DropDownList
            .BeginUpdate()
            .Items.Clear()

            If eFieldType = ZALRONIXColumn.FieldType.Text_Field Then
                .Items.Add("<none>")
                .Items.Add("Equal")
                .Items.Add("Not Equal")
                .Items.Add("Like")
                .Items.Add("Contains")
            ElseIf eFieldType = ZALRONIXColumn.FieldType.Date_Field Then
                .Items.Add("<none>")
                .Items.Add("On")
                .Items.Add("Not On")
                .Items.Add("After")
                .Items.Add("Before")
                .Items.Add("On or After")
                .Items.Add("On or Before")
                .Items.Add("Between")
            ElseIf eFieldType = ZALRONIXColumn.FieldType.Numeric_Field Then
                .Items.Add("<none>")
                .Items.Add("Equal")
                .Items.Add("Not Equal")
                .Items.Add("Greater")
                .Items.Add("Less")
                .Items.Add("Greater Equal")
                .Items.Add("Less Equal")
                'if a numeric field Id, we will enable Between as well
                If NumericBetween Then
                    .Items.Add("Between")
                End If
            ElseIf eFieldType = ZALRONIXColumn.FieldType.Age_Field Then
                .Items.Add("<none>")
                .Items.Add("Equal")
                .Items.Add("Not Equal")
                .Items.Add("Greater")
                .Items.Add("Less")
                .Items.Add("Greater Equal")
                .Items.Add("Less Equal")
                .Items.Add("Between")
            End If
            .EndUpdate()
            .SelectedIndex = 0
        End With
    End Sub

    'PURPOSE: This code is to create the certain list of practices in a 
    'comma delimited form
    Public Function PracticesList() As String
        On Error GoTo ErrHandler
        Dim clsPractice As ZALRONIXPractice
        Dim strCommand As String
        strCommand = ""
        If Not (gcReport.Practices Is Nothing) Then

            For Each clsPractice In gcReport.Practices
                If clsPractice.Selected Then

                    strCommand = strCommand & ",'" & clsPractice.PracticeID & "'"
                End If
            Next
            clsPractice = Nothing

            PracticesList = (VB.Mid(strCommand, 2))
        Else
            PracticesList = Nothing
        End If
ExitHere:
        Exit Function
ErrHandler:
        If VB.Len(strCommand) < 1 Then
            strCommand = "'" & gsPracticeID & "'"
        End If


        Err.Source = "modPatient.PracticesList"
        WriteErrorLog(Err, "")
        Resume ExitHere
    End Function

    Public Sub LoadEnterprise()
        On Error GoTo ErrHandler02
        Dim strSQL As String
        Dim rsDataRead As GalraNo.Data.SmartDataReader
        If VB.Len(gsEnterpriseID) < 1 Then
            Exit Sub
        End If

        strSQL = "Select  enterprise_name from enterprise "
        strSQL = strSQL & " where enterprise_id = '" & VB.Replace(gsEnterpriseID, "'", "''") & "'"
        gcReport.EnterpriceID = gsEnterpriseID
        gcReport.EnterpriseLevel = gbEnterpriseLevel
        rsDataRead = New GalraNo.Data.SmartDataReader(strSQL, gcTopReport.ReportDB.DBClient)
            Do While rsDataRead.Read
                gsEnterpriseName = rsDataRead.Item("enterprise_name").ToString()
            Loop
            If rsDataRead IsNot Nothing Then
                rsDataRead.Dispose()
            End If

ErrHandler:
        gcReport.EnterpriseName = gsEnterpriseName
        Exit Sub

ErrHandler02:
        Err.Source = "modPatient.LoadEnterprise"
        WriteErrorLog(Err, "")
        Resume ErrHandler
    End Sub

    ' PURPOSE : This function will check
    ' - whether current user is the owner of the report or he is not the owner of the
    '   but it is member of user or group is granted access to this report
    ' PARAMETERS : eReportAllow - indicates the operation being performed
    '                             RepRun - Run Report
    '                             RepModify - Modify properties of report
    '                             RepSave - Save report
    '              sReportID - id of the report on which function runs
    ' RETURN : True / False - indicates whether operation allowed/not allowed
    Public Function CheckReportUserAssosiation( _
            ByRef eReportAllow As ZALRONIXTopRpt.RepUserAllowed, _
            ByRef sReportID As String) As Boolean
        'allowing all operation (if not implemented)
        On Error GoTo ErrHandler02
        Dim bRet As Boolean
        Dim sSQL As String
        Dim dReadCreator As GalraNo.Data.SmartDataReader
        Dim dReadUser As GalraNo.Data.SmartDataReader
        Dim dReadGroup As GalraNo.Data.SmartDataReader
        bRet = True
        If VB.Len(sReportID) < 1 Then GoTo ErrHandler
        'Check whether current user is the owner of the report
        sSQL = " select created_by from report_properties  "
        sSQL = sSQL & " WHERE report_id = '" & VB.Replace(sReportID, "'", "''") & "'"
        sSQL = sSQL & " AND created_by = " & CStr(glUserID)
        dReadCreator = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
            bRet = dReadCreator.Read
            If dReadCreator IsNot Nothing Then
                dReadCreator.Dispose()
            End If

        'if not the owner check whether he has rights to operate on the report
        'as a member of some group or as a single user
        If bRet = False Then
            'check whether he has any access as single user
            sSQL = "select report_id from "
            If eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptRun Then
                sSQL = sSQL & " report_usrs_allwd_run "
            ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptModify Then
                sSQL = sSQL & " report_usrs_allwd_modify "
            ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptSave Then
                sSQL = sSQL & " report_usrs_allwd_save "
            End If
            sSQL = sSQL & " where practice_id = '" & VB.Replace(gsPracticeID, "'", "''") & "'"
            sSQL = sSQL & " and report_id = '" & VB.Replace(sReportID, "'", "''") & "'"

            dReadUser = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
                bRet = dReadUser.Read
                If dReadUser IsNot Nothing Then
                    dReadUser.Dispose()
                End If

            'check whether he has any access as part of groups
            If bRet = False Then
                sSQL = "select group_id from "
                If eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptRun Then
                    sSQL = sSQL & " report_sec_grp_allwd_run "
                ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptModify Then
                    sSQL = sSQL & " report_sec_grp_allwd_modify "
                ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptSave Then
                    sSQL = sSQL & " report_sec_grp_allwd_save "
                End If
                sSQL = sSQL & " where practice_id = '" & VB.Replace(gsPracticeID, "'", "''") & "'"
                sSQL = sSQL & " and report_id = '" & VB.Replace(sReportID, "'", "''") & "'"
                sSQL = sSQL & " and group_id in (select group_id from user_group_xref where user_id = " & CStr(glUserID) & ")"
                dReadGroup = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
                    bRet = dReadGroup.Read
                    If dReadGroup IsNot Nothing Then
                        dReadGroup.Dispose()
                    End If
            End If

            bRet = Not bRet
        End If

ErrHandler:
        CheckReportUserAssosiation = bRet
        Exit Function
ErrHandler02:
        Err.Source = "modPatient.CheckReportUserAssosiation"
        WriteErrorLog(Err, "sSQL = " & sSQL)
        Resume ErrHandler
    End Function

    Public Function CheckOperation( _
            ByRef eReportAllow As ZALRONIXTopRpt.RepUserAllowed, _
            ByRef sReportID As String) As Boolean
        'allowing all operation (if not implemented)
        On Error GoTo ErrHandler02
        Dim bRet As Boolean
        Dim sSQL As String
        Dim dReadUser As GalraNo.Data.SmartDataReader
        Dim dReadGroup As GalraNo.Data.SmartDataReader
        bRet = True
        If VB.Len(sReportID) < 1 Then GoTo ErrHandler
        'check whether he has any access as single user
        sSQL = "select user_id from "
        If eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptRun Then
            sSQL = sSQL & " report_usrs_allwd_run "
        ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptModify Then
            sSQL = sSQL & " report_usrs_allwd_modify "
        ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptSave Then
            sSQL = sSQL & " report_usrs_allwd_save "
        End If
        sSQL = sSQL & " where practice_id = '" & VB.Replace(gsPracticeID, "'", "''") & "'"
        sSQL = sSQL & " and report_id = '" & VB.Replace(sReportID, "'", "''") & "'"
        sSQL = sSQL & " and user_id = " & gobjMisc.User

        dReadUser = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
            bRet = dReadUser.Read
            If dReadUser IsNot Nothing Then
                dReadUser.Dispose()
            End If

        'check whether he has any access as part of groups
        If bRet = False Then
            sSQL = "select rg.group_id from "
            If eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptRun Then
                sSQL = sSQL & " report_sec_grp_allwd_run rg,user_group_xref ugx"
            ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptModify Then
                sSQL = sSQL & " report_sec_grp_allwd_modify rg,user_group_xref ugx"
            ElseIf eReportAllow = ZALRONIXTopRpt.RepUserAllowed.RptSave Then
                sSQL = sSQL & " report_sec_grp_allwd_save rg, user_group_xref ugx"
            End If
            sSQL = sSQL & " where practice_id = '" & VB.Replace(gsPracticeID, "'", "''") & "'"
            sSQL = sSQL & " and report_id = '" & VB.Replace(sReportID, "'", "''") & "'"
            sSQL = sSQL & " and user_id = " & gobjMisc.User
            sSQL = sSQL & " and rg.group_id = ugx.group_id"

            dReadGroup = New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)
                bRet = dReadGroup.Read
                If dReadGroup IsNot Nothing Then
                    dReadGroup.Dispose()
                End If
        End If

        If bRet = False And gobjMisc.SilentMode Then bRet = True
ErrHandler:
        CheckOperation = bRet
        Exit Function
ErrHandler02:
        Err.Source = "modPatient.CheckOperation"
        WriteErrorLog(Err, "")
        Resume ErrHandler
    End Function

End Module
