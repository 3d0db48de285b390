''' <summary>
''' Asks where a patient should be deleted from and returns the choice as one integer code. OK and
''' Cancel set DialogResult and close the form. FormClosing then encodes the choice: 1 for the
''' inclusion list only (the default option), 2 for the exclusion list only and 3 for both. It adds
''' 10 when apply-to-all is checked, and sets 0 for any result other than OK.
''' </summary>
Public Class DelPatVerifyDlg

    Private miDialogReturnValue As Integer = 0

    Public Sub New(ByVal sMsg As String)
        MyBase.New()
        InitializeComponent()

        If Not String.IsNullOrEmpty(sMsg) Then
            Me.lblInstructions.Text = sMsg
        End If

        Me.radDeleteFromInclusionListOnly.Checked = True
    End Sub

    Public ReadOnly Property DialogReturnValue() As Integer
        Get
            Return miDialogReturnValue
        End Get
    End Property


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DelPatVerifyDlg_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = DialogResult.OK Then
            If Me.radDeleteFromBothLists.Checked Then
                miDialogReturnValue = 3
            ElseIf Me.radDeleteFromExclusionListOnly.Checked Then
                miDialogReturnValue = 2
            Else
                miDialogReturnValue = 1
            End If

            If Me.chkApplyToAll.Checked Then
                ' The tens digit carries the checkbox and the units digit the list choice, so both
                ' lists with apply-to-all gives 3 + 10 = 13.
                miDialogReturnValue = miDialogReturnValue + 10
            End If
        Else
            miDialogReturnValue = 0
        End If
    End Sub
End Class
