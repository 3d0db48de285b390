' Shows a skinned form with labels for the creator, creation date, modifier and modification date,
' and lets the user close it with Esc or the close picture. On load it puts images on the picture
' boxes and places each label at a fixed spot. Pressing the left button on the background picture
' lets the user drag the form.
Imports GalraNo.Epm.Components.Images
Friend Class frmMMWhoWhen
    Private Sub frmMMWhoWhen_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Keys.Escape is 27, the same as the Esc character code, so comparing it with Asc of the
        ' typed character detects Esc.
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        ' KeyAscii never changes, so a key is only marked handled when its code is already 0.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmMMWhoWhen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		MITAREXImages.SetupImage(picWhoWhen, "WHOWHEN")
		picClose.ImageReg = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.WhoWhenCloseRegA)
		picClose.ImageHover = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.WhoWhenCloseFlyA)
		MITAREXImages.SetupImage(picCloseStatic, "WHOWHENCLOSE")
		MITAREXImages.SetupImage(picCloseDown, "WHOWHENCLOSEDOWN")
		MITAREXImages.SetupImage(picCloseHigh, "WHOWHENCLOSEUP")
		' Fixed pixel positions line the four labels up at x = 36 on the background image.
		lblCreateName.Location = New System.Drawing.Point(36, 99)
		lblCreateDate.Location = New System.Drawing.Point(36, 146)
		lblModifyName.Location = New System.Drawing.Point(36, 217)
		lblModifyDate.Location = New System.Drawing.Point(36, 264)
		picClose.Location = New System.Drawing.Point(393, 25)

    End Sub

    Private Sub frmMMWhoWhen_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    Private Sub picWhoWhen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picWhoWhen.MouseDown
        If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
            ' Releasing the mouse capture lets Windows take over the press and start moving the
            ' window.
            picWhoWhen.Capture = False
            ' &HA1 is WM_NCLBUTTONDOWN and 2 is HTCAPTION, so the press is handled like a press on
            ' a title bar and Windows drags the form.
            Dim wMsg As System.Windows.Forms.Message = _
                        System.Windows.Forms.Message.Create(Me.Handle, &HA1, _
                        New System.IntPtr(2), System.IntPtr.Zero)
            Me.DefWndProc(wMsg)
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picClose.Click
        Me.Close()
    End Sub

End Class
