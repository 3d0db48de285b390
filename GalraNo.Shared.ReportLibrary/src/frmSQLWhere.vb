''' <summary>
''' Dialog whose Cancel button sets the dialog result to Cancel and closes the form.
''' </summary>
Public Class frmSQLWhere
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
