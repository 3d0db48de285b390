' Defines style, alignment and 3D-font enums, each with alias members that share values with
' earlier members, and MITAREXToolButton, a flat button that paints itself. OnPaint draws the
' current bitmap centred, with the colour of its top-left pixel made transparent, plus an optional
' caption along the bottom and gray or white edge lines chosen by the hover and press flags. A
' GroupNumber above zero makes buttons that share a parent act as a radio set: mouse down clears
' MousePress on same-group siblings, raises Click and leaves the button pressed. Picture keeps a
' private copy for the enabled state, and Enabled swaps between that copy and PictureDisabled.
Imports System.ComponentModel

Public Enum ButtonStyleConstants
    FollowOS
    Win95
    Win3X
    ActiveBorders
    Borderless
    ' Another version's names (010 ReportDesigner): the normal style follows the system; the rounded one has no member above
    ' and takes a new value (only uniqueness matters).
    scNormalButtonStyle = FollowOS
    epmRoundedButton = 10001
End Enum

Public Enum ControlAlignments
    LeftBottom
    LeftMiddle
    LeftTop
    CenterBottom
    CenterMiddle
    CenterTop
    RightBottom
    RightMiddle
    RightTop
    ' Another version's names (010 ReportDesigner): centred, and top left.
    epmAlignCenter = CenterMiddle
    scTopLeftWithScale = LeftTop
End Enum

Public Enum Font3DConstants
    NoneFont3D
    RaisedLight
    RaisedHeavy
    InsetLight
    InsetHeavy
    DropShadow
    ' Another version's names (010 ReportDesigner).
    sc3DNone = NoneFont3D
    None = NoneFont3D
End Enum

