''' <summary>
''' Batch status window shown while NGEPMCRTTServer works through pending RTS batches: the batch
''' being worked, the current step and a progress bar. Its Cancel button raises the module's
''' mbCancelProcess flag, which the server's loops check; the button stays off until the server
''' re-enables it after the user answers No to the cancel question.
''' </summary>
Friend Class NGEPMBatchStatus
    Inherits System.Windows.Forms.Form

    Private lblBatchInformation As Label
    Private lblStatus As Label
    Private pbProgress As ProgressBar
    Private WithEvents cmdCancel As Button

    Public Sub New()
        MyBase.New()
        lblBatchInformation = New Label With {.Left = 12, .Top = 12, .Width = 360, .Height = 20}
        lblStatus = New Label With {.Left = 12, .Top = 38, .Width = 360, .Height = 20}
        pbProgress = New ProgressBar With {.Left = 12, .Top = 64, .Width = 360, .Height = 20, .Minimum = 0, .Maximum = 100}
        cmdCancel = New Button With {.Left = 297, .Top = 94, .Width = 75, .Height = 25, .Text = "Cancel"}
        Me.Text = "Batch Status"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(384, 130)
        Me.Controls.AddRange(New Control() {lblBatchInformation, lblStatus, pbProgress, cmdCancel})
    End Sub

    Public WriteOnly Property UpdateBatchInformation() As String
        Set(ByVal value As String)
            lblBatchInformation.Text = value
            lblBatchInformation.Refresh()
        End Set
    End Property

    Public WriteOnly Property UpdateStatus() As String
        Set(ByVal value As String)
            lblStatus.Text = value
            lblStatus.Refresh()
        End Set
    End Property

    Public WriteOnly Property UpdateProgressBar() As Integer
        Set(ByVal value As Integer)
            pbProgress.Value = Math.Max(pbProgress.Minimum, Math.Min(pbProgress.Maximum, value))
        End Set
    End Property

    Public Sub EnableCancelButton()
        cmdCancel.Enabled = True
    End Sub

    ''' <summary>Shows the window without blocking the batch loop that updates it.</summary>
    Public Sub Go()
        If Not Me.Visible Then Me.Show()
        Me.Refresh()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        cmdCancel.Enabled = False
        mbCancelProcess = True
    End Sub
End Class
