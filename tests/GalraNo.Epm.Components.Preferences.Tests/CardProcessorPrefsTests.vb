Imports System.Reflection
Imports GalraNo.Epm.Components.Preferences

' The enterprise preferences' card processors (200 frmEnterprisePrefs, its grid over enterprise_prefs' cc_vendor
' columns), started as the EPM host starts the screen (MITAREXPreferences, enterprise mode) behind the licence check.
Public Class CardProcessorPrefsTests

    Private Const UserId As Integer = 95553
    Private Const PracticeId As String = "9553"
    Private Const EnterpriseId As String = "95553"

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    ''' <summary>A left click of the mouse on a cell of a grid, as its spread control takes it.</summary>
    Private Shared Sub Click(ByVal grid As Object, ByVal col As Integer, ByVal row As Integer)
        Dim spread As Control = CType(Member(grid, "spreadCtl"), Control)
        Dim view As Object = CallByName(spread, "GetRootWorkbook", CallType.Method)
        Dim cell As Drawing.Rectangle = CType(CallByName(view, "GetCellRectangle", CallType.Method, 0, 0, row, col), Drawing.Rectangle)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(spread,
            New Object() {New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)})
    End Sub

    ''' <summary>The grid's rows as the screen shows them: vendor, whether enabled, user name.</summary>
    Private Shared Function Rows(ByVal grid As Object) As String()
        Dim shown As New List(Of String)
        For row As Integer = 1 To 2
            Dim name As Object = Nothing, user As Object = Nothing
            grid.GetText(1, row, name)
            grid.GetText(3, row, user)
            grid.Col = 2
            grid.Row = row
            shown.Add(CStr(name) & "/" & If(grid.TypePictPicture Is Nothing, "N", "Y") & "/" & CStr(user))
        Next
        Return shown.ToArray()
    End Function

    ''' <summary>Opens the enterprise preferences and hands the screen to onScreen once its load has ended.</summary>
    Private Shared Function Open(ByVal s As EpmSession, ByVal onScreen As Action(Of Form), ByRef eventError As Exception) As List(Of String)
        Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                             New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                             New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                             s.Security, Nothing)
        oPrefs.Mode = PreferenceMode.ngEnterprisePreferences
        Dim messages As New List(Of String)
        Dim evErr As Exception = Nothing
        Dim handled As Boolean = False
        UiDriver.Run(Function()
                         AddHandler Application.ThreadException, Sub(o, a) If evErr Is Nothing Then evErr = a.Exception
                         oPrefs.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             ' The question before card-processing changes are saved is answered Yes; other boxes are closed.
                             messages.Add(CStr(text.GetValue(form)))
                             Dim yes = form.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                             If messages.Last().EndsWith("Do you wish to continue?") AndAlso yes IsNot Nothing Then yes.PerformClick() Else form.Close()
                         ElseIf Not handled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing) Then
                             handled = True
                             Try
                                 onScreen(form)
                             Catch ex As Exception
                                 If evErr Is Nothing Then evErr = ex
                                 form.Close()
                             End Try
                         End If
                     End Sub, 60000)
        eventError = evErr
        Return messages
    End Function

    ' The card processors are listed from the enterprise's row (the first enabled, with its user name); enabling the
    ' second and pressing OK (and Yes to the question before card-processing changes) saves it, the first as it was.
    ' The enterprise's numeric settings are unset, as on a new enterprise: the screen writes them back blank.
    <Fact>
    Public Sub CardProcessorsAreListedAndAnEnabledOneIsSaved()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("UPDATE enterprise_prefs SET cc_process_ind = 'Y', cc_vendor_1_name = 'TransFirst', cc_vendor_2_name = 'Instamed', cc_vendor_1_ind = 'Y', cc_vendor_2_ind = 'N', cc_vendor_1_user_name = 'tf9553', cc_vendor_1_pwd = 'secret', lock_interval = NULL, lookup_ud_demo_nbr = NULL, ics_watermark_orientation = NULL WHERE enterprise_id = @p0", EnterpriseId)
            s.Open()
            Dim listed As String() = Nothing
            Dim eventError As Exception = Nothing
            Open(s, Sub(form)
                        Dim grid = Member(form, "sprCCProcessing")
                        listed = Rows(grid)
                        Click(grid, 2, 2)
                        CType(Member(form, "cmdOk"), Button).PerformClick()
                    End Sub, eventError)
            Assert.Null(eventError)
            Assert.Equal(New String() {"TransFirst/Y/tf9553", "Instamed/N/"}, listed)
            Assert.Equal("TransFirst/Instamed/Y/Y/tf9553/secret", s.Value("SELECT cc_vendor_1_name || '/' || cc_vendor_2_name || '/' || cc_vendor_1_ind || '/' || cc_vendor_2_ind || '/' || cc_vendor_1_user_name || '/' || cc_vendor_1_pwd FROM enterprise_prefs WHERE enterprise_id = @p0", EnterpriseId))
        End Using
    End Sub

    ' The vendors' names come from the card vendor codes (code_tables cc_vendor_name, in code order) when there are
    ' any: the grid lists them and they are written to the enterprise's row as the screen opens. A single code names
    ' the first vendor and leaves the second's name as it was.
    <Fact>
    Public Sub VendorNamesComeFromTheCodeTables()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            Try
                s.Exec("DELETE FROM code_tables WHERE code_type = 'cc_vendor_name' AND code IN ('1', '2')")
                s.Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('cc_vendor_name', '1', 'Processor One', 'N'), ('cc_vendor_name', '2', 'Processor Two', 'N')")
                s.Exec("UPDATE enterprise_prefs SET cc_process_ind = 'Y', cc_vendor_1_name = 'Old One', cc_vendor_2_name = 'Old Two' WHERE enterprise_id = @p0", EnterpriseId)
                s.Open()
                Dim listed As String() = Nothing
                Dim eventError As Exception = Nothing
                Open(s, Sub(form)
                            listed = Rows(Member(form, "sprCCProcessing"))
                            CType(Member(form, "cmdCancel"), Button).PerformClick()
                        End Sub, eventError)
                Assert.Null(eventError)
                Assert.Equal(New String() {"Processor One/N/", "Processor Two/N/"}, listed)
                Assert.Equal("Processor One/Processor Two", s.Value("SELECT cc_vendor_1_name || '/' || cc_vendor_2_name FROM enterprise_prefs WHERE enterprise_id = @p0", EnterpriseId))

                s.Exec("DELETE FROM code_tables WHERE code_type = 'cc_vendor_name' AND code = '2'")
                s.Exec("UPDATE enterprise_prefs SET cc_vendor_1_name = 'Old One', cc_vendor_2_name = 'Old Two' WHERE enterprise_id = @p0", EnterpriseId)
                Open(s, Sub(form)
                            listed = Rows(Member(form, "sprCCProcessing"))
                            CType(Member(form, "cmdCancel"), Button).PerformClick()
                        End Sub, eventError)
                Assert.Null(eventError)
                Assert.Equal(New String() {"Processor One/N/", "Old Two/N/"}, listed)
                Assert.Equal("Processor One/Old Two", s.Value("SELECT cc_vendor_1_name || '/' || cc_vendor_2_name FROM enterprise_prefs WHERE enterprise_id = @p0", EnterpriseId))
            Finally
                s.Exec("DELETE FROM code_tables WHERE code_type = 'cc_vendor_name' AND code IN ('1', '2')")
            End Try
        End Using
    End Sub

    ' With card processing off for the enterprise a click on a processor's flag changes nothing: the processor stays
    ' off in the grid and in the enterprise's row.
    <Fact>
    Public Sub ProcessorsStayOffWhileCardProcessingIsOff()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("UPDATE enterprise_prefs SET cc_process_ind = 'N', cc_vendor_1_name = 'TransFirst', cc_vendor_2_name = 'Instamed', cc_vendor_1_ind = 'N', cc_vendor_2_ind = 'N', lock_interval = 30, lookup_ud_demo_nbr = 1, ics_watermark_orientation = 1 WHERE enterprise_id = @p0", EnterpriseId)
            s.Open()
            Dim listed As String() = Nothing
            Dim eventError As Exception = Nothing
            Open(s, Sub(form)
                        Dim grid = Member(form, "sprCCProcessing")
                        Click(grid, 2, 1)
                        listed = Rows(grid)
                        CType(Member(form, "cmdOk"), Button).PerformClick()
                    End Sub, eventError)
            Assert.Null(eventError)
            Assert.Equal(New String() {"TransFirst/N/", "Instamed/N/"}, listed)
            Assert.Equal("N", s.Value("SELECT cc_vendor_1_ind FROM enterprise_prefs WHERE enterprise_id = @p0", EnterpriseId))
        End Using
    End Sub

End Class
