' Renders a print preview by calling the document's PrintPage handler itself, into a bitmap sized
' from the page bounds and the zoom mode. It then draws that bitmap centered on a gray background
' and grows its parent to fit. InvalidatePreview drops the cached page bitmap, and OnPaint
' rebuilds it whenever the page is missing or the zoom flag has been set by ZoomPercentage,
' PageZoom or a resize. The first paint after construction or Clear draws gray only and starts a
' 100 ms timer whose tick invalidates again until the containing form has focus. The Printing flag
' makes paints reuse the last page bitmap, and the Processing flag blocks nested paints.
Option Strict On

Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' Replaces the PrintPreviewControl with custom code to display a fairly exactly
''' sized print preview image. Grows its parent to fit the page image, so you can
''' see a bit of the page edge, like the Word print preview.
''' </summary>
''' <remarks>
''' </remarks>
Public Class NGPrintPreviewControl
    Inherits System.Windows.Forms.PrintPreviewControl

    ''' <summary>
    ''' Converts hundredths of an inch, the unit of page bounds, to pixels at 96 per inch; for
    ''' example, an 850-wide page becomes 816 pixels.
    ''' </summary>
    Private HUNDREDTH_TO_PIXEL As Single = 0.96F '96 / 100

    'Types of Window styles: WS_HSCROLL Horizontal scroll bar, WS_VSCROLL Vertical scroll bar

    Public Const WS_VSCROLL As Integer = &H200000   'Remove Vertical scroll Bar
    Public Const WS_HSCROLL As Integer = &H100000   'remove Horizontal Scroll Bar

    'Styles option
    Public Const GWL_EXSTYLE As Int32 = (-20)
    Public Const GWL_STYLE As Int32 = (-16)

    ' Set and get Window Long
    <DllImport("user32", EntryPoint:="GetWindowLongA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function GetWindowLong(ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("user32", EntryPoint:="SetWindowLongA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function SetWindowLong(ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    End Function

    Friend WithEvents tmrFirstPaint As System.Windows.Forms.Timer

    '------------------------------------------------------
    'General-purpose property members:
    Private mbmCurrPage As Bitmap = Nothing     'Original resolution, unzoomed
    Private mbmCurrDisp As Bitmap = Nothing     'Zoomed-out if necessary
    Private mszLast As System.Drawing.Size = Me.Size
    ''' <summary>
    ''' Scale from page bounds in hundredths of an inch to display size; the fit modes in OnPaint
    ''' overwrite it, while the custom and zoom modes read it.
    ''' </summary>
    Private mdZoomPercentage As Double = 1.0
    ''' <summary>
    ''' Set by ZoomPercentage, PageZoom and fit-mode resizes; it tells OnPaint to re-render the page
    ''' bitmap and is cleared after each layout pass.
    ''' </summary>
    Private mbZoomChanged As Boolean
    Private mcPageZoom As PageZoomConsts = PageZoomConsts.peWholePage
    ''' <summary>
    ''' Page bounds and margins in hundredths of an inch, read on the first invalidate and re-read
    ''' in OnPaint while either bound dimension is zero.
    ''' </summary>
    Private mDefaultPageBounds As Rectangle
    Private mDefaultPageMargins As Margins
    ''' <summary>
    ''' Set in the constructor when running inside the designer process; OnPaint then draws nothing.
    ''' </summary>
    Private mbInDesigner As Boolean = False
    Private mbPrinting As Boolean = False
    ''' <summary>
    ''' Previous page bitmap kept by InvalidatePreview; while printing, OnPaint shows it instead of
    ''' a blank page, and every disposal step skips a bitmap that is this one.
    ''' </summary>
    Private mbmLastPage As Bitmap = Nothing
    ''' <summary>
    ''' True until a paint has shown only gray; Clear sets it again.
    ''' </summary>
    Private mbFirstPaint As Boolean = True
    Private mrectLastPaint As Rectangle
    Private mbProcessing As Boolean = False
    ''' <summary>
    ''' Last bitmap that drew without error; a DrawImage failure retries at a lower zoom only once
    ''' this is set.
    ''' </summary>
    Private mbmLastGoodImage As Drawing.Image

    Public Sub Clear()
        'Refreshes any images to Blank;
        '  Prevents Flash in the PrintPreviewControl
        '  when refreshed due to a background process
        '  before printing is complete.
        mbmCurrPage = Nothing
        ' With the flag set, the next OnPaint shows only gray, and the timer's tick then calls
        ' InvalidatePreview to rebuild the page.
        mbFirstPaint = True
        tmrFirstPaint.Enabled = True
    End Sub

    ''' <summary>
    ''' When True, InvalidatePreview keeps the current page bitmap and OnPaint falls back to the
    ''' last page instead of rendering a blank one.
    ''' </summary>
    Public Property Printing() As Boolean
        Get
            Return mbPrinting
        End Get
        Set(ByVal Value As Boolean)
            mbPrinting = Value
        End Set
    End Property

    ''' <summary>
    '''     Drops the cached page image (unless printing) and invalidates the preview,
    '''     reading the document's default page bounds and margins on first paint.
    '''     </summary>
    Public Shadows Sub InvalidatePreview()
        If mbPrinting = False Then
            ' Disposes the older cached page only when neither current bitmap still references it,
            ' so a bitmap in use is not freed.
            If mbmLastPage IsNot Nothing AndAlso mbmLastPage IsNot mbmCurrPage AndAlso mbmLastPage IsNot mbmCurrDisp Then mbmLastPage.Dispose()
            ' Keeps the current page for reuse during printing; clearing mbmCurrPage makes the
            ' next OnPaint re-render.
            mbmLastPage = mbmCurrPage
            mbmCurrPage = Nothing
        End If
        ' Reset to the default cursor in OnPaint's Finally block.
        If Me.TopLevelControl IsNot Nothing Then Me.TopLevelControl.Cursor = Cursors.WaitCursor
        MyBase.InvalidatePreview()
        Me.UpdateBounds()
        ' Page settings are read only while the first-paint flag is set. If that read throws, the
        ' installed printer reporting itself as default is selected, so that OnPaint's re-read,
        ' done while the bounds are zero, can succeed.
        If mbFirstPaint = True Then
            Try 'These guys can throw exceptions if there's no printer
                mDefaultPageBounds = Document.DefaultPageSettings.Bounds
                mDefaultPageMargins = Document.DefaultPageSettings.Margins
            Catch ex As Exception
                If PrinterSettings.InstalledPrinters.Count > 0 Then
                    For Each ensPrinter As String In PrinterSettings.InstalledPrinters
                        Dim Printer As New PrinterSettings
                        Printer.PrinterName = ensPrinter
                        If Printer.IsDefaultPrinter = True Then
                            Document.PrinterSettings.PrinterName = ensPrinter
                            Exit For
                        End If
                    Next
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Left empty so the background is not erased; OnPaint fills the clip area with gray itself.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Re-entrancy flag: OnPaint exits at once while it is True and sets it for its own duration.
    ''' </summary>
    Public Property Processing() As Boolean
        Get
            Return mbProcessing
        End Get
        Set(ByVal Value As Boolean)
            mbProcessing = Value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Try
            If mbProcessing = True OrElse mbInDesigner = True Then Exit Sub
            ' Blocks nested paints during rendering; the Catch blocks clear it before their
            ' Refresh so that repaint is not skipped.
            mbProcessing = True

            Dim bmTemp As New Bitmap(1, 1)
            bmTemp.Dispose()
            Dim blnPaint As Boolean = False
            Dim ctlTop As Control
            ' Layout is sized from the grandparent, so the control must sit inside a parent that
            ' has its own parent; a missing one throws into the outer Catch.
            ctlTop = Me.Parent.Parent
            ' These quality settings apply when the page bitmap is drawn onto the screen.
            pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            pevent.Graphics.InterpolationMode = Drawing2D.InterpolationMode.High
            pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            pevent.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            pevent.Graphics.FillRectangle(Brushes.Gray, pevent.ClipRectangle)
            ' The first paint shows only gray and starts the 100 ms timer; its tick calls
            ' InvalidatePreview, which leads to the real render.
            If mbFirstPaint Then ' Delay for first view
                mbFirstPaint = False
                tmrFirstPaint.Enabled = True
                Exit Sub ' Display gray background until we draw the picture
            Else ' Next time don't display a picture as noted.
                If tmrFirstPaint.Enabled Then tmrFirstPaint.Enabled = False
            End If
            ' During printing, the page cached by InvalidatePreview is shown instead of a new
            ' blank bitmap.
            If Me.Printing AndAlso mbmCurrPage Is Nothing Then
                mbmCurrPage = mbmLastPage
            End If
            If mDefaultPageBounds.Width = 0 OrElse mDefaultPageBounds.Height = 0 Then
                mDefaultPageBounds = Document.DefaultPageSettings.Bounds
                mDefaultPageMargins = Document.DefaultPageSettings.Margins
            End If
            ' Creates a bitmap at the full page size in pixels, for example 816 by 1056 for 850 by
            ' 1100 hundredths; its size gives the aspect ratio below, and blnPaint forces the
            ' render.
            If mbmCurrPage Is Nothing Then   'Caller wants it invalidated:
                'Need to get it repainted:
                If Me.Document IsNot Nothing Then
                    mbmCurrPage = New Bitmap(CInt(mDefaultPageBounds.Width * HUNDREDTH_TO_PIXEL), CInt(mDefaultPageBounds.Height * HUNDREDTH_TO_PIXEL))
                    blnPaint = True
                End If
                ' The old display bitmap is disposed unless it is the cached last page, which
                ' InvalidatePreview still holds.
                If mbmCurrDisp IsNot Nothing AndAlso mbmCurrDisp IsNot mbmLastPage Then mbmCurrDisp.Dispose()
                mbmCurrDisp = mbmCurrPage
            End If

            If mbmCurrPage IsNot Nothing Then   'User can probably see the picture, even if wrong size:
                Dim dPageRatio As Double = CDbl(mbmCurrPage.Size.Width) / CDbl(mbmCurrPage.Size.Height)
                ' These defaults matter only when the zoom case below leaves them unchanged, as
                ' peTwoPages does.
                Dim nNewWidth As Integer = ctlTop.Width - 30
                Dim nNewHeight As Integer = CInt(CDbl(ctlTop.Width) / dPageRatio) - 30

                'Calc zoom percent:
                If mbZoomChanged = True OrElse blnPaint Then
                    'Calculate the size needed:
                    'Container properties may be needed at run-time, so
                    'load them before we paint the ctlCurrPage:
                    Select Case Me.PageZoom
                        ' Fits the page width to the grandparent less 10 pixels and derives the
                        ' height from the bitmap's aspect; zoom becomes the ratio to the page
                        ' bounds width.
                        Case PageZoomConsts.pePageWidth
                            nNewWidth = ctlTop.Width - 10
                            nNewHeight = CInt(mbmCurrPage.Height / mbmCurrPage.Width * nNewWidth)
                            mdZoomPercentage = CDbl(nNewWidth) / CDbl(mDefaultPageBounds.Width)
                        ' Thumbnail uses a tenth of the grandparent's width, with height from the
                        ' aspect.
                        Case PageZoomConsts.peThumbnail
                            nNewWidth = CInt(ctlTop.Width / 10)
                            nNewHeight = CInt(mbmCurrPage.Height / mbmCurrPage.Width * nNewWidth)
                            mdZoomPercentage = CDbl(nNewWidth) / CDbl(mDefaultPageBounds.Width)
                        ' peTwoPages sets nothing, so the defaults computed above are used and the
                        ' zoom is left as it was.
                        Case PageZoomConsts.peTwoPages
                        ' Fits width first, then height if too tall. An 800x600 grandparent and an
                        ' 816x1056 bitmap give 790 wide and 1022 tall; 1022 exceeds 600, so the
                        ' result is 570 tall, 440 wide and zoom 440/850, about 0.52.
                        Case PageZoomConsts.peWholePage
                            nNewWidth = ctlTop.Width - 10
                            nNewHeight = CInt(mbmCurrPage.Height / mbmCurrPage.Width * nNewWidth)
                            If nNewHeight > ctlTop.Height Then
                                nNewHeight = ctlTop.Height - 30
                                nNewWidth = CInt(mbmCurrPage.Width / mbmCurrPage.Height * nNewHeight)
                            End If
                            mdZoomPercentage = CDbl(nNewWidth) / CDbl(mDefaultPageBounds.Width)
                        ' Custom and zoom modes scale the page bounds directly, so a zoom of 1.0
                        ' gives the page size in hundredths of an inch.
                        Case PageZoomConsts.peCustom,
                             PageZoomConsts.peZoom
                            nNewWidth = CInt(mDefaultPageBounds.Width * Me.ZoomPercentage)
                            nNewHeight = CInt(mDefaultPageBounds.Height * Me.ZoomPercentage)
                    End Select
                    ' Keeps both sides at least 16 while roughly preserving aspect: 10x13 becomes
                    ' 12x16, and then 16x21.
                    If nNewHeight < 16 Then
                        nNewWidth = CInt(16 * (nNewWidth / nNewHeight))
                        nNewHeight = 16
                    End If
                    If nNewWidth < 16 Then
                        nNewHeight = CInt(16 * (nNewHeight / nNewWidth))
                        nNewWidth = 16
                    End If

                    'Render the image
                    Dim bmPrevPage As Bitmap = mbmCurrPage
                    ' The bitmap is the computed size times 0.96, so 440x570 gives a 422x547
                    ' bitmap.
                    mbmCurrPage = New Bitmap(CInt(nNewWidth * HUNDREDTH_TO_PIXEL), CInt(nNewHeight * HUNDREDTH_TO_PIXEL))
                    Using gTemp As Graphics = Graphics.FromImage(mbmCurrPage)
                        ' The white fill gives the page its paper color before the document draws
                        ' on it.
                        gTemp.FillRectangle(Brushes.White, mbmCurrPage.GetBounds(GraphicsUnit.Pixel))
                        gTemp.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                        Dim rectPage As New Rectangle(0, 0, nNewWidth, nNewHeight)
                        ' Margin bounds run from the left and top margins to the page edge less
                        ' both margins; 850x1100 bounds with margins of 100 give (100, 100, 650,
                        ' 900).
                        Dim rectMargins As New Rectangle(mDefaultPageMargins.Left, mDefaultPageMargins.Top, mDefaultPageBounds.Right - mDefaultPageMargins.Right - mDefaultPageMargins.Left, mDefaultPageBounds.Bottom - mDefaultPageMargins.Top - mDefaultPageMargins.Bottom)
                        Dim printArgs As New PrintPageEventArgs(gTemp, rectMargins, mDefaultPageBounds, Me.Document.DefaultPageSettings)
                        ' The document must be an NGPrintDocument. The page is drawn by raising
                        ' its PrintPage event directly rather than running a print job, and a
                        ' failed cast lands in the outer Catch.
                        Dim doc As NGPrintDocument = CType(CObj(Me.Document), NGPrintDocument)
                        doc.DoPrintPage(Me.Document, printArgs)
                        blnPaint = True
                    End Using
                    mbmCurrDisp = mbmCurrPage
                    ' The previous bitmap is freed unless it is the cached last page.
                    If bmPrevPage IsNot Nothing AndAlso bmPrevPage IsNot mbmLastPage Then bmPrevPage.Dispose()
                End If

            End If

            ' Grows the parent to the image size plus padding (60 wide, 120 tall, per
            ' CurrImageSize), or matches the grandparent when that is big enough. For example, a
            ' 547-high image needs 667, so a 600-high grandparent with a 700-high parent gives
            ' 697.
            If Me.Parent IsNot Nothing AndAlso ctlTop IsNot Nothing Then
                If Me.Parent.Height < Me.CurrImageSize.Height Then
                    Me.Parent.Height = Me.CurrImageSize.Height
                Else
                    If ctlTop.Height >= Me.CurrImageSize.Height Then
                        Me.Parent.Height = ctlTop.Height
                    Else
                        Me.Parent.Height = Me.CurrImageSize.Height + 30
                    End If
                End If
                If Me.Parent.Width < Me.CurrImageSize.Width Then
                    Me.Parent.Width = Me.CurrImageSize.Width
                Else
                    If ctlTop.Width >= Me.CurrImageSize.Width Then
                        Me.Parent.Width = ctlTop.Width
                    Else
                        Me.Parent.Width = Me.CurrImageSize.Width + 30
                    End If
                End If
            End If

            ' Cleared after layout, so later paints reuse the bitmap until the zoom, the mode or a
            ' fit-mode size changes.
            mbZoomChanged = False

            'Center it if we can, but DON'T autoscroll until it's as big as the control:
            If mbmCurrDisp IsNot Nothing Then
                With Me
                    ' Centers on the grandparent with an offset of at least 5 pixels; an 800-wide
                    ' grandparent and a 422-wide image give 189.
                    Dim nLeft As Integer = CInt((ctlTop.Width - mbmCurrDisp.Width) / 2)
                    Dim nTop As Integer = CInt((ctlTop.Height - mbmCurrDisp.Height) / 2)
                    If nLeft < 5 Then nLeft = 5
                    If nTop < 5 Then nTop = 5
                    Try
                        pevent.Graphics.DrawImage(mbmCurrDisp, nLeft, nTop)
                        mbmLastGoodImage = mbmCurrDisp
                    Catch
                        ' Steps the zoom down by one and repaints if the zoom changed, only if an
                        ' image has drawn before; the flag is cleared first so the nested paint is not skipped.
                        If mbmLastGoodImage IsNot Nothing Then
                            Dim dPrevZoom As Double = Me.ZoomPercentage
                            Me.ZoomPercentage -= 1
                            mbProcessing = False
                            If Me.ZoomPercentage <> dPrevZoom Then Me.Refresh()
                        End If
                    End Try 'Throws exception if size not > 0 or < 32767
                    mszLast = Me.Size
                End With
            End If
        Catch
            ' Any other failure lowers the zoom by one and repaints. The setter rejects values at
            ' or below zero, so a zoom of 0.52 would drop to -0.48, is refused, and no repaint
            ' follows.
            Dim dZoomBefore As Double = Me.ZoomPercentage
            Me.ZoomPercentage -= 1
            mbProcessing = False
            If Me.ZoomPercentage <> dZoomBefore Then Me.Refresh()
        Finally
            If Me.TopLevelControl IsNot Nothing Then Me.TopLevelControl.Cursor = Cursors.Default
            mbProcessing = False
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Setting this marks the zoom as changed so OnPaint re-renders; zero and negative values are
    ''' ignored.
    ''' </summary>
    Public Property ZoomPercentage() As Double
        Get
            Return mdZoomPercentage
        End Get
        Set(ByVal ValueParam As Double)
            If ValueParam <= 0 Then Exit Property 'Don't allow negative or zero
            'Can't make enough dots to
            'render this smaller than
            'about 16-pixels on either side:
            If mbmCurrDisp Is Nothing OrElse _
                    mbmCurrDisp.Width > 16 AndAlso _
                    mbmCurrDisp.Height > 16 Then
                ' A new zoom is accepted freely while there is no display bitmap, or while it is
                ' larger than 16 on both sides.
                mdZoomPercentage = ValueParam
                mbZoomChanged = True
            Else    'Can't zoom out anymore:
                ' Once either side is 16 or less, only values not below the current zoom are
                ' accepted, so zooming out stops there.
                If ValueParam >= mdZoomPercentage Then
                    mdZoomPercentage = ValueParam
                    mbZoomChanged = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing the mode marks the zoom as changed so the next paint re-fits the page.
    ''' </summary>
    Public Property PageZoom() As PageZoomConsts
        Get
            Return mcPageZoom
        End Get
        Set(ByVal ValueParam As PageZoomConsts)
            mcPageZoom = ValueParam
            mbZoomChanged = True
        End Set
    End Property

    ''' <summary>
    ''' Display bitmap size plus 60 by 120 of padding, or the control's own size when there is none;
    ''' OnPaint grows the parent to it.
    ''' </summary>
    Public ReadOnly Property CurrImageSize() As System.Drawing.Size
        Get
            Dim szTemp As Size = Me.Size
            If mbmCurrDisp IsNot Nothing Then
                szTemp.Width = mbmCurrDisp.Size.Width + 60
                szTemp.Height = mbmCurrDisp.Size.Height + 120
            End If
            Return szTemp
        End Get
    End Property
    ''' <summary>
    ''' Repeats every 100 ms, invalidating each time, until the nearest ancestor Form holds focus;
    ''' errors are passed over by On Error Resume Next.
    ''' </summary>
    Private Sub tmrFirstPaint_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFirstPaint.Tick
        On Error Resume Next

        tmrFirstPaint.Enabled = False
        Me.InvalidatePreview()
        'Refresh the Window
        Dim lEpmForm As Control
        lEpmForm = Me.Parent
        ' Walks up the parent chain to the first Form; if none is found, the timer stays off.
        While lEpmForm IsNot Nothing
            If TypeOf lEpmForm Is Form Then Exit While
            lEpmForm = lEpmForm.Parent
        End While
        If lEpmForm IsNot Nothing Then
            Dim lForm As Form = CType(lEpmForm, Form)
            If Not lForm.ContainsFocus Then tmrFirstPaint.Enabled = True
        End If
    End Sub

    Sub New()
        MyBase.New()
        ' User painting with double buffering leaves all drawing to OnPaint.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Detects the designer by host process name; OnPaint then skips drawing.
        mbInDesigner = Process.GetCurrentProcess().ProcessName.ToLower.IndexOf("devenv") > -1
        ' Reading Handle creates the window here; both scroll-bar bits are flipped by Xor before
        ' the style is written back.
        Dim OldOfStyle As Integer = NGPrintPreviewControl.GetWindowLong(Me.Handle.ToInt32, NGPrintPreviewControl.GWL_STYLE)
        OldOfStyle = OldOfStyle Xor NGPrintPreviewControl.WS_VSCROLL Xor NGPrintPreviewControl.WS_HSCROLL
        OldOfStyle = NGPrintPreviewControl.SetWindowLong(Me.Handle.ToInt32, NGPrintPreviewControl.GWL_STYLE, OldOfStyle)
        tmrFirstPaint = New System.Windows.Forms.Timer()
        tmrFirstPaint.Enabled = False
        tmrFirstPaint.Interval = 100
        Me.AutoZoom = False

    End Sub

    Private Sub NGPrintPreviewControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only the fit modes listed here request a re-render on resize; thumbnail, custom and zoom
        ' keep their bitmap.
        If Me.PageZoom = PageZoomConsts.pePageWidth OrElse _
                Me.PageZoom = PageZoomConsts.peWholePage OrElse _
                Me.PageZoom = PageZoomConsts.peTwoPages Then
            mbZoomChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Layout modes read by OnPaint; peTwoPages computes no size of its own.
    ''' </summary>
    Public Enum PageZoomConsts
        peWholePage
        pePageWidth
        peTwoPages
        peThumbnail
        peCustom
        peZoom
    End Enum


End Class
