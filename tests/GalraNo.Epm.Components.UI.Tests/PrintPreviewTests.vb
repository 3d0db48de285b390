Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.UI

' The print preview control (NGPrintPreviewControl) as the print controls hold it: two panels deep, showing an
' NGPrintDocument. Its constructor reads and sets its window style through user32's GetWindowLongA/SetWindowLongA,
' which change nothing here (no style read, none set), so its scroll bars stay as the control makes them. The page
' is laid out from the printer's page settings: Mono asks CUPS for them, so the test talks to the local printer
' that tests/GalraNo.Epm.Components.UI.Tests/printer-setup.sh starts (CUPS on 127.0.0.1:6310).
Public Class PrintPreviewTests

    ' The preview draws the page by handing its page image's graphics to the document's PrintPage
    ' handlers: the page shows white on the gray background, with what the handler drew (here the
    ' page's margin area in black) in its middle.
    <Fact>
    Public Sub PreviewShowsTheDocumentsPage()
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:6310")
        Assert.True(PrinterSettings.InstalledPrinters.Count > 0, "No printer: run tests/GalraNo.Epm.Components.UI.Tests/printer-setup.sh")
        Dim pages As Integer = 0
        Dim doc As New NGPrintDocument()
        AddHandler doc.PrintPage, Sub(s, e)
                                      pages += 1
                                      e.Graphics.FillRectangle(Brushes.Black, e.MarginBounds)
                                  End Sub
        Using frm As New Form With {.Width = 800, .Height = 600}
            Dim pnlScrollParent As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
            Dim pnlScroll As New Panel With {.AutoScroll = True, .Size = New Size(643, 490)}
            Dim pprev As New NGPrintPreviewControl With {.Dock = DockStyle.Fill}
            pnlScroll.Controls.Add(pprev)
            pnlScrollParent.Controls.Add(pnlScroll)
            frm.Controls.Add(pnlScrollParent)
            pprev.Document = doc
            frm.Show()
            Dim waited = Diagnostics.Stopwatch.StartNew()
            While pages = 0 AndAlso waited.ElapsedMilliseconds < 10000
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While

            Using bm As New Bitmap(pprev.Width, pprev.Height)
                pprev.DrawToBitmap(bm, New Rectangle(0, 0, pprev.Width, pprev.Height))
                Dim y = pprev.Height \ 2
                Dim row = Enumerable.Range(0, pprev.Width).Select(Function(x) bm.GetPixel(x, y).ToArgb()).ToList()
                Dim gray = Color.Gray.ToArgb()
                Dim iPage = row.FindIndex(Function(c) c <> gray)
                Assert.Equal(gray, row(0))
                Assert.Equal(Color.White.ToArgb(), row(iPage))
                Assert.Equal(Color.Black.ToArgb(), row(pprev.Width \ 2))
            End Using
        End Using
        Assert.True(pages > 0)
    End Sub

    ' Painted before its document is set, the preview has no page to lay out: it shows its gray background and
    ' returns, at the zoom it had.
    <Fact>
    Public Sub PreviewWithoutADocumentPaintsAndReturns()
        Using frm As New Form With {.Width = 800, .Height = 600}
            Dim pnlScrollParent As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
            Dim pnlScroll As New Panel With {.AutoScroll = True, .Size = New Size(643, 490)}
            Dim pprev As New NGPrintPreviewControl With {.Dock = DockStyle.Fill}
            pnlScroll.Controls.Add(pprev)
            pnlScrollParent.Controls.Add(pnlScroll)
            frm.Controls.Add(pnlScrollParent)
            frm.Show()
            pprev.Refresh()
            pprev.Refresh()
            Assert.Equal(1.0, pprev.ZoomPercentage)
        End Using
    End Sub

End Class
