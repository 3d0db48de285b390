''' <summary>
''' A PictureBox that works as an image button: it shows a regular background image, switches to a
''' hover image while the pointer is over it, and paints optional centred text and a centred
''' foreground image on top. The Image and BackgroundImage setters both go through ImageReg, which
''' keeps the regular image, hands it to the base BackgroundImage and, while AutoSize is True,
''' resizes the control to the bitmap. OnMouseEnter puts the hover image in place and OnMouseLeave
''' puts the stored regular image back. OnPaint lets the base draw the background first, then draws
''' text and then the foreground image, so both end up above it.
''' </summary>
Public Class ImageHoverButton
	Inherits PictureBox

	Private mimgReg As Image = Nothing
	Private mimgHover As Image = Nothing
	Private mimgForeground As Image = Nothing

	Private mtext As String
	Private mfnt As Font = New Font("Arial", CType(13, Single), FontStyle.Regular)
	Private mclrFore As Color = Color.Black
	Private mformat As StringFormat = StringFormat.GenericDefault
	''' <summary>
	''' The offsets become the top-left of the text rectangle, which keeps the client size. On a
	''' 100x30 control, (-1, 2) gives a rectangle at (-1, 2, 100, 30), so the centred text sits 1 px
	''' left of and 2 px below the true centre.
	''' </summary>
	Private miOffsetX As Integer = -1
	Private miOffsetY As Integer = 2

	Public Sub New()
		mformat.Alignment = StringAlignment.Center
		mformat.LineAlignment = StringAlignment.Center

		' None draws the background at its own size from the top-left corner, which matches the
		' control exactly when AutoSize has sized it to the bitmap.
		Me.BackgroundImageLayout = ImageLayout.None

		Me.SetStyle(ControlStyles.UserPaint, True)
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
	End Sub

	Public Overloads Property Font() As Font
		Get
			Return mfnt
		End Get
		Set(ByVal value As Font)
			mfnt = value
			Me.Invalidate()
		End Set
	End Property
	Public Overloads Property ForeColor() As Color
		Get
			Return mclrFore
		End Get
		Set(ByVal value As Color)
			' No Invalidate here, so a new colour shows only on the next repaint.
			mclrFore = value
		End Set
	End Property
	Public Property OffsetX() As Integer
		Get
			Return miOffsetX
		End Get
		Set(ByVal value As Integer)
			miOffsetX = value
		End Set
	End Property
	Public Property OffsetY() As Integer
		Get
			Return miOffsetY
		End Get
		Set(ByVal value As Integer)
			miOffsetY = value
		End Set
	End Property
	Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(pe)

		'Draw String
		If String.IsNullOrEmpty(mtext) = False Then
			Dim rectText As Rectangle = Me.ClientRectangle
			rectText.Location = New Point(miOffsetX, miOffsetY)

			Using brText As New SolidBrush(mclrFore)
				pe.Graphics.DrawString(mtext, mfnt, brText, rectText, mformat)
			End Using

		End If
		If Me.ImageForeground IsNot Nothing Then
			Dim ileft As Integer = (Me.Width - Me.ImageForeground.Width) / 2
			Dim itop As Integer = (Me.Height - Me.ImageForeground.Height) / 2

			' The foreground image is centred and then moved 2 px left and 1 px down. For a 40x40
			' control and a 16x16 image, (40-16)/2 = 12 gives a draw point of (10, 13).
			Dim rect As Size = CType(Me.ImageForeground, Bitmap).Size
			'Shift
			pe.Graphics.DrawImage(Me.ImageForeground, CInt((Me.Width - rect.Width) / 2 - 2), CInt((Me.Height - rect.Height) / 2 + 1), rect.Width, rect.Height)
		End If
	End Sub


	Public Overloads Property Image() As Image
		Get
			' While the pointer is over the control, this returns the hover image rather than the
			' regular one.
			Return MyBase.BackgroundImage
		End Get
		Set(ByVal value As Image)
			Me.ImageReg = value
		End Set
	End Property
	Public Overloads Property BackgroundImage() As Image
		Get
			Return MyBase.BackgroundImage
		End Get
		Set(ByVal value As Image)
			Me.ImageReg = value
		End Set
	End Property

	Private mbAutoSize As Boolean = True
	''' <summary>
	''' Only this field changes; ImageReg reads it to decide whether to resize. The default is True.
	''' </summary>
	Public Overrides Property AutoSize() As Boolean
		Get
			Return mbAutoSize
		End Get
		Set(ByVal value As Boolean)
			mbAutoSize = value
		End Set
	End Property

	Public Property ImageReg() As Image
		Get
			Return mimgReg
		End Get
		Set(ByVal value As Image)
			mimgReg = value
			' Assigning Nothing clears the stored image but leaves the base background as it was,
			' until OnMouseLeave copies the field back.
			If value IsNot Nothing Then
				MyBase.BackgroundImage = value

				If Me.AutoSize Then
					Me.Size = CType(Me.BackgroundImage, Bitmap).Size
				End If
			End If
		End Set
	End Property

	Public Property ImageHover() As Image
		Get
			Return mimgHover
		End Get
		Set(ByVal value As Image)
			mimgHover = value
		End Set
	End Property

	Public Property ImageForeground() As Image
		Get
			Return mimgForeground
		End Get
		Set(ByVal value As Image)
			mimgForeground = value
			Me.Invalidate()

		End Set
	End Property

	Public Property Text() As String
		Get
			Return mtext
		End Get
		Set(ByVal value As String)
			mtext = value
			Me.Invalidate()
		End Set
	End Property
	Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
		MyBase.OnMouseEnter(e)

		If mimgHover IsNot Nothing Then
			MyBase.BackgroundImage = mimgHover
		End If

	End Sub
	Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
		MyBase.OnMouseLeave(e)
		' The stored regular image is restored even when it is Nothing, and in that case the
		' background is cleared.
		MyBase.BackgroundImage = mimgReg
	End Sub
End Class
