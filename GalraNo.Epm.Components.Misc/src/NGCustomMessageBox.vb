' Shows a modal dialog with a message, a caption and up to three caller-labelled buttons, and
' returns the clicked choice. NGMessageBox fills the label and caption, shows only the buttons
' given a non-empty name, and adds a question image when asked. It then blocks in ShowDialog until
' a click handler or the Escape key sets DialogResult.
#Region " Imports "

Imports GalraNo.Epm.Components.Images

#End Region

Friend Class NGCustomMessageBox

#Region " Custom Message Box Replacment "

    Public Enum MessageBoxIcon
        Question = 1
        None = 2
    End Enum

#End Region

#Region "Events"

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, which lets ShowDialog in NGMessageBox
    ''' return. The third button maps to Yes.
    ''' </summary>
    Private Sub cmdButton3_Click(sender As System.Object, e As System.EventArgs) Handles cmdButton3.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub cmdButton2_Click(sender As System.Object, e As System.EventArgs) Handles cmdButton2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

    ''' <summary>
    ''' The first button maps to Cancel, the same result Escape gives.
    ''' </summary>
    Private Sub cmdButton1_Click(sender As System.Object, e As System.EventArgs) Handles cmdButton1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Public Function NGMessageBox(sMessage As String, _
    eMessageBoxIcon As MessageBoxIcon, _
      Optional sButton1Name As String = "", _
      Optional sButton2Name As String = "", _
      Optional sButton3Name As String = "", _
      Optional sCaption As String = "") As Short
        Me.lblCustomMessageBox.Text = sMessage
        Text = sCaption
        'Setting visibility of the buttons false by defult
        cmdButton1.Visible = False
        cmdButton2.Visible = False
        cmdButton3.Visible = False

        If sButton1Name.Length > 0 Then
            cmdButton1.Text = sButton1Name
            cmdButton1.Visible = True
        End If
        If sButton2Name.Length > 0 Then
            cmdButton2.Text = sButton2Name
            cmdButton2.Visible = True
        End If
        If sButton3Name.Length > 0 Then
            cmdButton3.Text = sButton3Name
            cmdButton3.Visible = True
        End If

        Select Case eMessageBoxIcon
            Case MessageBoxIcon.Question
                PicPicture.BackgroundImage = MITAREXImages.LoadImageBitmap( _
                        MITAREXImages.BitmapType.MessageBoxQuestionIcon)
                PnlCustomMessageBox.Controls.Add(PicPicture)
            ' With None, no picture is added and only the label goes into the panel.
            Case MessageBoxIcon.None
        End Select
        PnlCustomMessageBox.Controls.Add(lblCustomMessageBox)
        ShowDialog()
        ' The enum is returned as a Short, so Yes becomes 6, No becomes 7 and Cancel becomes 2.
        Return Me.DialogResult
    End Function

    Private Sub frmCusomMessageBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

#End Region

End Class
