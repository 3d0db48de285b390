Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

''' <summary>
''' A report run as the EPM offers it: the session objects that the EPM start makes (123's modCommon, the database
''' opened from NGConfig.INI and the DSN NGProd, a user signed on for the practice), the main window that the
''' report listings (129) hang the designer on, a listing started, its filter screen (229) handled by the test
''' and closed with OK, and the report that the designer (010) then shows: its header block and its rows under
''' its column titles. Message boxes are read and closed.
''' </summary>
Friend Module ReportRun

    ''' <summary>The main window's status panel as the listings' status messages reach it (late bound).</summary>
    Public Class StatusPanel
        Inherits Label
        Public Property FloodType As Integer
    End Class

    Public Class MainWindow
        Inherits Form
        Public pnlStatus As New StatusPanel()
        Public pnlPercent As New ProgressBar()
        Public Sub New()
            IsMdiContainer = True
        End Sub
    End Class

    Public Class ReportPage
        Public ReadOnly Header As New List(Of String)
        Public ReadOnly Columns As New List(Of String)
        Public ReadOnly Rows As New List(Of String())
        Public ReadOnly Messages As New List(Of String)
        Public Designer As Form
        Public FilterShown As Boolean

        ''' <summary>The rows' values of one column, by its title.</summary>
        Public Function Column(ByVal title As String) As List(Of String)
            Dim i = Columns.IndexOf(title)
            Return Rows.Select(Function(r) r(i)).ToList()
        End Function
    End Class

    Private s_Local As DatabaseClient

    ''' <summary>
    ''' The session of a user signed on for the practice, on the EPM database: the enterprise, the practice (with its
    ''' preference row) and the user (id = the practice number, as user ids are small numbers; in a security group of
    ''' the practice) are written first.
    ''' </summary>
    Public Sub Session(ByVal practiceId As String, ByVal enterpriseId As String)
        EpmDatabase.Ready()
        EndSession(practiceId, enterpriseId)
        Dim userId As Integer = CInt(practiceId)
        Exec("INSERT INTO enterprise (enterprise_id, enterprise_name, delete_ind) VALUES (@p0, 'Report Enterprise', 'N')", enterpriseId)
        Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@p0, @p1, 'Report Practice', 'N')", enterpriseId, practiceId)
        Exec("INSERT INTO practice_misc (practice_id) VALUES (@p0)", practiceId)
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (@p0, @p1, 'N', 'Reporter', 'Rita')", userId, "report." & enterpriseId)
        Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, @p1, @p2, 'Reports')", userId, enterpriseId, practiceId)
        Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p0)", userId)
        modCommon.gcMisc = New MITAREXMisc() With {.PracticeID = practiceId, .EnterpriseID = enterpriseId, .User = CStr(userId), .PracticeName = "Report Practice"}
        modCommon.gcODBC = New NGEPMCDB()
        modCommon.gcODBC.MMMisc = modCommon.gcMisc
        If modCommon.gcODBC.DBInitEnvironment() <> -1 Then Throw New InvalidOperationException("The EPM database did not open.")
        modCommon.gcMisc.LoadMicroMedINICache()
        ' Today's date as the program holds it once signed on (the report filters' default date ranges start from it).
        modCommon.gcMisc.TodaysDate = modCommon.gcODBC.DBGetDateTime("YYYYMMDD")
        modCommon.gcODBCRS = modCommon.gcODBC
        modCommon.gcPlayBook = New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()
        modCommon.gcSecurity = New GalraNo.Epm.Components.Security.MITAREXSecurity()
        modCommon.gcSecurity.LoginForBBP(practiceId, "Report Practice", enterpriseId, "Report Enterprise", "")
        modCommon.gcEventSettings = New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(modCommon.gcMisc, modCommon.gcODBC, modCommon.gcSecurity)
        modCommon.gcTransMisc = New GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc()
    End Sub

    ''' <summary>Removes the rows that Session wrote.</summary>
    Public Sub EndSession(ByVal practiceId As String, ByVal enterpriseId As String)
        Dim userId As Integer = CInt(practiceId)
        Exec("DELETE FROM user_group_xref WHERE user_id = @p0", userId)
        Exec("DELETE FROM security_groups WHERE group_id = @p0", userId)
        Exec("DELETE FROM user_mstr WHERE user_id = @p0", userId)
        Exec("DELETE FROM practice_misc WHERE practice_id = @p0", practiceId)
        Exec("DELETE FROM practice WHERE practice_id = @p0", practiceId)
        Exec("DELETE FROM enterprise WHERE enterprise_id = @p0", enterpriseId)
    End Sub

    ''' <summary>Runs a statement on the local database with @p0, @p1... as its values.</summary>
    Public Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        If s_Local Is Nothing Then s_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Reports.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        s_Local.ExecuteNonQuery(sql, pars.ToArray())
    End Sub

    ''' <summary>The rows a select on the local database gives, each as its columns' text (@p0, @p1... as its values).</summary>
    Public Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As List(Of String())
        Exec("SELECT 1")
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), System.Data.ParameterDirection.Input))
        Next
        Dim result As New List(Of String())
        Using reader = s_Local.Query(sql, System.Data.CommandBehavior.Default, pars.ToArray())
            While reader.Read()
                Dim row(reader.FieldCount - 1) As String
                For i As Integer = 0 To reader.FieldCount - 1
                    row(i) = If(reader.IsDBNull(i), "", reader.GetValue(i).ToString().Trim())
                Next
                result.Add(row)
            End While
        End Using
        Return result
    End Function

    Private Function Loading(ByVal form As Form) As Boolean
        Dim f = form.GetType().GetField("mbLoading", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return f IsNot Nothing AndAlso CBool(f.GetValue(form))
    End Function

    ''' <summary>
    ''' Starts the listing; once its filter screen has loaded, <paramref name="filter"/> sets it and OK is pressed
    ''' (if the screen stays open, as after a message of its own, Cancel closes it); <paramref name="shown"/> acts on the
    ''' designer once it shows the report, <paramref name="dialog"/> on the other dialogs that opens. Returns the report shown.
    ''' </summary>
    Public Function RunReport(ByVal listing As Action, ByVal filter As Action(Of Form), Optional ByVal shown As Action(Of Form) = Nothing, Optional ByVal saveAs As String = Nothing,
                              Optional ByVal dialog As Action(Of Form) = Nothing) As ReportPage
        Dim page As New ReportPage()
        UiDriver.Run(Function()
                         Dim main As New MainWindow()
                         main.Show()
                         MITAREXShared.MainForm = main
                         listing()
                         page.Designer = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmRptDesigner")
                         If page.Designer IsNot Nothing Then
                             If shown IsNot Nothing Then shown(page.Designer)
                             Read(page)
                             page.Designer.Close()
                         End If
                         main.Close()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             page.Messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf saveAs IsNot Nothing AndAlso TypeOf form.AcceptButton Is Button AndAlso form.GetType().FullName.Contains("CommonDialog") Then
                             ' Mono's file dialog: the name typed into its file name box, then its Save button.
                             Dim name = form.Controls.Cast(Of Control)().SelectMany(Function(c) All(c)).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                             name.Text = saveAs
                             CType(form.AcceptButton, Button).PerformClick()
                         ElseIf dialog IsNot Nothing AndAlso form.Modal AndAlso form.Name <> "frmReportFilter" Then
                             dialog(form)
                         ElseIf form.Name = "frmReportFilter" AndAlso Not Loading(form) Then
                             If page.FilterShown Then
                                 UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick()
                             Else
                                 page.FilterShown = True
                                 Try
                                     filter(form)
                                 Catch ex As Exception
                                     page.Messages.Add("The test's filter step failed: " & ex.ToString())
                                 End Try
                                 UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                             End If
                         End If
                     End Sub, 120000)
        If Environment.GetEnvironmentVariable("REPORT_DEBUG") IsNot Nothing Then Console.WriteLine("MSGS: " & String.Join(" | ", page.Messages) & " designer=" & (page.Designer IsNot Nothing).ToString())
        Return page
    End Function

    ''' <summary>A control of the filter screen by its name: the filter tabs' pages hold theirs apart from the form's.</summary>
    Public Function FilterControl(ByVal filter As Form, ByVal name As String) As Object
        Dim tabs As Object = UiDriver.Find(Of Control)(filter, "tabFilter")
        For i As Integer = 0 To CInt(tabs.TabPages.Count) - 1
            Dim found = CType(tabs.TabPages(i), Control).Controls.Find(name, True)
            If found.Length > 0 Then Return found(0)
        Next
        Return UiDriver.Find(Of Control)(filter, name)
    End Function

    Public Sub Dump(ByVal c As Control, Optional ByVal d As Integer = 0)
        Console.WriteLine("DUMP " & New String(" "c, d * 2) & c.GetType().Name & " " & c.Name & " [" & c.Text & "] vis=" & c.Visible)
        For Each ch As Control In c.Controls
            Dump(ch, d + 1)
        Next
    End Sub

    Private Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return {c}.Concat(c.Controls.Cast(Of Control)().SelectMany(Function(ch) All(ch)))
    End Function

    Private Function Cell(ByVal grid As Object, ByVal col As Integer, ByVal row As Integer) As String
        Dim v As Object = Nothing
        grid.GetText(col, row, v)
        Return If(v Is Nothing, "", CStr(v).Trim())
    End Function

    ''' <summary>The header block's texts, the column titles (row 1 of the report grid) and the data rows under them.</summary>
    Private Sub Read(ByVal page As ReportPage)
        Dim header As Object = page.Designer.Controls.Find("sprHeader", True)(0)
        For r As Integer = 1 To CInt(header.MaxRows)
            For c As Integer = 1 To CInt(header.MaxCols)
                If Cell(header, c, r) <> "" Then page.Header.Add(Cell(header, c, r))
            Next
        Next
        Dim report As Object = page.Designer.Controls.Find("sprReport", True)(0)
        Dim titles As New List(Of Integer)
        For c As Integer = 1 To CInt(report.MaxCols)
            If Cell(report, c, 1) <> "" Then
                titles.Add(c)
                page.Columns.Add(Cell(report, c, 1))
            End If
        Next
        For r As Integer = 2 To CInt(report.MaxRows)
            Dim values = titles.Select(Function(c) Cell(report, c, r)).ToArray()
            If values.Any(Function(v) v <> "") Then page.Rows.Add(values)
        Next
    End Sub

End Module
