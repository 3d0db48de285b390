''' <summary>
''' Window that shows a report saved to a file: rich text when the file holds RTF, plain text
''' otherwise. NGReportViewer keeps one and loads each report into it.
''' </summary>
Public Class ReportViewer
    Inherits System.Windows.Forms.Form

    Private WithEvents rtbReport As System.Windows.Forms.RichTextBox

    Public Sub New()
        MyBase.New()
        rtbReport = New System.Windows.Forms.RichTextBox
        rtbReport.Dock = System.Windows.Forms.DockStyle.Fill
        rtbReport.ReadOnly = True
        rtbReport.Name = "rtbReport"
        Me.Controls.Add(rtbReport)
        Me.Name = "ReportViewer"
        Me.Size = New System.Drawing.Size(640, 480)
    End Sub

    ''' <summary>
    ''' Loads the file into the window, titles it with the file name and shows it. A missing file
    ''' raises FileNotFoundException.
    ''' </summary>
    Public Sub LoadReport(ByVal sFileName As String)
        Dim sText As String = System.IO.File.ReadAllText(sFileName)
        If sText.StartsWith("{\rtf") Then
            rtbReport.Rtf = sText
        Else
            rtbReport.Text = sText
        End If
        Me.Text = System.IO.Path.GetFileName(sFileName)
        ' The window is kept for the next report, so closing it only hides it.
        If Me.IsDisposed = False Then Me.Show()
    End Sub

    Private Sub ReportViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
