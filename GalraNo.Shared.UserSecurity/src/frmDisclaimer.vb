''' <summary>
''' Shows an agreement text loaded from an embedded RTF resource and records whether the user
''' accepted it. Acceptance requires the checkbox, drawn as two overlapping images, to be in its
''' checked state when Agree is pressed. Image "buttons" forward clicks to the real Agree and
''' Decline handlers and swap between regular, hover and pressed bitmaps on mouse events. Agree and
''' Decline both hide the form rather than close it, leaving the outcome readable through
''' UserAcceptedDisclaimer.
''' </summary>
Friend Class frmDisclaimer

	'-------------------------------------------------------------------------------------------------
	' frmDisclaimer.frm - security agreement form
	'-------------------------------------------------------------------------------------------------
	Private mbUserAcceptedDisclaimer As Boolean

	''' <summary>
	''' Holds the outcome: True only after Agree succeeds with the box checked, False after Load or
	''' Decline.
	''' </summary>
	Public Property UserAcceptedDisclaimer() As Boolean
		Get
			UserAcceptedDisclaimer = mbUserAcceptedDisclaimer
		End Get
		Set(ByVal Value As Boolean)
			mbUserAcceptedDisclaimer = Value
		End Set
	End Property

	Private Sub frmDisclaimer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim ResourceStream As System.IO.Stream

        ' The resource name must match the embedded file's default namespace and file name
        ' exactly.
        ResourceStream = Me.GetType.Assembly.GetManifestResourceStream("GalraNo.Shared.UserSecurity.Disclaimer4.rtf")

		txtDisclaimer.LoadFile(ResourceStream, System.Windows.Forms.RichTextBoxStreamType.RichText)
		ResourceStream.Close()

		' Reset on each load so a reused form never keeps an earlier acceptance.
		mbUserAcceptedDisclaimer = False
			
		LoadImages()
		
		' The box starts checked; only imgChecked is shown, and BringToFront keeps it above the
		' overlapping unchecked image.
		imgUnchecked.Visible = False
		imgChecked.Visible = True
		imgChecked.BringToFront()
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' imgOKStatic and imgCancelStatic keep the regular bitmaps so the mouse handlers can tell
	''' whether a button is in its regular state.
	''' </summary>
	Private Sub LoadImages()

        imgMain.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM)

        imgOKReg.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM_OK_REGULAR)

        imgOKPush.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM_OK_PUSH)

        imgOKFly.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM_OK_FLY)

        imgCancelReg.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM_CANCEL_REGULAR)

        imgCancelPush.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM_CANCEL_PUSH)

        imgCancelFly.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.DISCLAIMERFORM_CANCEL_FLY)

        imgChecked.Image = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.CHECK)

        ' Shares the same Image object, which lets the Equals checks in the MouseMove handlers
        ' match the regular image.
        imgCancelStatic.Image = imgCancelReg.Image

        imgOKStatic.Image = imgOKReg.Image

    End Sub

	''' <summary>
	''' Clicking the visible checked image toggles to unchecked; imgUnchecked_Click toggles back.
	''' </summary>
	Private Sub imgChecked_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgChecked.Click
		imgUnchecked.Visible = True
		imgUnchecked.BringToFront()
		imgChecked.Visible = False

	End Sub

	''' <summary>
	''' Image buttons reuse the command handlers, so the checkbox rule applies no matter how Agree
	''' is triggered.
	''' </summary>
	Private Sub imgOKReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgOKReg.Click
		cmdAgree_Click(cmdAgree, New System.EventArgs())


	End Sub

	Private Sub imgOKReg_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgOKReg.MouseDown
        imgOKReg.Image = imgOKPush.Image

	End Sub

	Private Sub imgOKReg_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgOKReg.MouseMove
        ' Switches to the hover image only from the regular state, so moving while the button is
        ' held keeps the pressed image.
        If (imgOKReg.Image.Equals(imgOKStatic.Image)) Then
            imgOKReg.Image = imgOKFly.Image
        End If

	End Sub

	Private Sub imgOKReg_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgOKReg.MouseUp
        ' After release the pointer is still over the button, so the hover image is shown rather
        ' than the regular one.
        imgOKReg.Image = imgOKFly.Image

	End Sub
	Private Sub imgCancelReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgCancelReg.Click
		cmdDecline_Click(cmdDecline, New System.EventArgs())


	End Sub

	Private Sub imgCancelReg_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgCancelReg.MouseDown
        imgCancelReg.Image = imgCancelPush.Image

	End Sub

	Private Sub imgCancelReg_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgCancelReg.MouseMove
        If (imgCancelReg.Image.Equals(imgCancelStatic.Image)) Then
            imgCancelReg.Image = imgCancelFly.Image
        End If

	End Sub

	Private Sub imgCancelReg_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgCancelReg.MouseUp
        imgCancelReg.Image = imgCancelFly.Image

	End Sub

	''' <summary>
	''' Moving over the background image restores both buttons to their regular look, ending any
	''' hover state.
	''' </summary>
	Private Sub imgMain_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgMain.MouseMove
        imgCancelReg.Image = imgCancelStatic.Image
        imgOKReg.Image = imgOKStatic.Image

	End Sub

	Private Sub cmdAgree_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAgree.Click
		' An unchecked box blocks acceptance; the form stays visible and the flag is unchanged.
		If imgUnchecked.Visible = True Then
			MsgBox("You cannot continue without checking the 'I accept' box.", MsgBoxStyle.Exclamation)
		Else
			mbUserAcceptedDisclaimer = True
			' Hiding rather than closing keeps the form object alive so the result can still be
			' read.
			Me.Visible = False
		End If


	End Sub

	''' <summary>
	''' Declining always clears the flag, even after an earlier successful Agree.
	''' </summary>
	Private Sub cmdDecline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDecline.Click
		mbUserAcceptedDisclaimer = False
		Me.Visible = False

	End Sub
	Private Sub imgUnchecked_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgUnchecked.Click
		imgChecked.Visible = True
		imgChecked.BringToFront()
		imgUnchecked.Visible = False

	End Sub

	Private Sub txtDisclaimer_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtDisclaimer.KeyDown
        ' Enter acts as Agree, still subject to the checkbox rule, and Escape acts as Decline;
        ' other keys are left to the text box.
        Dim KeyCode As Integer = eventArgs.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Enter
                cmdAgree_Click(cmdAgree, New System.EventArgs())
            Case System.Windows.Forms.Keys.Escape
                cmdDecline_Click(cmdDecline, New System.EventArgs())
            Case Else
        End Select
    End Sub
End Class
