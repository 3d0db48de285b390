' MITAREXPanel plays a strip animation. AnimatedImage holds frames laid side by side.
' PictureFrames cuts that strip into equal-width bitmaps in malImages and sets the timer interval.
' PictureAnimationEnabled resets to the first frame and starts or stops the timer. Each tick
' advances miCurrImage and repaints, and OnPaint scales the current frame into the client area.
' Set AnimatedImage before PictureFrames, since slicing only happens in the PictureFrames setter.
' MITAREXImagePanel is a Panel with the same property names; it paints its background only when
' ShowBackground is true or a background image is set.
#Region "Panel With Picture Animation"
''' <summary>
''' Properties whose accessors are empty keep no value: their getters return the type's default,
''' such as 0, False or Nothing, and their setters discard what they are given.
''' </summary>
Public Class MITAREXPanel
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Backs the shadowing Visible; once it is set True, Visible reports True whatever the base
    ''' control reports.
    ''' </summary>
    Private mbVisible As Boolean = False
    Private miRotateAngle As Integer
    Private moTagVariant As Object
    Private miIndex As Integer
    Private mbPictureAnimationEnabled As Boolean = False
    ''' <summary>
    ''' Index into malImages of the frame OnPaint draws; it is reset to 0 when animation is switched
    ''' and wrapped to 0 by the tick handler.
    ''' </summary>
    Private miCurrImage As Integer = 0
    Private miPictureFrames As Integer = 1
    ''' <summary>
    ''' Frame bitmaps cut from mimgAnimated; PictureFrames disposes and rebuilds them, and mask
    ''' changes alter them in place.
    ''' </summary>
    Private malImages As ArrayList = New ArrayList
    Private mclrPictureMaskColor As System.Drawing.Color = Color.Empty
    Private mbPictureUseMask As Boolean = False
    ''' <summary>
    ''' The whole strip; only PictureFrames reads it, so replacing it leaves the current frames in
    ''' use until PictureFrames is set again.
    ''' </summary>
    Private mimgAnimated As Image = Nothing
    Private currentlyAnimating As Boolean = False

    ''' <summary>
    ''' Both initialisation brackets do nothing, so each property takes effect the moment it is set,
    ''' and designer order matters for AnimatedImage and PictureFrames.
    ''' </summary>
    Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The base OnPaint, which raises Paint, runs only when ShowBackground is true; the frame
        ' is drawn after it either way.
        If Me.mbShowBackground Then MyBase.OnPaint(e)

        ' Nothing is drawn while no frames exist, for example when PictureFrames was set before
        ' AnimatedImage.
        If PictureAnimationEnabled = True AndAlso Me.malImages.Count > 0 Then

            ' The overridden OnPaintBackground paints nothing while animation is enabled, so the
            ' base background is painted here, with a transparent BackColor, under the frame.
            Me.BackColor = System.Drawing.Color.Transparent
            MyBase.OnPaintBackground(e)

            Dim imgTemp As System.Drawing.Image = Me.malImages(Me.miCurrImage)
            Dim rcTarget As Rectangle = Me.ClientRectangle
            Dim dRatioW As Double = CDbl(Me.Width) / CDbl(imgTemp.Width)
            Dim dRatioH As Double = CDbl(Me.Height) / CDbl(imgTemp.Height)

            ' Half of any excess width or height becomes a crop offset; a frame no larger than the
            ' panel gets 0.
            Dim ix As Integer = IIf(imgTemp.Width > Me.Width, CInt((imgTemp.Width - Me.Width) / 2), 0)
            Dim iy As Integer = IIf(imgTemp.Height > Me.Height, CInt((imgTemp.Height - Me.Height) / 2), 0)

            ' The horizontal offset is reduced by half the vertical one and the vertical crop is
            ' dropped, so the full frame height is drawn. Example: a 120x40 frame in a 100x30
            ' panel gives ix 10 and iy 5; then ix = 10 - CInt(2.5) = 8, because CInt rounds halves
            ' to even.
            ix = ix - CInt(iy / 2)
            iy = 0

            ' With that example the source is 8,0,104,40, squeezed into the 100x30 client
            ' rectangle, so the aspect ratio is not kept.
            Dim rcSource As New Rectangle(ix, iy, imgTemp.Width - ix * 2, imgTemp.Height - iy * 2)

            ''icon images
            Dim x As Bitmap = imgTemp
            ' x is the same object as the stored frame, so MakeTransparent changes the frame in
            ' malImages on each paint, using the bitmap's default transparent colour rather than
            ' PictureMaskColor.
            x.MakeTransparent()

            e.Graphics.DrawImage(imgTemp, rcTarget, rcSource, GraphicsUnit.Pixel)
        End If
    End Sub

    Public Shadows Property Visible() As Boolean
        Get
            ' Reports True after Visible was last set True, even when the base control is hidden,
            ' such as by a hidden parent; the tick handler reads this, so frames keep advancing
            ' then.
            If mbVisible = True Then Return True
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
            mbVisible = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property RotateAngle() As Integer
        Get
            Return miRotateAngle
        End Get
        Set(ByVal Value As Integer)
            miRotateAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the panel itself to callers that ask for the underlying control.
    ''' </summary>
    Function GetOcx() As System.Windows.Forms.Control
        Return Me
    End Function

    <ComponentModel.Browsable(False)> _
    Public Property BevelInner() As BevelSettings
        Get
        End Get
        Set(ByVal Value As BevelSettings)
        End Set
    End Property

    ''' <summary>
    ''' Every alias of NoneBevel equals 0, so they compare equal to each other.
    ''' </summary>
    Public Enum BevelSettings
        NoneBevel = 0
        ' Another version's name (100 EligibilityReferral, 229 ReportsFilter).
        None = NoneBevel
        ' Another version's names (229 ReportsFilter).
        bvNone = NoneBevel
        bvsNone = NoneBevel
        ' Names the insurance screens (060 Insurance) use; no member above stands for them.
        Raised = 9801
        Flat = 9802
    End Enum

    ' The designer values the insurance screens (060 Insurance) give FloodType and
    ' PictureBackgroundStyle; both properties keep no value.
    Public Enum FloodSettings
        None = 0
    End Enum

    Public Enum PictureStyle
        Tiled = 9801
    End Enum

    Public Enum PictureBackgroundStyles
        pcBkgStyleNone = 0
    End Enum

    <ComponentModel.Browsable(False)> _
    Public Property TagVariant() As Object
        Get
            TagVariant = moTagVariant
        End Get
        Set(ByVal Value As Object)
            moTagVariant = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            ' Always returns a single space; the setter discards the value.
            Return " "
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ' Another version's names for PictureBackgroundStyle (229 ReportsFilter).
    Public Enum BackgroundStyle
        Tiled = 9901
    End Enum

    Public Property PictureBackgroundStyle() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return miIndex
        End Get
        Set(ByVal Value As Integer)
            miIndex = Value
        End Set
    End Property

    Public Property Alignment() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Overloads Property MousePointer() As Cursor
        Get
            Return Me.Cursor
        End Get
        Set(ByVal Value As Cursor)
            Me.Cursor = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property BevelOuter() As BevelSettings
        Get
        End Get
        Set(ByVal Value As BevelSettings)
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Overloads Property Picture() As Image
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Image)
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property FloodType() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property PictureAnimationEnabled() As Boolean
        Get
            Return mbPictureAnimationEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbPictureAnimationEnabled = Value

            ' Enabling disposes any Graphics from an earlier enable before calling CreateGraphics
            ' again, so only one is held at a time.
            If Value Then
                If mgraphics IsNot Nothing Then mgraphics.Dispose()
                mgraphics = Me.CreateGraphics
            End If

            ' Each change restarts at the first frame and starts or stops the timer to match.
            miCurrImage = 0
            tmrAnimate.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or set the number of pictures to animate
    ''' </summary>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(False)> _
    Public Property PictureFrames() As Integer
        Get
            Return miPictureFrames
        End Get
        Set(ByVal Value As Integer)
            Dim i As Integer = 0
            Dim iImgWidth As Integer = 0

            ' The count is stored even with no strip, but nothing is sliced then, and a later
            ' AnimatedImage does not slice it either.
            miPictureFrames = Value
            If mimgAnimated Is Nothing Then Exit Property

            ' Example: 4 frames give a 250 ms interval, so the strip plays once a second; 3 frames
            ' give 1000/3, converted to 333.
            tmrAnimate.Interval = 1000 / Me.PictureFrames
            ' Frame width is the strip width divided by the count, rounded. A 320-pixel strip in 4
            ' frames gives 80-pixel frames, and frame i copies source columns from i*80 at full
            ' height.
            iImgWidth = mimgAnimated.Width / Value

            ' Previous frames are disposed before the list is cleared, which releases their GDI
            ' resources.
            For Each oOld As Bitmap In malImages
                oOld.Dispose()
            Next
            malImages.Clear()
            'create list of images
            For i = 0 To Value - 1
                Dim obmp As Bitmap = New Bitmap(iImgWidth, mimgAnimated.Height)

                Using ograph As Graphics = Graphics.FromImage(obmp)
                    ograph.DrawImage(mimgAnimated, New Rectangle(0, 0, obmp.Width, obmp.Height), i * iImgWidth, 0, iImgWidth, mimgAnimated.Height, GraphicsUnit.Pixel)

                End Using

                ' The mask is applied while slicing only if PictureUseMask is already on, so mask
                ' settings made before PictureFrames take effect here.
                If Me.mbPictureUseMask Then
                    obmp.MakeTransparent(mclrPictureMaskColor)
                End If
                Me.malImages.Add(obmp)
            Next
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property PictureMaskColor() As Color
        Get
            Return mclrPictureMaskColor
        End Get
        Set(ByVal Value As Color)
            mclrPictureMaskColor = Value

            'refresh mask color for each individual image
            If Not mbPictureUseMask Then Exit Property

            ' A new colour is applied to the existing frames in place; colours made transparent
            ' earlier stay transparent.
            For Each obmp As Bitmap In Me.malImages
                obmp.MakeTransparent(Me.PictureMaskColor)
            Next
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property PictureUseMask() As Boolean
        Get
            Return mbPictureUseMask
        End Get
        Set(ByVal Value As Boolean)
            mbPictureUseMask = Value
            If Not Value Then Exit Property

            ' Turning the mask on changes nothing until a colour is set and frames exist. Turning
            ' it off leaves frames already made transparent as they are.
            If mclrPictureMaskColor = Color.Empty Then Exit Property
            If Me.malImages.Count <= 0 Then Exit Property

            For Each obmp As Bitmap In Me.malImages
                obmp.MakeTransparent(Me.PictureMaskColor)
                obmp = Nothing
            Next
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property AnimatedImage() As Image
        Get
            Return mimgAnimated
        End Get
        Set(ByVal Value As Image)
            mimgAnimated = Value

            ' Only the layout changes here; the frames are rebuilt only when PictureFrames is set.
            BackgroundImageLayout = ImageLayout.Center
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property RoundedCorners() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            ' The value is discarded, and the getter returns False.
            Return
        End Set
    End Property


    <ComponentModel.Browsable(False)> _
    Public Property BorderWidth() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Carries the panel as sender with the original event arguments.
    ''' </summary>
    Public Event ClickEvent As EventHandler
    Private Sub MITAREXPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ClickEvent(Me, e)
    End Sub

    Private mbShowBackground As Boolean = True
    Public Property ShowBackground() As Boolean
        Get
            Return mbShowBackground
        End Get
        Set(ByVal value As Boolean)
            Me.mbShowBackground = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent runs before the styles are set. UserPaint with AllPaintingInWmPaint
    ''' routes all painting through the overrides, and SupportsTransparentBackColor permits the
    ''' Transparent BackColor that OnPaint assigns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Private mgraphics As Graphics
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        ' While animation is on, background painting is left to OnPaint, so it happens once per
        ' frame with the transparent colour.
        If mbPictureAnimationEnabled Then
        Else
            If mbShowBackground = True Then
                MyBase.OnPaintBackground(pevent)
            End If
        End If

    End Sub

    Private Sub tmrAnimate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAnimate.Tick
        ' An error in any step is skipped and the remaining steps still run.
        On Error Resume Next

        ' Uses the shadowing Visible, so ticks are skipped only when Visible was last set False
        ' and the base control is hidden.
        If Not Me.Visible Then Exit Sub
        miCurrImage = miCurrImage + 1

        ' Example: with 4 frames the index runs 0, 1, 2, 3, then wraps to 0.
        If miCurrImage >= Me.malImages.Count Then miCurrImage = 0

        ' Refresh repaints at once rather than queueing a paint, so each tick shows its frame.
        Me.Refresh()
    End Sub