Partial Public Class MITAREXToolButton
    Inherits System.Windows.Forms.Button
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' mbMouseHover drives the hover edges in OnPaint, and mbMousePress drives the pressed edges
    ''' and, for group buttons, also marks the selected member.
    ''' </summary>
    Dim mbMouseHover As Boolean = False
    Dim mbMousePress As Boolean = False
    Dim moPictureDisabled As Image
    Private mbValue As Boolean

    ''' <summary>
    ''' This is the bitmap OnPaint draws. It starts as a 1 x 1 bitmap so painting works before a
    ''' picture is set, and when it is Nothing OnPaint draws only the background.
    ''' </summary>
    Private moImageBitmap As New Bitmap(1, 1)


    ''' <summary>
    ''' Copy of the last non-empty Picture, put back into moImageBitmap when Enabled is set to True.
    ''' </summary>
    Private moEnabledImageBitmap As New Bitmap(1, 1)

    Private moTagVariant As Object = Nothing

    Private miGroupNumber As Integer = 0
    Private mbGroupAllowAllUp As Boolean = False
    Private menButtonTypes As ButtonTypes = ButtonTypes.CommandButton
    Private mbVisible As Boolean = True

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackColor = Color.Transparent
        Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' UserPaint with AllPaintingInWmPaint leaves all drawing, background included, to OnPaint,
        ' and OptimizedDoubleBuffer renders it off-screen so hover and press repaints don't
        ' flicker.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.BackColor = Color.Transparent
        Me.Text = ""
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        mbMouseHover = True
        Me.Invalidate()
        ' Calling Update after Invalidate repaints at once, before the MouseEnter handlers run.
        Me.Update()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        mbMouseHover = False
        Me.Invalidate()
        Me.Update()
        MyBase.OnMouseLeave(e)
    End Sub

    Public Property MousePress() As Boolean
        Get
            Return mbMousePress
        End Get
        Set(ByVal Value As Boolean)
            mbMousePress = Value
            Me.Invalidate()
            Me.Update()
            ' Setting True also raises Click with Nothing as the event args; setting False, as
            ' OnMouseDown does for siblings, only repaints.
            If Value Then
                OnClick(Nothing)
            End If

        End Set
    End Property

    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        Dim nonPushButton As Control
        Dim btn As MITAREXToolButton
        ' Siblings are looked up through Parent.Controls, so a group button must have a parent. A
        ' group button that is already pressed returns early, so neither Click nor the MouseDown
        ' event is raised.
        If Me.GroupNumber > 0 Then
            If mbMousePress Then
                Exit Sub
            End If
            ' This is a radio button.  Find all other radio buttons with the 
            ' same group number and this parent, and set their value to false

            For Each nonPushButton In Me.Parent.Controls
                If Not nonPushButton.Equals(Me) Then
                    If TypeOf nonPushButton Is MITAREXToolButton Then
                        btn = DirectCast(nonPushButton, Global.GalraNo.Epm.Components.UI.MITAREXToolButton)
                        If btn.GroupNumber = Me.GroupNumber Then
                            ' Clearing a sibling through MousePress repaints it without raising
                            ' its Click.
                            btn.MousePress = False
                        End If
                    End If
                End If
            Next

            ' Set value for this button
            OnClick(Nothing)
        End If
        ' Every button is marked pressed here. A group button stays pressed until a sibling is
        ' chosen or MousePress or Value clears it.
        mbMousePress = True

        Me.Invalidate()
        Me.Update()

        MyBase.OnMouseDown(mevent)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        ' Group buttons skip the release entirely, so they stay drawn pressed and the base
        ' mouse-up handling does not run; their Click comes from OnMouseDown instead.
        If Me.GroupNumber <= 0 Then
            mbMousePress = False
            Me.Invalidate()
            Me.Update()
            MyBase.OnMouseUp(mevent)
        End If


    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim bLargeIcon As Boolean = False

        Try
            ' The background is painted first; when there is no bitmap, nothing else is drawn.
            MyBase.OnPaintBackground(pe)

            If moImageBitmap Is Nothing Then
                Exit Sub
            End If

            ' The colour key below uses the same colour as its low and high bounds, so only pixels
            ' that exactly match the top-left pixel become transparent.
            Dim attr As New System.Drawing.Imaging.ImageAttributes

            ' Make all the pels of the same color as the upper left
            ' pel of the image transparent.
            attr.SetColorKey(moImageBitmap.GetPixel(0, 0), moImageBitmap.GetPixel(0, 0))

            ' Centring uses floating division, converted to Integer with round-half-to-even. A
            ' 48-wide button with a 32-pixel image gives 8; 25 wide with a 16-pixel image gives
            ' 4.5, stored as 4; 27 wide gives 5.5, stored as 6.
            Dim nLeft As Integer = (Me.Width - moImageBitmap.Width) / 2
            Dim nTop As Integer = (Me.Height - moImageBitmap.Height) / 2

            ' Picture size requires format without text.
            bLargeIcon = (moImageBitmap.Width > 20)


            Dim rect As Drawing.Rectangle
            ' Images wider than 20 pixels count as large. With a caption they are raised 5 pixels,
            ' and when hovered the button also gets white top and left edges.
            If bLargeIcon Then
                ' Picture 40x40, text below with border
                If Me.Text.Length > 0 Then nTop -= 5
                rect = New Rectangle(nLeft, nTop, moImageBitmap.Width, moImageBitmap.Height)
            Else
                ' Picture 16x16, text on right without border
                rect = New Rectangle(nLeft, nTop, _
                                    moImageBitmap.Width, _
                                    moImageBitmap.Height)
            End If

            pe.Graphics.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality

            ' Source and destination sizes match, so the bitmap is drawn unscaled; Picture returns
            ' the same bitmap that was checked above.
            pe.Graphics.DrawImage(Me.Picture, rect, 0, 0, moImageBitmap.Width, moImageBitmap.Height, GraphicsUnit.Pixel, attr)


            ' If text specified under image
            If Me.Text.Length > 0 Then

                ' Bottom of control, but move up a little to accomodate cramped, gray buttons
                Dim textTop As Integer = Me.Height - 15
                ' Display text centered below button
                Dim stringFormat As StringFormat = StringFormat.GenericTypographic
                stringFormat.Alignment = StringAlignment.Center
                ' The caption band is 12 pixels tall, starting 15 pixels above the bottom, and
                ' spans the full width; for a button 48 high it covers y 33 to 45.
                Dim textFrame As New RectangleF(0, textTop, Me.Width, 12)
                pe.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, textFrame, stringFormat)
            End If


            ' Pressed wins over hover, so a pressed button gets only the gray top and left lines.
            If mbMousePress Then
                ' Append two-sided gray frame on top and left
                pe.Graphics.DrawLine(Pens.Gray, 0, 0, 0, Me.Height)
                pe.Graphics.DrawLine(Pens.Gray, 0, 0, Me.Width, 0)
            Else
                If mbMouseHover Then
                    ' Append two-sided gray frame
                    pe.Graphics.DrawLine(Pens.Gray, Me.Width - 1, 0, Me.Width - 1, Me.Height - 1)
                    pe.Graphics.DrawLine(Pens.Gray, 0, Me.Height - 1, Me.Width - 1, Me.Height - 1)
                    ' Append two-sided, white highlights on sides where no image will appear
                    If bLargeIcon Then
                        pe.Graphics.DrawLine(Pens.White, 0, 0, 0, Me.Height - 1)
                        pe.Graphics.DrawLine(Pens.White, 0, 0, Me.Width - 1, 0)
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Index always reads 0 and ignores assignments.
    ''' </summary>
    Public Overloads Property Index() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Index As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Declared with Overloads, so it hides rather than overrides Control.Enabled; setting it
    ''' through a Control or Button reference changes the base state without swapping the image.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get

            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)

            MyBase.Enabled = Value

            If Value Then
                Me.moImageBitmap = Me.moEnabledImageBitmap
            Else
                ' With no PictureDisabled set, moImageBitmap becomes Nothing, and a disabled
                ' button paints only its background.
                Me.moImageBitmap = Me.moPictureDisabled
            End If

            Me.Refresh()
        End Set
    End Property

    <Browsable(False)> Public Property PictureDisabled() As Image
        Get
            Return moPictureDisabled
        End Get
        Set(ByVal Value As Image)
            moPictureDisabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike MousePress, setting Value marks the button pressed or released without repainting or
    ''' raising Click.
    ''' </summary>
    <Browsable(False)> Public Overloads Property Value() As Boolean
        Get
            Return mbValue
        End Get
        Set(ByVal Value As Boolean)

            mbValue = Value
            mbMousePress = Value
        End Set
    End Property

#Region "Picture"

    Public Property Image() As Image
        Get
            Return Me.Picture
        End Get
        Set(ByVal Value As Image)
            Me.Picture = Value
        End Set
    End Property


    Public Overloads Property Picture() As Image
        Get
            Return Me.moImageBitmap
        End Get
        Set(ByVal Value As Image)

            If Value Is Nothing Then
                moImageBitmap = Nothing
            Else
                ' New Bitmap(Value) copies the image into a new bitmap, and a clone of that copy
                ' becomes the enabled image. Setting Nothing clears only the drawn bitmap and
                ' leaves moEnabledImageBitmap as it was.
                moImageBitmap = New Bitmap(Value)
                moEnabledImageBitmap = DirectCast(moImageBitmap.Clone, Bitmap)
            End If

        End Set
    End Property

#End Region

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    <Browsable(False)> Public Overloads Property TagVariant() As Object
        Get
            Return moTagVariant
        End Get
        Set(ByVal value As Object)
            moTagVariant = value
        End Set
    End Property

    ''' <summary>
    ''' Maps ImageAlign to ControlAlignments and back; anything outside the nine cases reads as
    ''' CenterMiddle and sets MiddleCenter. OnPaint centres the bitmap itself, so this changes
    ''' ImageAlign but not where the picture is drawn.
    ''' </summary>
    <Browsable(False)> Public Overloads Property PictureAlignment() As ControlAlignments
        Get
            Select Case Me.ImageAlign
                Case System.Drawing.ContentAlignment.BottomCenter
                    Return ControlAlignments.CenterBottom
                Case System.Drawing.ContentAlignment.BottomLeft
                    Return ControlAlignments.LeftBottom
                Case System.Drawing.ContentAlignment.BottomRight
                    Return ControlAlignments.RightBottom
                Case System.Drawing.ContentAlignment.MiddleCenter
                    Return ControlAlignments.CenterMiddle
                Case System.Drawing.ContentAlignment.MiddleLeft
                    Return ControlAlignments.LeftMiddle
                Case System.Drawing.ContentAlignment.MiddleRight
                    Return ControlAlignments.RightMiddle
                Case System.Drawing.ContentAlignment.TopCenter
                    Return ControlAlignments.CenterTop
                Case System.Drawing.ContentAlignment.TopLeft
                    Return ControlAlignments.LeftTop
                Case System.Drawing.ContentAlignment.TopRight
                    Return ControlAlignments.RightTop
            End Select
            Return ControlAlignments.CenterMiddle
        End Get
        Set(ByVal value As ControlAlignments)

            Select Case value
                Case ControlAlignments.CenterBottom
                    Me.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
                Case ControlAlignments.CenterMiddle
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                Case ControlAlignments.CenterTop
                    Me.ImageAlign = System.Drawing.ContentAlignment.TopCenter
                Case ControlAlignments.LeftBottom
                    Me.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
                Case ControlAlignments.LeftMiddle
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                Case ControlAlignments.LeftTop
                    Me.ImageAlign = System.Drawing.ContentAlignment.TopLeft
                Case ControlAlignments.RightBottom
                    Me.ImageAlign = System.Drawing.ContentAlignment.BottomRight
                Case ControlAlignments.RightMiddle
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
                Case ControlAlignments.RightTop
                    Me.ImageAlign = System.Drawing.ContentAlignment.TopRight
                Case Else
                    Me.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Zero or less means an ordinary button; any positive number groups the button with siblings
    ''' of the same parent that share that number.
    ''' </summary>
    <Browsable(False)> Public Property GroupNumber() As Integer
        Get
            Return miGroupNumber
        End Get
        Set(ByVal value As Integer)
            miGroupNumber = value
        End Set
    End Property

    <Browsable(False)> Public Property GroupAllowAllUp() As Boolean
        Get
            Return mbGroupAllowAllUp
        End Get
        Set(ByVal value As Boolean)
            mbGroupAllowAllUp = value
        End Set
    End Property


    Enum ButtonTypes
        CommandButton
        PushButton
        ' Another version's names (010 ReportDesigner): the plain button.
        ButtonNormal = CommandButton
    End Enum

    Public Overloads Property ButtonType() As ButtonTypes
        Get
            Return menButtonTypes
        End Get
        Set(ByVal value As ButtonTypes)
            menButtonTypes = value
        End Set
    End Property

    ''' <summary>
    ''' Neither this property nor Font3D below stores anything: each getter returns the enum's zero
    ''' value, FollowOS or NoneFont3D, and assignments are ignored.
    ''' </summary>
    <Browsable(False)> Public Overloads Property ButtonStyle() As ButtonStyleConstants
        Get

        End Get
        Set(ByVal value As ButtonStyleConstants)

        End Set
    End Property

    <Browsable(False)> Public Overloads Property Font3D() As Font3DConstants
        Get

        End Get
        Set(ByVal value As Font3DConstants)

        End Set
    End Property


    ''' <summary>
    ''' Holds the last value set through this property, so it can differ from MyBase.Visible. The
    ''' base value also turns False when a parent is hidden, or when it is set through a Control
    ''' reference.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

End Class
