' A Button that imitates a spread-style button API, keeping its own text, image copy, flat style
' and combo flag apart from the base properties and painting itself. The Image setter stores a
' private Bitmap copy and sets mbImageIsBigger when the image is larger than the button. OnPaint
' uses that flag, ImageAlign and the private text to choose among three paths: a centred image, a
' left image with a colour key followed by text, or handing text and image to the base and
' painting again. Mouse down/up and enter/leave set flags that OnPaint reads to draw a sunken or
' raised border. The alignment properties convert between the enum constants and ContentAlignment
' with TextImageRelation.
Imports System.ComponentModel
Public Class MITAREXFpBtn
	Inherits System.Windows.Forms.Button
	Implements System.ComponentModel.ISupportInitialize
	Public Enum AlignTextHConstants
		fpAlignTextHLeft = 0
		fpAlignTextHCenter = 1
		fpAlignTextHRight = 2
	End Enum
	''' <summary>
	''' Raised after the base OnClick, so handlers of the ordinary Click event run first.
	''' </summary>
	Public Event ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

	Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
		MyBase.OnClick(e)
		RaiseEvent ClickEvent(Me, e)
	End Sub

	'オーナードロー時画像の描画に使用する、オーナードローにされたControlに設定された
	'画像を保持するためのBitmapクラス
	Private moImageBitmap As New Bitmap(1, 1)
	'オーナードロー時、代替テキストを設定する場合、そのテキストが自動的に短縮されないように
	'高さと幅に応じて、画像を小さくする必要があります。
	'そのために必要な、画像サイズの再計算が行われ、はみ出す場合、画像サイズをオーナードローに
	'された幅高さに応じて小さくするタイミングを指定するフラグです。
	'オーナードローの場合だけ有効です。
	Private mbImageIsBigger As Boolean = False

	' The shortcut key enable attributes.
	Private mbShortcutkeyEnable As Boolean = False
	''' <summary>
	''' When True, the MiddleLeft paint path copies the private text into the base Text on every
	''' paint.
	''' </summary>
	Public Property ShortcutKeyEnable() As Boolean
		Get
			Return mbShortcutkeyEnable
		End Get
		Set(ByVal Value As Boolean)
			mbShortcutkeyEnable = Value
		End Set
	End Property

	''' <summary>
	''' A copy of the assigned image is stored, so the getter returns that copy and not the object
	''' passed in. Until the first assignment, and again after Nothing is assigned, the image is a
	''' 1x1 bitmap.
	''' </summary>
	Public Overloads Property Image() As System.Drawing.Image
		Get
			Return moImageBitmap
		End Get
		Set(ByVal Value As System.Drawing.Image)
			' The old bitmap is kept so it can be disposed only after the base no longer points at
			' it. The base Image is switched only if it still held the old copy, so an image set
			' through Picture is left in place.
			Dim oldBitmap As Bitmap = moImageBitmap
			If Value Is Nothing Then
				moImageBitmap = New Bitmap(1, 1)
				mbImageIsBigger = False
			Else
				' The size is checked against the button as it is at assignment time. For a 50x20
				' button, a 32x16 image gives False and a 32x24 image gives True. Resizing the
				' button later does not recompute the flag.
				If Value.Width > Me.Width OrElse Value.Height > Me.Height Then
					mbImageIsBigger = True
				Else
					mbImageIsBigger = False
				End If
				' Copying into a new Bitmap means the caller's image can be disposed without
				' affecting the button.
				moImageBitmap = New Bitmap(Value)
			End If
			If MyBase.Image Is oldBitmap Then
				MyBase.Image = moImageBitmap
			End If
			If oldBitmap IsNot Nothing Then
				oldBitmap.Dispose()
			End If
		End Set
	End Property

	'ボタンに表示するテキスト
	' The Text property is a substitute of Windows Form Button's Text property.
	Private msText As String = String.Empty
	''' <summary>
	''' This hides the base Text. The value reaches the base only when an OnPaint path copies it
	''' there.
	''' </summary>
	Public Property Text() As String
		Get
			Return msText
		End Get
		Set(ByVal Value As String)
			msText = Value
		End Set
	End Property

	'ボタンの表示スタイル
	Private meFlatStyle As System.Windows.Forms.FlatStyle = System.Windows.Forms.FlatStyle.System
	''' <summary>
	''' This hides the base FlatStyle. OnPaint reads this value, defaults to System, and the base
	''' keeps its own setting.
	''' </summary>
	Public Property FlatStyle() As FlatStyle
		Get
			Return meFlatStyle
		End Get
		Set(ByVal Value As FlatStyle)
			meFlatStyle = Value
		End Set
	End Property

	'コンボボタンの描画用
	Private mbComboButton As Boolean = False
	''' <summary>
	''' When True, OnPaint skips its own background fill and border.
	''' </summary>
	Public Property IsComboButton() As Boolean
		Get
			Return mbComboButton
		End Get
		Set(ByVal Value As Boolean)
			mbComboButton = Value
		End Set
	End Property

	Private mbMouseOver As Boolean = False
	''' <summary>
	''' Both pens are created once and used for every border paint.
	''' </summary>
	Private mpenDarkGray As New Pen(SystemColors.ControlDark)
	Private mpenDark As New Pen(SystemColors.ControlDarkDark)

	Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
		Dim tmpStyle As Boolean = False     'コンボボタン用の描画ができない場合はTrueにする
		Try
			MyBase.OnPaint(pe)
			' Inside this block FlatStyle cannot be Standard, so the inner test always draws the
			' border for System. Flat and Popup get a border only while mbMouseOver is True.
			If IsComboButton = False And FlatStyle <> System.Windows.Forms.FlatStyle.Standard Then
				'デフォルト色で描画
				Dim rect As Rectangle
				rect = New Rectangle(0, 0, Me.Width, Me.Height)
				Using br As New SolidBrush(MyBase.BackColor)
					pe.Graphics.FillRectangle(br, rect)
				End Using

				If (Me.FlatStyle = System.Windows.Forms.FlatStyle.Standard OrElse Me.FlatStyle = System.Windows.Forms.FlatStyle.System) = True _
				 OrElse mbMouseOver = True Then

					' When pressed, dark lines on the top and left and white lines on the bottom
					' and right give a sunken look. The other branch reverses them for a raised
					' look.
					If mbMouseDown = True Then
						pe.Graphics.DrawLine(mpenDark, 0, 0, 0, Me.Height - 1)
						pe.Graphics.DrawLine(mpenDark, 0, 0, Me.Width - 1, 0)
						pe.Graphics.DrawLine(mpenDarkGray, 1, 1, 1, Me.Height - 2)
						pe.Graphics.DrawLine(mpenDarkGray, 1, 1, Me.Width - 2, 1)
						pe.Graphics.DrawLine(Pens.White, Me.Width - 1, 0, Me.Width - 1, Me.Height)
						pe.Graphics.DrawLine(Pens.White, 0, Me.Height - 1, Me.Width, Me.Height - 1)
					Else
						pe.Graphics.DrawLine(Pens.White, 0, 0, 0, Me.Height)
						pe.Graphics.DrawLine(Pens.White, 0, 0, Me.Width, 0)
						pe.Graphics.DrawLine(mpenDark, Me.Width - 1, 0, Me.Width - 1, Me.Height)
						pe.Graphics.DrawLine(mpenDark, 1, Me.Height - 1, Me.Width - 2, Me.Height - 1)
						pe.Graphics.DrawLine(mpenDarkGray, Me.Width - 2, 1, Me.Width - 2, Me.Height - 2)
						pe.Graphics.DrawLine(mpenDarkGray, 2, Me.Height - 2, Me.Width - 3, Me.Height - 2)
					End If
				End If
			End If


			' The image is drawn at its own size, centred, and may run past the edges. For a 40x20
			' button and a 48x24 image, the draw point is (-4, -2).
			If Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter AndAlso mbImageIsBigger Then
				' テキストの自動省略(....)を避けるため画像を小さく描画する必要がある場合

				'省略すべき高さや幅に対してテキストがすでに省略表示される状態になっていれば、
				'ImageIsBiggerを真にする必要がある。
				Dim bmp As Bitmap = moImageBitmap
				' "/" gives a Double, and the conversion to Integer rounds half to even. For
				' example, (41-16)/2 = 12.5 becomes 12.
				Dim left As Integer = (Me.Width - bmp.Width) / 2
				Dim top As Integer = (Me.Height - bmp.Height) / 2
				Dim rect As New Rectangle(left, top, moImageBitmap.Width, moImageBitmap.Height)

				pe.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
				pe.Graphics.DrawImage(bmp, rect)

			ElseIf Me.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft Then
				If ShortcutKeyEnable Then
					' Renew the Text.
					MyBase.Text = Me.Text
				End If

				Const lBorderWidth As Integer = 2

				Using img As New System.Drawing.Imaging.ImageAttributes()

				Dim bmp As Bitmap = moImageBitmap
				Dim sf As StringFormat = StringFormat.GenericTypographic
				' Using the top-left pixel as both ends of the key range makes only pixels of
				' exactly that colour transparent.
				img.SetColorKey(bmp.GetPixel(0, 0), bmp.GetPixel(0, 0))

				' The image normally starts 2 px in from the left edge.
				Dim xbmp As Integer = lBorderWidth
				'CommandButtonコントロールは左寄せのみでデフォルトだが、
				'FarPoint Spreadソフトウェアの動作とあわせ、DocumentTextをもとに表示割合を計算する
				If msText.Length > 0 Then
					' 代替テキストが設定されている場合

					' 必要な幅
					Dim strText As String = msText.Replace("&", "")

					' The width is measured on the text with every "&" removed, so mnemonic
					' markers add no width. The layout width is capped at the button width.
					Dim i需要幅 As Integer = pe.Graphics.MeasureString(strText, MyBase.Font, _
											MyBase.Width, sf).ToSize().Width
					Dim i需要幅2 As Integer = i需要幅 + bmp.Width

					' If text plus image is too wide, xbmp goes negative and moves the image left.
					' For width 80, text 70 and image 16, the need is 86, so xbmp = -6 and the
					' image is drawn at x = -5.
					If MyBase.Width < i需要幅2 Then
						'幅が足りない場合
						xbmp = MyBase.Width - i需要幅2
					End If
				End If

				' The image is centred vertically and then raised by 2 px.
				Dim y As Integer = (Me.Height - moImageBitmap.Height) / 2 - 2
				Dim rect As New Rectangle(xbmp + 1, y, moImageBitmap.Width, moImageBitmap.Height)

				' 画像の描画
				pe.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
				pe.Graphics.DrawImage(bmp, rect, 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, img)

				If msText.Length > 0 Then
					' 代替テキストが設定されている場合
					Dim iTextY As Integer = (Me.Height - MyBase.Font.Height) / 2
					sf.Alignment = StringAlignment.Near
					' Show draws the character after "&" underlined instead of drawing the
					' ampersand.
					sf.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show

					'Image領域を計算して、左隣からテキストを描画する。
					Dim left As Integer = xbmp * 2 + bmp.Width
					Dim rectText As New RectangleF(left, iTextY, MyBase.Width - left, MyBase.Font.Height)

					' The text is always drawn in black, whatever ForeColor is.
					pe.Graphics.DrawString(msText, MyBase.Font, Brushes.Black, rectText, sf)
				End If
				End Using
			Else
				'デフォルトのImage描画処理に任せる
				MyBase.Text = msText
				' The private text and image go into the base, and the base paints a second time
				' over what the first call drew. This replaces any image set through Picture.
				MyBase.Image = moImageBitmap
				MyBase.OnPaint(pe)
			End If
		Catch ex As Exception
		Finally

		End Try
	End Sub

	''' <summary>
	''' Uses the ToolTip1 instance created in the constructor, keyed to this button.
	''' </summary>
	Public Property ToolTipText() As String
		Get
			Return Me.ToolTip1.GetToolTip(Me)
		End Get
		Set(ByVal Value As String)
			Me.ToolTip1.SetToolTip(Me, Value)
		End Set
	End Property


	Private mbMouseDown As Boolean = False

	Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
		' The flag is set before the base handler runs, so a repaint started from there already
		' draws the sunken border.
		mbMouseDown = True
		MyBase.OnMouseDown(mevent)
	End Sub

	Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
		mbMouseDown = False
		MyBase.OnMouseUp(mevent)
	End Sub

	Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

	End Sub

	Public Enum AlignPictureHConstants
		fpAlignPictureHLeft = 0
		fpAlignPictureHCenter = 1
		fpAlignPictureHRight = 2
		fpAlignPictureHLeftOfText = 3
		fpAlignPictureHRightOfText = 4
		' Another version's name (166 SystemSetup): no alignment set, the default.
		ecNone = fpAlignPictureHLeft
	End Enum
	' The Redraw is a substitute of Microsoft Spread's Redraw property.
	Private mbRedraw As Boolean = False
	<Browsable(False), _
	   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property Redraw() As Boolean
		Get
			Return mbRedraw
		End Get
		Set(ByVal Value As Boolean)
			mbRedraw = Value
		End Set
	End Property

	Private miDrawFocusRect As Integer = 0
	<Browsable(False), _
		  DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property DrawFocusRect() As Integer
		Get
			Return miDrawFocusRect
		End Get
		Set(ByVal Value As Integer)
			miDrawFocusRect = Value
		End Set
	End Property

	<Browsable(False), _
	   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
	   DefaultValue(0), _
	   Description("Sets or returns the horizontal alignment of the text in the button.")> _
	Public Property AlignTextH() As AlignTextHConstants
		Get
			' Only the column of TextAlign matters here: BottomRight reads as Right. The setter
			' always uses the middle row, so Right becomes MiddleRight.
			Select Case MyBase.TextAlign
				Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
					Return AlignTextHConstants.fpAlignTextHCenter
				Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
					Return AlignTextHConstants.fpAlignTextHRight
				Case Else
					Return AlignTextHConstants.fpAlignTextHLeft
			End Select
		End Get
		Set(ByVal Value As AlignTextHConstants)
			Select Case Value
				Case MITAREXFpBtn.AlignTextHConstants.fpAlignTextHCenter
					MyBase.TextAlign = ContentAlignment.MiddleCenter
				Case MITAREXFpBtn.AlignTextHConstants.fpAlignTextHRight
					MyBase.TextAlign = ContentAlignment.MiddleRight
				Case Else
					MyBase.TextAlign = ContentAlignment.MiddleLeft
			End Select
		End Set
	End Property

	<Browsable(False), _
	   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
	   DefaultValue(0), _
	   Description("Sets or returns the horizontal alignment of the picture in the button.")> _
	Public Property AlignPictureH() As AlignPictureHConstants
		Get
			' A left or right column with Overlay, ImageAboveText or TextAboveImage reads as plain
			' Left or Right. Any other relation, such as ImageBeforeText from the LeftOfText
			' setter, reads as LeftOfText or RightOfText. This makes each setter value round-trip.
			Select Case Me.ImageAlign
				Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
					Select Case Me.TextImageRelation
						Case TextImageRelation.Overlay, TextImageRelation.ImageAboveText, TextImageRelation.TextAboveImage
							Return AlignPictureHConstants.fpAlignPictureHLeft
						Case Else
							Return AlignPictureHConstants.fpAlignPictureHLeftOfText
					End Select
				Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
					Select Case Me.TextImageRelation
						Case TextImageRelation.Overlay, TextImageRelation.ImageAboveText, TextImageRelation.TextAboveImage
							Return AlignPictureHConstants.fpAlignPictureHRight
						Case Else
							Return AlignPictureHConstants.fpAlignPictureHRightOfText
					End Select
				Case Else
					Return AlignPictureHConstants.fpAlignPictureHCenter
			End Select
		End Get
		Set(ByVal Value As AlignPictureHConstants)
			Select Case Value
				Case MITAREXFpBtn.AlignPictureHConstants.fpAlignPictureHLeft
					Me.ImageAlign = ContentAlignment.MiddleLeft
					Me.TextImageRelation = TextImageRelation.Overlay
				Case MITAREXFpBtn.AlignPictureHConstants.fpAlignPictureHRight
					Me.ImageAlign = ContentAlignment.MiddleRight
					Me.TextImageRelation = TextImageRelation.Overlay
				Case MITAREXFpBtn.AlignPictureHConstants.fpAlignPictureHLeftOfText
					Me.ImageAlign = ContentAlignment.MiddleLeft
					Me.TextImageRelation = TextImageRelation.ImageBeforeText
				Case MITAREXFpBtn.AlignPictureHConstants.fpAlignPictureHRightOfText
					Me.ImageAlign = ContentAlignment.MiddleRight
					Me.TextImageRelation = TextImageRelation.TextBeforeImage
				' Covers Center and any value not listed, including out-of-range numbers. ecNone
				' shares the value of fpAlignPictureHLeft, so it is handled by that case.
				Case Else
					Me.ImageAlign = ContentAlignment.MiddleCenter
					Me.TextImageRelation = TextImageRelation.Overlay
			End Select
		End Set
	End Property


	'ボタンの枠の太さ（ピクセル）
	Public Property BorderWidth() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property


	Public Property Value() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property

	Public Property CellCount() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property


	Public Property CellIndex() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property

	Public Property CellLeft() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property


	Public Property CellTop() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property


	Public Property CellWidth() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property


	Public Property CellHeight() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property

	<Browsable(False), _
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Shadows Property Picture() As System.Drawing.Image
		Get
			' Reads and writes the base Image directly, so moImageBitmap and mbImageIsBigger do
			' not change.
			Return MyBase.Image
		End Get
		Set(ByVal Value As System.Drawing.Image)
			MyBase.Image = Value
		End Set
	End Property


	<Browsable(False), _
		  DefaultValue(False), _
		  Description("Toggles whether the font of the button text is bold.")> _
	Public Shadows Property [FontBold]() As Boolean
		Get
			Return Font.Bold
		End Get
		Set(ByVal Value As Boolean)
			If Value = True Then
				If Not Font.Bold Then
					' Or adds Bold and keeps the other style flags.
					Font = New Font(Font, Font.Style Or FontStyle.Bold)
				End If
			Else
				If Font.Bold Then
					' Xor clears Bold here only because the check above confirmed it is set.
					Font = New Font(Font, Font.Style Xor FontStyle.Bold)
				End If
			End If
		End Set
	End Property

	<Browsable(False), _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property ButtonDownEffect() As Integer
		Get
		End Get
		Set(ByVal Value As Integer)
		End Set
	End Property


	<Browsable(False), _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property BorderShowDefault() As Boolean
		Get
		End Get
		Set(ByVal Value As Boolean)
		End Set
	End Property


	<Browsable(False), _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property ThreeDHighlightColor() As System.Drawing.Color
		Get
		End Get
		Set(ByVal Value As System.Drawing.Color)
		End Set
	End Property


	<Browsable(False), _
	 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property PictureDown() As System.Drawing.Image
		Get
			Return Nothing
		End Get
		Set(ByVal Value As System.Drawing.Image)
		End Set
	End Property

	''' <summary>
	''' Returning False stops the base from drawing focus cues.
	''' </summary>
	Protected Overloads Overrides ReadOnly Property ShowFocusCues() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

	End Sub

	Public Sub New()
		MyBase.New()
		ToolTip1 = New System.Windows.Forms.ToolTip()
		' UserPaint sends all drawing through OnPaint. Double buffering with AllPaintingInWmPaint
		' draws off-screen first to reduce flicker.
		Me.SetStyle(ControlStyles.UserPaint, True)
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
		Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
		Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
	End Sub
	''' <summary>
	''' The base is not called, so the GotFocus event is not raised to subscribers.
	''' </summary>
	Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)

	End Sub

	Private Sub MITAREXFpBtn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
		' Read by OnPaint to decide whether Flat and Popup styles get a border.
		mbMouseOver = True
	End Sub

	Private Sub MITAREXFpBtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
		mbMouseOver = False
	End Sub

End Class