End Class
#End Region

''' <summary>
''' A Panel with MITAREXPanel's property names but no animation; properties with empty accessors
''' keep no value, and their getters return the type's default.
''' </summary>
Public Class MITAREXImagePanel
    Inherits System.Windows.Forms.Panel

    Implements System.ComponentModel.ISupportInitialize

    Function GetOcx() As System.Windows.Forms.Control
        Return Me
    End Function

    <ComponentModel.Browsable(False)> _
    Public Property BevelInner() As BevelSettings
        Get
        End Get
        Set(ByVal Value As BevelSettings)
        End Set
    End Property

    Public Enum BevelSettings
        NoneBevel = 0
    End Enum

    Private moTagVariant As Object
    <ComponentModel.Browsable(False)> _
    Public Property TagVariant() As Object
        Get
            TagVariant = moTagVariant
        End Get
        Set(ByVal Value As Object)
            moTagVariant = Value
        End Set
    End Property


    <ComponentModel.Browsable(False)> _
    Public Overloads Property MousePointer() As Cursor
        Get
            Return Me.Cursor
        End Get
        Set(ByVal Value As Cursor)
            Me.Cursor = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property BevelOuter() As BevelSettings
        Get
        End Get
        Set(ByVal Value As BevelSettings)
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Overloads Property Picture() As Image
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Image)
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property FloodType() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property PictureMaskColor() As Color
        Get
        End Get
        Set(ByVal Value As Color)

        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property PictureUseMask() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property RoundedCorners() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            Return
        End Set
    End Property


    <ComponentModel.Browsable(False)> _
    Public Property BorderWidth() As Integer
        Get
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Event ClickEvent As EventHandler
    ''' <summary>
    ''' Handles Me.Click, so each click on the panel is raised again as ClickEvent, with the panel
    ''' as sender.
    ''' </summary>
    Private Sub MITAREXPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        RaiseEvent ClickEvent(Me, e)
    End Sub

    Private mbShowBackground As Boolean = True
    Public Property ShowBackground() As Boolean
        Get
            Return mbShowBackground
        End Get
        Set(ByVal value As Boolean)
            Me.mbShowBackground = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike MITAREXPanel, this also sets OptimizedDoubleBuffer, so painting goes to an off-screen
    ''' buffer before reaching the screen.
    ''' </summary>
    Public Sub New()
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Errors while painting are skipped, and the remaining steps still run.
        On Error Resume Next

        ' Calling the base directly bypasses the ShowBackground check in the override, so a
        ' background image is drawn even when ShowBackground is false. With ShowBackground true,
        ' the background is painted twice.
        If Me.BackgroundImage IsNot Nothing Then
            MyBase.OnPaintBackground(e)
        End If

        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        If mbShowBackground = True Then MyBase.OnPaintBackground(pevent)
    End Sub

    Private mbVisible As Boolean = True

    Public Shadows Property Visible() As Boolean
        Get
            ' Returns only the last value set, starting as True, not whether the panel is actually
            ' shown; unlike MITAREXPanel it never falls back to the base Visible.
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            Me.mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

End Class
