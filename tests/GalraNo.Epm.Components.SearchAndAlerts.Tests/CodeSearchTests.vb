Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.UI

' 070's code search as the authorisation (180) and preference (200) screens open it for a CPT-4 code: the dialog
' searches cpt4_code_mstr through 216's search as the user types and hands back the code picked.
Public Class CodeSearchTests
    Implements IDisposable

    Private ReadOnly m_Session As New EpmSession(93504, "9354", "93504")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO cpt4_code_mstr (cpt4_code_id, description, delete_ind) VALUES ('T3501', 'Office visit T35', 'N'), ('T3502', 'Home visit T35', 'N'), ('T3503', 'Retired visit T35', 'Y')")
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM cpt4_code_mstr WHERE cpt4_code_id LIKE 'T35%'")
        m_Session.Exec("DELETE FROM service_item_mstr WHERE service_item_id LIKE 'T35%'")
        m_Session.Exec("DELETE FROM practice_misc WHERE practice_id = '9354'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ''' <summary>Keys typed into a box: each raises the box's key press, as the keyboard does.</summary>
    Friend Shared Sub TypeKeys(ByVal box As Control, ByVal keys As String)
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            onKeyPress.Invoke(box, New Object() {e})
            If Not e.Handled Then
                Dim t = CType(box, TextBoxBase)
                t.SelectedText = c
            End If
        Next
    End Sub

    <Fact>
    Public Sub TypedCodeIsFoundAndThePickedOneReturned()
        Dim search As New MITAREXSearchCPTICD(m_Session.Misc, m_Session.Odbc, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
        Dim label As String = Nothing
        Dim code As String = Nothing
        Dim typed As Boolean
        Dim listed As New List(Of String)
        UiDriver.Run(Function()
                         code = search.GetCPT4Code(label)
                         Return True
                     End Function,
                     Sub(form)
                         If form.GetType().Name <> "frmDataSearch" Then
                             listed.Add(EpmSession.MessageText(form))
                             form.Close()
                             Return
                         End If
                         Dim box = UiDriver.Find(Of MITAREXMaskedTextBoxEx)(form, "txtSearch")
                         If Not typed Then
                             typed = True
                             box.Focus()
                             TypeKeys(box, "T350")
                             Return
                         End If
                         Dim list = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstSearch")
                         If list.ListCount = 0 Then Return
                         For i As Integer = 0 To list.ListCount - 1
                             listed.Add(list.TextMatrix(i, 0))
                         Next
                         list.ListIndex = 1
                         UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                     End Sub)
        ' The hidden code is not listed; the second one is picked.
        Assert.Equal({"T3501", "T3502"}, listed)
        Assert.Equal("T3502", code)
        Assert.Equal("Home visit T35", label)
    End Sub

    ' The SIM code search that a host opens through Go in its SIM mode: the practice's current service items are
    ' listed, and one that has expired is not, though its delete flag is empty.
    <Fact>
    Public Sub SimCodeSearchOpensAndListsOnlyCurrentItems()
        Dim library As Guid = Guid.NewGuid()
        m_Session.Exec("INSERT INTO practice_misc (practice_id, service_item_lib_id) VALUES ('9354', @p0)", library)
        m_Session.Exec("INSERT INTO service_item_mstr (service_item_lib_id, service_item_id, description, eff_date, exp_date, delete_ind) VALUES " &
                       "(@p0, 'T35S1', 'Current item T35', '20000101', '20991231', NULL), (@p0, 'T35S2', 'Expired item T35', '20000101', '20010101', NULL)", library)
        Dim search As New MITAREXSearchCPTICD(m_Session.Misc, m_Session.Odbc, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
        search.Mode = MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode
        search.PracticeID = "9354"
        Dim typed As Boolean
        Dim listed As New List(Of String)
        UiDriver.Run(Function()
                         search.Go()
                         Return True
                     End Function,
                     Sub(form)
                         If form.GetType().Name <> "frmDataSearch" Then
                             listed.Add(EpmSession.MessageText(form))
                             form.Close()
                             Return
                         End If
                         Dim box = UiDriver.Find(Of MITAREXMaskedTextBoxEx)(form, "txtSearch")
                         If Not typed Then
                             typed = True
                             box.Focus()
                             TypeKeys(box, "T35S")
                             Return
                         End If
                         Dim list = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstSearch")
                         If list.ListCount = 0 Then Return
                         For i As Integer = 0 To list.ListCount - 1
                             listed.Add(list.TextMatrix(i, 0))
                         Next
                         UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick()
                     End Sub)
        Assert.Equal({"T35S1"}, listed)
    End Sub

End Class
