Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

' A print control's document saved to a file (SaveDoc) and read back (LoadDoc), for 148's print control and for
' 071's: the file that SaveDoc wrote (a text, a paragraph, a line, a table, a second page) reads back with its
' pages, one with an RTF text reads too, and a file that holds any other type is refused. The controls preview on the
' EPM queue of the local printer that printer-setup.sh starts (CUPS on 127.0.0.1:6310).
Public Class PrintDocFileTests
    Implements IDisposable

    <Serializable>
    Public Class Note
        Public Text As String
    End Class

    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "GalraNo.Epm.Components.UI.Tests." & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:6310")
        Directory.CreateDirectory(m_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Dir, True)
    End Sub

    ''' <summary>A print control on the form, previewing on the EPM printer (148's takes its document, 071's preview is handed it).</summary>
    Private Shared Function NewControl(ByVal frm As Form, ByVal bPrinter As Boolean) As Object
        Dim ctl As Control
        If bPrinter Then
            Dim oDoc As New GalraNo.Epm.Components.Printer.NGPrintDocument()
            oDoc.PrinterSettings.PrinterName = "EPM"
            ctl = New GalraNo.Epm.Components.Printer.MITAREXPrintControl With {.Dock = DockStyle.Fill, .PrintControlDocument = oDoc}
        Else
            ctl = New GalraNo.Epm.Components.UI.MITAREXPrintControl With {.Dock = DockStyle.Fill}
            Dim oDoc As New GalraNo.Epm.Components.UI.NGPrintDocument()
            oDoc.PrinterSettings.PrinterName = "EPM"
            CType(ctl.Controls.Find("pprev", True)(0), GalraNo.Epm.Components.UI.NGPrintPreviewControl).Document = oDoc
        End If
        frm.Controls.Add(ctl)
        Dim oCtl As Object = ctl
        oCtl.Preview = True
        oCtl.StartDoc()
        Return oCtl
    End Function

    ''' <summary>Saves a document of each kind of item and reads it back in a second control.</summary>
    Private Sub ReadsBackTheDocumentItSaved(ByVal bPrinter As Boolean)
        Dim sSaved = Path.Combine(m_Dir, "saved.doc")
        Using frm As New Form With {.Width = 900, .Height = 700}
            Dim oFirst = NewControl(frm, bPrinter)
            oFirst.TableSep = "|" & Chr(230)
            oFirst.Text = "Doe, Jane"
            oFirst.Paragraph = "Seen today."
            oFirst.DrawLine(100, 200, 500, 200)
            oFirst.AddTable("<300|<100", "Name|Code", "Doe, Jane|99213" & Chr(230), Color.Black, Color.Black, True)
            oFirst.NewPage()
            oFirst.Text = "Page two"
            oFirst.SaveDoc(sSaved)

            Dim oSecond = NewControl(frm, bPrinter)
            oSecond.LoadDoc(sSaved)
            Assert.Equal(CInt(oFirst.PageCount), CInt(oSecond.PageCount))

            ' The preview lays an RTF text out over pages of its own, so this one is only read.
            oFirst.Text = "{\rtf1\ansi Roe, Richard\par}"
            oFirst.SaveDoc(sSaved)
            NewControl(frm, bPrinter).LoadDoc(sSaved)
        End Using
    End Sub

    ''' <summary>A document file whose page holds a type that SaveDoc never writes is not read.</summary>
    Private Sub RefusesADocumentWithAnotherType(ByVal bPrinter As Boolean)
        Dim sFile = Path.Combine(m_Dir, "other.doc")
        Using fs = File.Create(sFile)
            Dim bf As New BinaryFormatter()
            bf.Serialize(fs, New List(Of ArrayList) From {New ArrayList From {New Note With {.Text = "Doe, Jane"}}})
        End Using
        Using frm As New Form With {.Width = 900, .Height = 700}
            Dim oCtl = NewControl(frm, bPrinter)
            Assert.Throws(Of SerializationException)(Sub() oCtl.LoadDoc(sFile))
        End Using
    End Sub

    <Fact>
    Public Sub PrinterControlReadsBackTheDocumentItSaved()
        ReadsBackTheDocumentItSaved(True)
    End Sub

    <Fact>
    Public Sub PrinterControlRefusesADocumentWithAnotherType()
        RefusesADocumentWithAnotherType(True)
    End Sub

    <Fact>
    Public Sub UIControlReadsBackTheDocumentItSaved()
        ReadsBackTheDocumentItSaved(False)
    End Sub

    <Fact>
    Public Sub UIControlRefusesADocumentWithAnotherType()
        RefusesADocumentWithAnotherType(False)
    End Sub

End Class
