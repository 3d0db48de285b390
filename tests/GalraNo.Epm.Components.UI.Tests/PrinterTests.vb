Imports System.Drawing.Printing
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Printer

' 148's printer for a report, as the report preview (010) sets it up: the session's printer preferences point at
' the EPM database object (opened from the INI file and DSN NGProd on the SQL Server stand-in, EpmDatabase), the
' document's printer comes from the user's stored preference (db/421), and the print control (148's
' MITAREXPrintControl) lays the report out on that printer's page and previews it. The page needs the local
' printer that printer-setup.sh starts (CUPS on 127.0.0.1:6310, queue EPM).
Public Class PrinterTests
    Implements IDisposable

    Private Const DocType As String = "9148"
    Private Const Station As String = "T148-STATION"
    Private ReadOnly m_Local As DatabaseClient

    Public Sub New()
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:6310")
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Components.UI.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        m_Local.ExecuteNonQuery("INSERT INTO printer_preference_mstr (doc_type_id, description) VALUES (@d, 'Test reports')", New SmartParam("@d", DocType))
        ' The user's preference at this station: the EPM printer, landscape, two copies; the practice's keeps portrait.
        For Each row As Object() In {New Object() {"U", 91480, "1", 2}, New Object() {"P", 0, "0", 1}}
            m_Local.ExecuteNonQuery("INSERT INTO printer_preference_detail (printer_preference_detail_id, doc_type_id, enterprise_id, practice_id, preference_type, specific_document_id, user_id, station_id, printer_name, paper_size, orientation, paper_source, number_of_copies) " &
                                    "VALUES (@id, @d, '91480', '9148', @t, @s, @u, @st, 'EPM', 1, @o, 7, @n)",
                                    New SmartParam("@id", Guid.NewGuid().ToString()), New SmartParam("@d", DocType), New SmartParam("@t", row(0)),
                                    New SmartParam("@s", ActivePrinter.StandardDocumentGuid), New SmartParam("@u", row(1)), New SmartParam("@st", Station),
                                    New SmartParam("@o", row(2)), New SmartParam("@n", row(3)))
        Next
    End Sub

    Private Sub Clean()
        m_Local.ExecuteNonQuery("DELETE FROM printer_preference_detail WHERE doc_type_id = @d", New SmartParam("@d", DocType))
        m_Local.ExecuteNonQuery("DELETE FROM printer_preference_mstr WHERE doc_type_id = @d", New SmartParam("@d", DocType))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Local.Dispose()
    End Sub

    ''' <summary>The session's misc and database objects as the EPM start leaves them, handed to the printer preferences (129's InitPrinters).</summary>
    Private Shared Sub InitPrinters()
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc
        oMisc.SilentMode = True
        oMisc.EnterpriseID = "91480"
        oMisc.PracticeID = "9148"
        oMisc.User = "91480"
        oMisc.StationID = Station
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB
        oODBC.MMMisc = oMisc
        Assert.Equal(-1S, oODBC.DBInitEnvironment())
        ActivePrinter.InitActivePrinter("")
        PrinterPreferences.ODBC = oODBC
        PrinterPreferences.Misc = oMisc
    End Sub

    ' The user's stored preference sets the report's printer (printer, orientation, copies); the report's table is
    ' laid out and its page previewed in that orientation, the rows' text on it; then it prints.
    <Fact>
    Public Sub ReportPreviewsAndPrintsOnThePrinterOfTheUsersPreference()
        InitPrinters()
        ActivePrinter.SetupDocumentForPrinter(CShort(DocType), ActivePrinter.StandardDocumentGuid)
        Dim oDoc As NGPrintDocument = ActivePrinter.ActivePrintDocument
        Assert.Equal("EPM", oDoc.PrinterSettings.PrinterName)
        Assert.True(oDoc.DefaultPageSettings.Landscape)
        Assert.Equal(2S, oDoc.PrinterSettings.Copies)

        Using frm As New Form With {.Width = 900, .Height = 700}
            Dim vsPrinter As New GalraNo.Epm.Components.Printer.MITAREXPrintControl With {.Dock = DockStyle.Fill}
            frm.Controls.Add(vsPrinter)
            frm.Show()
            vsPrinter.PrintControlDocument = oDoc
            vsPrinter.Preview = True
            vsPrinter.TableSep = "|" & Chr(230)
            vsPrinter.StartDoc()
            vsPrinter.AddTable("<300|<100", vbNullString, "Doe, Jane|99213" & Chr(230) & "Roe, Richard|99214" & Chr(230), Color.Black, Color.Black, True)
            vsPrinter.EndDoc()
            Dim pprev = frm.Controls.Find("pprev", True)(0)
            Dim waited = Diagnostics.Stopwatch.StartNew()
            Dim page As Rectangle = Rectangle.Empty
            Dim dark As Integer = 0
            While dark = 0 AndAlso waited.ElapsedMilliseconds < 10000
                Application.DoEvents()
                Threading.Thread.Sleep(50)
                Using bm As New Bitmap(pprev.Width, pprev.Height)
                    pprev.DrawToBitmap(bm, New Rectangle(0, 0, pprev.Width, pprev.Height))
                    page = PageOf(bm)
                    dark = 0
                    For x As Integer = page.Left To page.Right - 1
                        For y As Integer = page.Top To page.Bottom - 1
                            If bm.GetPixel(x, y).GetBrightness() < 0.4 Then dark += 1
                        Next
                    Next
                End Using
            End While
            Assert.True(page.Width > page.Height, "landscape page: " & page.ToString())
            Assert.True(dark > 0, "no text on the page")

            ' Printed after the preview: the preference's two copies, each page drawn by the page handler that the
            ' preview drew with (to the EPM queue, which prints to /dev/null).
            Dim printed As Integer = 0
            AddHandler CType(oDoc, GalraNo.Epm.Components.UI.NGPrintDocument).PrintPage, Sub(s, e) printed += 1
            vsPrinter.PrintDoc()
            Assert.Equal(2, printed)
        End Using
    End Sub

    ''' <summary>The white page on the preview's gray background.</summary>
    Private Shared Function PageOf(ByVal bm As Bitmap) As Rectangle
        Dim white = Color.White.ToArgb()
        Dim left As Integer = bm.Width, top As Integer = bm.Height, right As Integer = -1, bottom As Integer = -1
        For x As Integer = 0 To bm.Width - 1 Step 2
            For y As Integer = 0 To bm.Height - 1 Step 2
                If bm.GetPixel(x, y).ToArgb() = white Then
                    left = Math.Min(left, x) : right = Math.Max(right, x)
                    top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        Return If(right < 0, Rectangle.Empty, Rectangle.FromLTRB(left, top, right, bottom))
    End Function

End Class
