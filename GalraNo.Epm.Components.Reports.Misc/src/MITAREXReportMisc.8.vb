' Deletes a saved report and its child reports from one practice's report definition tables, and
' holds a parent report's index and ID. KillReport builds a fixed array of 32 delete statements
' and passes the whole array in one call to either the report-server connection or the main
' connection. The first statements remove the report's own rows, and the later ones remove rows of
' reports whose reports_emr entry names it as parent. The class-level flag
' mbPreserveReportSecurity decides whether the report's own permission rows are kept.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing.License

Partial Public Class MITAREXReportMisc
  Inherits NGEPMBase

#Region "    Properties"

  ''' <summary>
  ''' Plain pass-through to its backing field, with no range check.
  ''' </summary>
  Public Property ParentReportIndex() As Integer
    Get
      Return miParentReportIndex
    End Get
    Set(ByVal value As Integer)
      miParentReportIndex = value
    End Set
  End Property

  ''' <summary>
  ''' Plain pass-through to its backing field; Nothing and empty strings are stored as given.
  ''' </summary>
  Public Property ParentReportID() As String
    Get
      Return msParentReportID
    End Get
    Set(ByVal value As String)
      msParentReportID = value
    End Set
  End Property

#End Region


#Region "    Methods"

  ''' <summary>
  ''' Returns True only when the batch runs and mcMisc.Process accepts its return code. On invalid
  ''' input or a trapped error the function is never assigned, so it returns the Boolean default
  ''' False.
  ''' </summary>
  Public Function KillReport(ByVal sReportID As String, ByVal sReportType As String, ByVal sPractice As String) As Boolean
    On Error GoTo ErrHandler

    Dim oTS() As MITAREXTransTSType
    Dim i As Integer
    Dim iRetVal As Short
    Dim lCount As Integer

    ' All three keys are required, because every statement filters on them. Nothing or "" shows a
    ' message and exits without touching the database.
    If String.IsNullOrEmpty(sReportID) OrElse String.IsNullOrEmpty(sReportType) OrElse String.IsNullOrEmpty(sPractice) Then
      mcMisc.ShowMessageBox("Internal reporting error.  Invalid parameter(s) sent to delete routine." & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
      GoTo GetOut
    End If

    ' Each value is embedded inside single-quoted SQL literals, so embedded quotes are doubled.
    ' For example, O'Neil becomes O''Neil.
    sPractice = Replace(sPractice, "'", "''")
    sReportID = Replace(sReportID, "'", "''")
    sReportType = Replace(sReportType, "'", "''")

    ' ReDim oTS(32) gives indexes 0 to 32. Statements use 1 to 32 and index 0 is never assigned,
    ' so adding a statement means raising lCount.
    lCount = 32
    ReDim oTS(lCount)
    ' Starts at 1 to match the slots the statements use, leaving oTS(0) as Nothing.
    For i = 1 To UBound(oTS)
      oTS(i) = New MITAREXTransTSType
    Next

    ' Only report_properties is filtered on report type as well. The other parent tables match on
    ' practice and report ID alone.
    oTS(1).Sql = "Delete from report_properties where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "' and report_type_id = '" & sReportType & "'"
    oTS(2).Sql = "Delete from report_columns where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(3).Sql = "Delete from report_sql_statements where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(4).Sql = "Delete from report_trans_type where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(5).Sql = "Delete from report_trans_type_columns where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(6).Sql = "Delete from report_filter_columns where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(7).Sql = "Delete from report_temp_tables where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(8).Sql = "Delete from report_temp_tables_data where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    oTS(9).Sql = "Delete from report_addendum_lines where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    ' When permissions are preserved, slots 10–15 carry no SQL, so the six user and group
    ' permission tables for this report are left alone. The child permission deletes in slots
    ' 26–31 are set regardless of this flag.
    If mbPreserveReportSecurity Then
      oTS(10).Sql = Nothing
      oTS(11).Sql = Nothing
      oTS(12).Sql = Nothing
      oTS(13).Sql = Nothing
      oTS(14).Sql = Nothing
      oTS(15).Sql = Nothing
    Else
      oTS(10).Sql = "Delete from report_usrs_allwd_run where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
      oTS(11).Sql = "Delete from report_usrs_allwd_modify where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
      oTS(12).Sql = "Delete from report_usrs_allwd_save where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
      oTS(13).Sql = "Delete from report_sec_grp_allwd_run where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
      oTS(14).Sql = "Delete from report_sec_grp_allwd_modify where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
      oTS(15).Sql = "Delete from report_sec_grp_allwd_save where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    End If
    ' Removes only the row whose report_id is this report. Child rows in reports_emr keep their
    ' parent_report_id, so the subqueries in slots 17–31 can still find them.
    oTS(16).Sql = "Delete from reports_emr where practice_id = '" & sPractice & "' and report_id = '" & sReportID & "'"
    ' Child rows are found through reports_emr.parent_report_id, so these statements must run
    ' before slot 32 removes the child reports_emr rows. Child properties are matched on the
    ' parent's report type.
    oTS(17).Sql = "Delete from report_properties where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "') and report_type_id = '" & sReportType & "'"
    ' Slots 18–31 repeat the parent-table deletes from slots 2–15 for every child report ID the
    ' subquery returns, with no report type filter.
    oTS(18).Sql = "Delete from report_columns where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(19).Sql = "Delete from report_sql_statements where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(20).Sql = "Delete from report_trans_type where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(21).Sql = "Delete from report_trans_type_columns where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(22).Sql = "Delete from report_filter_columns where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(23).Sql = "Delete from report_temp_tables where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(24).Sql = "Delete from report_temp_tables_data where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(25).Sql = "Delete from report_addendum_lines where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(26).Sql = "Delete from report_usrs_allwd_run where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(27).Sql = "Delete from report_usrs_allwd_modify where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(28).Sql = "Delete from report_sec_grp_allwd_run where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(29).Sql = "Delete from report_sec_grp_allwd_modify where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(30).Sql = "Delete from report_usrs_allwd_save where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    oTS(31).Sql = "Delete from report_sec_grp_allwd_save where practice_id = '" & sPractice & "' and report_id in (select report_id from reports_emr where parent_report_id = '" & sReportID & "')"
    ' Runs last because it removes the reports_emr rows that the earlier child subqueries depend
    ' on.
    oTS(32).Sql = "Delete from reports_emr where practice_id = '" & sPractice & "' and parent_report_id = '" & sReportID & "'"


    ' The flag picks which connection object executes the batch. Both branches pass the same array
    ' and arguments and interpret the result the same way.
    If mcODBC.ReportServer Then
      iRetVal = mcODBCRS.DBExecManyTS(oTS, False, False)
      KillReport = CBool(mcMisc.Process(iRetVal))
    Else
      iRetVal = mcODBC.DBExecManyTS(oTS, False, False)
      KillReport = CBool(mcMisc.Process(iRetVal))
    End If

' Every exit path passes through here, including the invalid-input path and the error handler. The
' array is released, and ReRaiseError is called each time.
GetOut:
    oTS = Nothing
    mcMisc.ReRaiseError()
    Exit Function
' Reports the error with the class name and the method name, then jumps to the shared exit so
' cleanup and ReRaiseError still run.
ErrHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "KillReport")
    GoTo GetOut
  End Function

  ''' <summary>
  ''' The body is empty, so any message, caller or parameters passed in produce no effect.
  ''' </summary>
  Public Sub MMProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ParamArray avParms() As Object)

  End Sub

  Private Function NGDate(ByVal sDate As String) As Date
    ' Appends the letter M to the text before conversion. CDate throws an InvalidCastException
    ' when the combined text is not a date it can parse.
    Return CDate(sDate & "M")
  End Function

#End Region

End Class
