Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.ListBox

' 003's list box keeps a user's column layout of a screen's list in user_listcolumn_preferences (db/423), through
' the session's database object (opened from the INI file and DSN NGProd on the SQL Server stand-in, EpmDatabase):
' the layout is saved when the screen closes and laid out again when the screen's list opens next time.
Public Class ListBoxTests
    Implements IDisposable

    Private Const UserId As Integer = 90030
    Private Const Screen As String = "frmT003"
    Private ReadOnly m_Local As DatabaseClient
    Private ReadOnly m_Misc As New GalraNo.Epm.Components.Misc.MITAREXMisc
    Private ReadOnly m_ODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private ReadOnly m_Form As New Form With {.Name = Screen}

    Public Sub New()
        ' Mono asks CUPS for the printers once a process first prints: the local printer's server is named before.
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:6310")
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Components.UI.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        m_Misc.ErrorLogfile = IO.Path.Combine(IO.Path.GetTempPath(), "listbox-tests.log")
        m_Misc.User = CStr(UserId)
        m_ODBC.MMMisc = m_Misc
        Assert.Equal(-1S, m_ODBC.DBInitEnvironment())
        m_Form.Show()
    End Sub

    Private Sub Clean()
        m_Local.ExecuteNonQuery("DELETE FROM user_listcolumn_preferences WHERE user_id = @u", New SmartParam("@u", UserId))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Dispose()
        Clean()
        m_Local.Dispose()
    End Sub

    ''' <summary>The screen's three-column list, as its designer makes it, on the session's objects.</summary>
    Private Function NewList() As MITAREXListBox
        Dim lst As New MITAREXListBox With {.Name = "lstPatients"}
        m_Form.Controls.Add(lst)
        lst.MMMisc = m_Misc
        lst.MMODBC = m_ODBC
        lst.Columns = 3
        For i As Integer = 0 To 2
            lst.ColumnWidth(i) = 100
        Next
        Return lst
    End Function

    ' The widths the user set are saved with the list's column order and come back when the list is laid out again.
    <Fact>
    Public Sub ColumnLayoutIsSavedAndLaidOutAgain()
        Dim lstFirst As MITAREXListBox = NewList()
        lstFirst.ColumnWidth(0) = 80
        lstFirst.ColumnWidth(2) = 150
        lstFirst.SaveColumnOrder(Screen)

        Dim saved = m_Local.ExecuteSmartValue("SELECT column_widths FROM user_listcolumn_preferences WHERE user_id = @u AND screen_name = @s AND control_name = 'PX56lstPatients' AND product_id = 'EPM'",
                                              New SmartParam("@u", UserId), New SmartParam("@s", Screen))
        Assert.Equal("80,100,150", saved.GetString())

        Dim lstAgain As MITAREXListBox = NewList()
        lstAgain.CustomReorderColumns(Screen)
        Assert.Equal(New Integer() {80, 100, 150}, Enumerable.Range(0, 3).Select(Function(i) lstAgain.ColumnWidth(i)).ToArray())
    End Sub

End Class
