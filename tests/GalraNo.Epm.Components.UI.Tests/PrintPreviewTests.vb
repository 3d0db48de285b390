Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.UI

' The print preview control (NGPrintPreviewControl, which MITAREXPrintControl here and 148's print control hold)
' cannot be made under Mono: its constructor calls user32 SetWindowLongA, which Mono does not have, so neither
' print control can be built. The test takes the step of showing a document that runs without the control: the
' preview draws a page by handing the page image's graphics to the document's DoPrintPage, which raises the
' document's own PrintPage for the handler that fills the page (the print control's OnStartPage).
Public Class PrintPreviewTests

    <Fact>
    Public Sub DocumentsPageIsDrawnOntoThePreviewsPageImage()
        Dim doc As New NGPrintDocument()
        AddHandler doc.PrintPage, Sub(s, e) e.Graphics.FillRectangle(Brushes.Black, 10, 10, 20, 20)

        Using bmPage As New Bitmap(100, 100)
            Using g As Graphics = Graphics.FromImage(bmPage)
                g.FillRectangle(Brushes.White, 0, 0, 100, 100)
                Dim rectPage As New Rectangle(0, 0, 100, 100)
                doc.DoPrintPage(doc, New PrintPageEventArgs(g, rectPage, rectPage, doc.DefaultPageSettings))
            End Using

            Assert.Equal(Color.Black.ToArgb(), bmPage.GetPixel(15, 15).ToArgb())
            Assert.Equal(Color.White.ToArgb(), bmPage.GetPixel(50, 50).ToArgb())
        End Using
    End Sub

End Class
