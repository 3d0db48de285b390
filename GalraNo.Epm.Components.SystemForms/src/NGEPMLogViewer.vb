''' <summary>
''' The SQL log window that frmAbout opens: one log viewer control filling the form.
''' </summary>
Friend Class NGEPMLogViewer
    Inherits System.Windows.Forms.Form

    Friend WithEvents LogViewerControl1 As GalraNo.briraRa.Utilities.LogViewer.LogViewerControl

    Public Sub New()
        MyBase.New()
        LogViewerControl1 = New GalraNo.briraRa.Utilities.LogViewer.LogViewerControl()
        LogViewerControl1.Dock = DockStyle.Fill
        Me.Controls.Add(LogViewerControl1)
        Me.Text = "SQL Log"
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(800, 600)
    End Sub

End Class
