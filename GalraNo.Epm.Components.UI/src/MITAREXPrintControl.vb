Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Collections.Generic
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports GalraNo.Epm.Components.Images
Partial Public Class MITAREXPrintControl
    Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize
    Dim HUNDREDTH_TO_PIXEL As Single = 1.041666666667
    Dim PIXEL_TO_HUNDREDTH As Single = 1 / HUNDREDTH_TO_PIXEL
    Private msColSep As String
    Private msRowSep As String
    Private mPrinter As NGPrintDocument
    Private mbNewPage As Boolean
    Private miCurrX As Integer
    Private miCurrY As Integer
    Private miTextWid As Integer
    Private miPageHeight As Integer
    Private miPaperBin As Integer
    Private miMarginTop As Integer
    Private miMarginBottom As Integer
    Private miX2 As Integer
    Private miLineSpacing As Integer
    Private miCopies As Integer
    Private miPaperWidth As Integer
    Private miPaperSize As Integer
    Private miMarginRight As Integer
    Private miMarginLeft As Integer
    Private miPageWidth As Integer
    Private miPageCount As Integer
    Private miFooterHeight As Integer
    Private miZoom As Integer
    Private msTableSep As String
    Private msCtlText As String
    Private mtaTextAlign As TextAlignSettings
    Private morOrientation As OrientationSettings
    Private mhdrFont As Font
    Private msMeasure As String
    Private msCalcTable As String
    Private mtbTableBorder As TableBorderSettings
    Private msDevice As String
    Private mbOverlay As Boolean
    Private miOverlayPage As Integer
    Private mbOverlayPreserve As Boolean
    Private msAbortCaption As String
    Private msHeader As String
    Private msFooter As String
    Private mclrEmpty As Color
    Private mError As PrinterErrorSettings
    Private mbPrinting As Boolean
    Private mbPreview As Boolean
    Private msTextTabStops As String
    Private mssTextTabStops() As Single
    Private mrectPage As Rectangle
    Private msFooterCols() As String
    Private miCurrLineHeight As Single
    Private mhtFormats As New Hashtable
    Private miPrintPageNum As Integer
    Private mlastTable As Hashtable
    Private mlastTblFormat As TableFormat
    Private mlastRow() As String
    Private mbPageOverflow As Boolean

    'New Vars for Printing
    Dim malCurrPage As ArrayList
    Dim malPages As List(Of ArrayList)

    Dim mController As NGPrintController
    Dim msHeaderCols() As String
    Dim mfnt As Drawing.Font
    Dim mbMouseDown As Boolean
    Dim mdOldX As Integer
    Dim mdOldY As Integer
    Dim mbTextWrap As Boolean
    Private mMargins As New Printing.Margins
    Private mDefaultBounds As Rectangle
    Private mDefaultMargins As Printing.Margins
    Private miLeft As Integer
    Private miTop As Integer
    Private mclrTextColor As Color
    Private mbytePenStyle As Byte
    Private mclrBrush As Color
    Private miY2 As Integer
    Private miIndentTab As Integer
    Private miSpaceAfter As Integer
    Private miSpaceBefore As Integer
    Private mnbSetting As NavBarSettings
    Private mbPhysicalPage As Boolean
    Private mbAbortWindow As Boolean
    Private miIndentLeft As Integer
    Private miIndentRight As Integer
    Private miIndentFirst As Integer
    Private miTextAngle As Integer
    Private miPenWidth As Integer
    Private mclrPen As Color
    Private miBrushStyle As Integer
    Dim oRtf As New RichTextBox
    Private miOrigPrintPageNum As Integer

    Private msngCurrZoom As Single
    Private mrtf As RichTextBoxEx
    Private mbStartPageHandled As Boolean
    Private mbAutoRtf As Boolean
    Private miOrigHorizValue As Integer
    Private miOrigVertValue As Integer
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
    Private Sub InitControls()
        MITAREXImages.SetupCommandButton(cmdZoomDrop, "DROPDOWN")
        MITAREXImages.SetupCommandButton(cmdZoom, "ZOOM")

        pprev.Document.PrinterSettings.DefaultPageSettings.Landscape = (Orientation = OrientationSettings.orLandscape)
        mDefaultMargins = pprev.Document.DefaultPageSettings.Margins
        With pprev.Document.PrinterSettings.DefaultPageSettings.Margins
            mMargins.Left = .Left
            mMargins.Top = .Top
            mMargins.Right = .Right
            mMargins.Bottom = .Bottom
        End With
        mfnt = MyBase.Font.Clone
        malPages = New List(Of ArrayList)
        malPages.Add(New ArrayList)
        malCurrPage = malPages(0)

        mhtFormats.Clear()

        CurrentX = 0
        CurrentY = 0
        miTop = Me.Top
        miLeft = Me.Left

    End Sub
    Public Sub NewPage()
        mbNewPage = True

        malCurrPage = New ArrayList
        malPages.Add(malCurrPage)
        CurrentY = mMargins.Top


        If Not mbPageOverflow And miPrintPageNum = 0 Then
            miPrintPageNum = 1
        End If
        lblPage.Text = miPrintPageNum & "/" & malPages.Count

    End Sub
#Region "NGPrinter Properties"
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CurrentX() As Integer

        Get
            Return miCurrX
        End Get
        Set(ByVal Value As Integer)
            miCurrX = Value
        End Set
    End Property
    Public Property Left_Renamed() As Integer
        Get
            Return miLeft
        End Get
        Set(ByVal Value As Integer)
            miLeft = Value
        End Set
    End Property
    Public Property Top_Renamed() As Integer
        Get
            Return miTop
        End Get
        Set(ByVal Value As Integer)
            miTop = Value
        End Set
    End Property
    Public WriteOnly Property PrinterMarginTop() As Integer
        Set(ByVal value As Integer)
            mMargins.Top = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Action() As ActionSettings
        Get

        End Get
        Set(ByVal Value As ActionSettings)
            Select Case Value
                Case ActionSettings.paStartDoc

                    StartDoc()
                Case ActionSettings.paEndDoc

                    EndDoc()
                Case ActionSettings.paNewPage

                    NewPage()
            End Select
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property TextColor() As Color
        Get
            Return mclrTextColor
        End Get
        Set(ByVal Value As Color)
            mclrTextColor = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CalcParagraph() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Dim sz As Size
            sz = MeasureString(Value)

            TextWid = sz.Width
            Y2 = CurrentY + sz.Height
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public ReadOnly Property Draw() As Byte

        Get

        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property TextHei() As Integer
        Get
            Return Me.Font.Height
        End Get
        Set(ByVal Value As Integer)
            ' Just a dummy property (not used as of yet)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property PreviewPage() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CurrentPage() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Port() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TextRTF() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            CtlText = Value

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PenStyle() As Byte
        Get
            Return mbytePenStyle
        End Get
        Set(ByVal Value As Byte)
            mbytePenStyle = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property BrushColor() As Color
        Get
            Return mclrBrush
        End Get
        Set(ByVal Value As Color)
            mclrBrush = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Y2() As Integer
        Get
            Return miY2
        End Get
        Set(ByVal Value As Integer)
            miY2 = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property IndentTab() As Integer
        Get
            Return miIndentTab
        End Get
        Set(ByVal Value As Integer)
            miIndentTab = Value
        End Set
    End Property
    Public Sub SaveDoc(ByVal sFileName As String)
        Dim fs As IO.FileStream
        Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        fs = IO.File.Create(sFileName)
        Try

            bf.Serialize(fs, malPages)

        Finally
            fs.Close()
        End Try
    End Sub


    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property SpaceAfter() As Integer
        Get
            Return miSpaceAfter
        End Get
        Set(ByVal Value As Integer)
            miSpaceAfter = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property SpaceBefore() As Integer
        Get
            Return miSpaceBefore
        End Get
        Set(ByVal Value As Integer)
            miSpaceBefore = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> Public Property NavBar() As NavBarSettings
        Get
            Return mnbSetting
        End Get
        Set(ByVal Value As NavBarSettings)
            mnbSetting = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property PhysicalPage() As Boolean
        Get
            Return mbPhysicalPage
        End Get
        Set(ByVal Value As Boolean)
            mbPhysicalPage = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property AbortWindow() As Boolean
        Get
            Return mbAbortWindow
        End Get
        Set(ByVal Value As Boolean)
            mbAbortWindow = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property NDevices() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Devices() As List(Of String)
        Get

        End Get
        Set(ByVal Value As List(Of String))

        End Set
    End Property

    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrColor() As Color
        Get

        End Get
        Set(ByVal Value As Color)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrFontBold() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrFontItalic() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrFontName() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrFontSize() As Single
        Get

        End Get
        Set(ByVal Value As Single)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrFontUnderline() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CurrentY() As Integer
        Get
            Return miCurrY
        End Get
        Set(ByVal Value As Integer)
            miCurrY = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property MMMisc() As Object
        Get

        End Get
        Set(ByVal Value As Object)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property MMODBC() As Object
        Get

        End Get
        Set(ByVal Value As Object)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property FileName() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Preview() As Boolean
        Get
            Return mbPreview
        End Get
        Set(ByVal Value As Boolean)
            mbPreview = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TextTabStops() As String
        Get
            Return msTextTabStops
        End Get
        Set(ByVal Value As String)
            msTextTabStops = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PageBorder() As Byte
        Get

        End Get
        Set(ByVal Value As Byte)

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property IndentLeft() As Integer
        Get
            Return miIndentLeft
        End Get
        Set(ByVal Value As Integer)
            miIndentLeft = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property IndentRight() As Integer
        Get
            Return miIndentRight
        End Get
        Set(ByVal Value As Integer)
            miIndentRight = Value * HUNDREDTH_TO_PIXEL
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property IndentFirst() As Integer
        Get
            Return miIndentFirst
        End Get
        Set(ByVal Value As Integer)
            miIndentFirst = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TextAngle() As Integer
        Get
            Return miTextAngle
        End Get
        Set(ByVal Value As Integer)
            miTextAngle = Value
        End Set
    End Property
    Function TextWidth(ByVal sIn As String) As Integer

    End Function

    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TextWid() As Integer
        Get
            Return miTextWid
        End Get
        Set(ByVal Value As Integer)
            miTextWid = Value * HUNDREDTH_TO_PIXEL

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TextWrap() As Boolean
        Get
            Return mbTextWrap
        End Get
        Set(ByVal Value As Boolean)
            mbTextWrap = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PageHeight() As Integer
        Get
            Return miPageHeight
        End Get

        Set(ByVal Value As Integer)
            miPageHeight = Value * HUNDREDTH_TO_PIXEL
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PaperBin() As Integer
        Get
            Return miPaperBin
        End Get

        Set(ByVal Value As Integer)
            miPaperBin = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property MarginTop() As Integer
        Get
            Return mDefaultMargins.Top
        End Get
        Set(ByVal Value As Integer)
            miMarginTop = Value * HUNDREDTH_TO_PIXEL
            pprev.Document.DefaultPageSettings.Margins.Top = Value * HUNDREDTH_TO_PIXEL
            pprev.Document.DefaultPageSettings.Margins.Bottom = Value * HUNDREDTH_TO_PIXEL
            miMarginBottom = mrectPage.Bottom - miMarginTop
            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins
        End Set
    End Property

    Sub TextBox(ByVal sDataPrintValue As String, ByVal CurrentX As Integer, ByVal CurrentY As Integer, ByVal dWidth As Integer, ByVal dHeight As Integer)

        Dim tx As New PrintText

        With tx
            .StartX = CurrentX
            .StartY = CurrentY
            .TextAlign = TextAlign
            .TextColor = Me.TextColor
            .TextFont = mfnt.Clone
            .TextAngle = TextAngle
            .Text = sDataPrintValue

        End With

        malCurrPage.Add(tx)
    End Sub
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property MarginBottom() As Integer
        Get
            Return miMarginBottom
        End Get
        Set(ByVal Value As Integer)
            miMarginBottom = Value * HUNDREDTH_TO_PIXEL
            pprev.Document.DefaultPageSettings.Margins.Bottom = miMarginBottom

            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property X2() As Integer
        Get
            Return miX2
        End Get
        Set(ByVal Value As Integer)
            miX2 = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property LineSpacing() As Integer
        Get
            Return miLineSpacing
        End Get
        Set(ByVal Value As Integer)
            miLineSpacing = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PenWidth() As Integer
        Get
            Return miPenWidth
        End Get
        Set(ByVal Value As Integer)
            miPenWidth = IIf(Value = 0, 1, Value)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PenColor() As Color
        Get
            Return mclrPen
        End Get
        Set(ByVal Value As Color)
            mclrPen = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property BrushStyle() As Integer
        Get
            Return miBrushStyle
        End Get
        Set(ByVal Value As Integer)
            miBrushStyle = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Copies() As Integer
        Get
            Return miCopies
        End Get
        Set(ByVal Value As Integer)
            miCopies = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PaperWidth() As Integer
        Get
            Return mrectPage.Width * HUNDREDTH_TO_PIXEL
        End Get
        Set(ByVal Value As Integer)
            miPaperWidth = Value * HUNDREDTH_TO_PIXEL
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PaperSize() As Integer
        Get
            Return miPaperSize
        End Get
        Set(ByVal Value As Integer)
            miPaperSize = Value * HUNDREDTH_TO_PIXEL
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property MarginRight() As Integer
        Get
            Return mDefaultMargins.Right * HUNDREDTH_TO_PIXEL
        End Get
        Set(ByVal Value As Integer)
            miMarginRight = Value * HUNDREDTH_TO_PIXEL
            pprev.Document.DefaultPageSettings.Margins.Right = Value * HUNDREDTH_TO_PIXEL
            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property MarginLeft() As Integer
        Get
            Return mDefaultMargins.Left * HUNDREDTH_TO_PIXEL

        End Get
        Set(ByVal Value As Integer)
            miMarginLeft = Value * HUNDREDTH_TO_PIXEL
            CurrentX = miMarginLeft
            pprev.Document.DefaultPageSettings.Margins.Left = Value * HUNDREDTH_TO_PIXEL
            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PageWidth() As Integer
        Get
            Return miPageWidth
        End Get
        Set(ByVal Value As Integer)
            miPageWidth = Value * HUNDREDTH_TO_PIXEL
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property PageCount() As Integer
        Get
            Return malPages.Count
        End Get
        Set(ByVal Value As Integer)
            miPageCount = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Zoom() As Integer
        Get
            Return miZoom
        End Get
        Set(ByVal Value As Integer)
            miZoom = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TableSep() As String
        Get
            Return msTableSep
        End Get
        Set(ByVal Value As String)
            msTableSep = Value
            ' The first character separates columns, the second rows (TableSep = "|" & Chr(230)).
            msColSep = Mid(Value, 1, 1)
            msRowSep = Mid(Value, 2)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows Property Text() As String
        Get

            Return CtlText

        End Get
        Set(ByVal Value As String)
            CtlText = Value

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property CtlText() As String
        Get
            Return msCtlText
        End Get
        Set(ByVal Value As String)
            Dim bUseRTF As Boolean = False
            If Value IsNot Nothing AndAlso Value.IndexOf("\rtf") >= 0 Then
                oRtf.Rtf = Value
                bUseRTF = True

            End If


            If Value IsNot Nothing AndAlso Value.IndexOf(ControlChars.NullChar) >= 0 Then
                Value = Value.Substring(0, Value.IndexOf(ControlChars.NullChar))
            End If

            msCtlText = Value

            If bUseRTF Then
                Dim tx As New PrintTextRtf
                With tx
                    .StartX = CurrentX
                    .StartY = CurrentY
                    .TextAlign = TextAlign
                    .TextColor = oRtf.SelectionColor
                    .TextFont = oRtf.SelectionFont.Clone
                    .TextAngle = TextAngle
                    .Text = Value

                End With

                malCurrPage.Add(tx)
            Else
                Dim tx As New PrintText
                With tx
                    .StartX = CurrentX
                    .StartY = CurrentY
                    .TextAlign = TextAlign
                    .TextColor = Me.TextColor
                    .TextFont = mfnt.Clone
                    .TextAngle = TextAngle
                    .Text = Value
                    .TextTabStops = TextTabStops
                End With

                malCurrPage.Add(tx)
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Paragraph() As String
        Get
            Return msCtlText
        End Get
        Set(ByVal Value As String)
            msCtlText = Value

            Dim tx As New PrintParagraphText
            With tx
                .StartX = CurrentX
                .StartY = CurrentY
                .TextAlign = TextAlignSettings.taLeftTop
                .Text = Value
                .TextFont = mfnt.Clone
                .TextColor = Me.TextColor
                .IndentRight = IndentRight
                .IndentLeft = IndentLeft
            End With

            malCurrPage.Add(tx)
            Using g As Graphics = CreateGraphics()
                Dim layoutSize As New SizeF(MarginRight - CurrentX, MarginBottom - CurrentY)
                Dim fmt As StringFormat = StringFormat.GenericTypographic
                Dim fitSize As Size = g.MeasureString(Value, tx.TextFont, layoutSize, fmt).ToSize()
                CurrentY = CurrentY + fitSize.Height
                CurrentX = MarginLeft
            End Using
        End Set
    End Property
    Public Sub KillDoc()
        Return
    End Sub
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TextAlign() As TextAlignSettings
        Get
            Return mtaTextAlign
        End Get
        Set(ByVal Value As TextAlignSettings)
            mtaTextAlign = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Orientation() As OrientationSettings
        Get
            Return morOrientation
        End Get

    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property HdrFont() As Font
        Get
            Return mhdrFont
        End Get
        Set(ByVal Value As Font)
            mhdrFont = Value
        End Set
    End Property
    Public Overrides Property Font() As Font
        Get
            Return If(mfnt, MyBase.Font)
        End Get
        Set(ByVal Value As Font)
            mfnt = Value
            Using g As Graphics = Me.CreateGraphics
                Dim layoutSize As Size


                layoutSize = g.MeasureString("S", mfnt).ToSize()
                miCurrLineHeight = layoutSize.Height
            End Using
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public WriteOnly Property Table() As String
        Set(ByVal Value As String)
            Dim iPos As Integer

            iPos = InStr(Value, msRowSep)
            Dim sFormat As String = Mid(Value, 1, iPos)
            ' Strip Format From String
            Value = Mid(Value, iPos + 1, Len(Value) - iPos)
            AddTable(sFormat, String.Empty, Value, Nothing)

        End Set
    End Property
    Public Sub AddTable(ByVal strFormat As String, _
        ByVal strHeader As String, _
        ByVal strBody As String, _
        Optional ByVal clrHeader As Object = Nothing, _
        Optional ByVal clrBody As Object = Nothing, _
        Optional ByVal bAppend As Boolean = False)

        Dim alfmt As List(Of ColumnFormat)
        Dim alRowCnt As ArrayList
        Dim col, rows As String()
        Dim hdrRow As Hashtable
        Dim tfHdr, tfBody As TableFormat
        Dim line() As String
        Dim tabs() As String = {msRowSep}
        Dim tabs2() As String = {msColSep}


        ' Each entry holds the alignment (<,^,>,=,! ) and the width (*=read from textalign, 
        ' #=specific number)
        strFormat = strFormat.Replace(msRowSep, "")

        If mhtFormats.ContainsKey(strFormat) And Not strFormat.IndexOf("*") >= 0 Then
            alfmt = mhtFormats(strFormat)
        Else
            alfmt = New List(Of ColumnFormat)
            line = strFormat.Split(tabs2, StringSplitOptions.None)

            'hack to allow <,^,> inside data
            Dim sCol As String = String.Empty
            Dim objCol As ColumnFormat

            For k As Integer = 0 To line.Length - 1
                sCol = line(k)

                Dim colWid As String = String.Empty
                Dim c As String = String.Empty
                objCol = New ColumnFormat

                For a As Integer = 0 To sCol.Length - 1
                    c = sCol.ToCharArray(a, 1)
                    Select Case c
                        Case "<"
                            objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Left
                        Case "^"
                            objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Center
                        Case ">"
                            objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Right
                        Case "="
                            objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Justify
                        Case "+"
                            objCol.AlignVertical = ColumnFormat.AlignVerticalSettings.Center
                        Case "_"
                        Case "-"
                            objCol.AlignVertical = ColumnFormat.AlignVerticalSettings.Bottom
                        Case "*"
                            objCol.AlignToTextAlign = True
                            If TextAlign = TextAlignSettings.taCenterMiddle Or TextAlign = TextAlignSettings.taCenterTop Then
                                objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Center
                            ElseIf TextAlign = TextAlignSettings.taLeftMiddle Or TextAlign = TextAlignSettings.taLeftTop Then
                                objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Left
                            Else
                                objCol.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Right
                            End If

                        Case "~"
                            If mbTextWrap Then
                                objCol.PreventWordWrap = False
                            Else
                                objCol.PreventWordWrap = True
                            End If
                        Case "!"
                            objCol.DrawVerticalBorder = True
                        Case Else
                            colWid = sCol.Substring(a)
                            objCol.Width = CInt(Val(colWid))
                            Exit For
                    End Select
                Next

                alfmt.Add(objCol)

            Next

            mhtFormats(strFormat) = alfmt

        End If

        If mbTextWrap Then
            LineSpacing = 0
        End If


        If Not String.IsNullOrEmpty(strHeader) Then
            If strHeader(strHeader.Length - 1) = msRowSep Then
                strHeader = strHeader.Substring(0, strHeader.Length - 1)
            End If
            col = strHeader.Split(tabs, StringSplitOptions.None)

            hdrRow = New Hashtable
            alRowCnt = New ArrayList

            tfHdr = New TableFormat(mfnt)
            With tfHdr
                .CurrentX = CurrentX
                .CurrentY = CurrentY
                .TextAlign = TextAlign
                .IsOverlay = mbOverlay
            End With
            tfHdr.Columns = alfmt
            tfHdr.PrintFont = HdrFont

            hdrRow(tfHdr) = alRowCnt
            malCurrPage.Add(hdrRow)

            Using gr As Graphics = CreateGraphics()
                For i As Integer = 0 To col.Length - 1
                    rows = col(i).Split(tabs2, StringSplitOptions.None)
                    Dim iYSt As Integer
                    iYSt = CurrentY
                    Dim sf As StringFormat = StringFormat.GenericTypographic
                    Dim hgt As Integer = miCurrLineHeight
                    sf.Trimming = StringTrimming.None
                    alRowCnt.Add(rows)
                    If LineSpacing > 0 Then
                        hgt = LineSpacing + 7
                    Else
                        For a As Integer = 0 To Math.Min(rows.Length, alfmt.Count) - 1
                            Dim layoutSize As Size = gr.MeasureString(rows(a), Font, New SizeF(CInt(alfmt(a).Width), 1000), sf).ToSize()
                            If layoutSize.Height > hgt Then
                                hgt = layoutSize.Height
                            End If
                        Next
                    End If
                    CurrentY = CurrentY + hgt

                    CurrentY = CurrentY
                Next
            End Using
            If Not mbOverlay Then

                CurrentY = CurrentY
            End If
        End If

        'fit to body
        If Not String.IsNullOrEmpty(strBody) Then

            If strBody(strBody.Length - 1) = msRowSep Then
                strBody = strBody.Substring(0, strBody.Length - 1)
            End If
            col = strBody.Split(tabs, StringSplitOptions.None)


            hdrRow = New Hashtable
            alRowCnt = New ArrayList

            tfBody = New TableFormat(New Font(mfnt, mfnt.Style))
            With tfBody
                .CurrentX = CurrentX
                .CurrentY = CurrentY
                .TextAlign = TextAlign
                .IsOverlay = mbOverlay
            End With

            tfBody.Columns = alfmt
            hdrRow(tfBody) = alRowCnt

            malCurrPage.Add(hdrRow)

            Using gr As Graphics = CreateGraphics()
                For i As Integer = 0 To col.Length - 1
                    rows = col(i).Split(tabs2, StringSplitOptions.None)
                    Dim iYSt As Integer
                    iYSt = CurrentY
                    Dim sf As StringFormat = StringFormat.GenericTypographic
                    Dim hgt As Integer = miCurrLineHeight
                    If mbTextWrap AndAlso sf.FormatFlags <> (sf.FormatFlags And Not StringFormatFlags.NoWrap) Then
                        sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.NoWrap
                    End If
                    sf.Trimming = StringTrimming.None
                    alRowCnt.Add(rows)
                    If LineSpacing > 0 Then
                        hgt = LineSpacing + 7
                    Else
                        For a As Integer = 0 To Math.Min(rows.Length, alfmt.Count) - 1
                            Dim layoutSize As Size = gr.MeasureString(rows(a), Font, New SizeF(CInt(alfmt(a).Width), 1000), sf).ToSize()
                            If layoutSize.Height > hgt Then
                                hgt = layoutSize.Height
                            End If
                        Next
                    End If
                    CurrentY = CurrentY + (hgt + 2)

                    CurrentY = CurrentY
                Next
            End Using
        End If

        If CurrentY > MarginBottom - miFooterHeight Then NewPage()

    End Sub
    Private Function MeasureString(ByVal str As String) As Size
        Using g As Graphics = CreateGraphics()
            Dim layoutSize As Size

            layoutSize = g.MeasureString(str, mfnt).ToSize()
            Return layoutSize
        End Using
    End Function
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Measure() As String
        Get
            Return msMeasure
        End Get
        Set(ByVal Value As String)
            miTextWid = MeasureString(Value).Width

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CalcTable() As String
        Get
            Return msCalcTable
        End Get
        Set(ByVal Value As String)
            Dim iTWid As Integer = 0, i As Integer, j As Integer
            Dim sTmp As String
            Dim vntCol() As String
            Dim vntRow() As String

            ' Get total width from contents of column format strings.
            '   Useful for centering or right justifying tables.
            '   Width is determined by value in column format strings.
            '       (e.g.  If col1=">4", then col1 will take 4 digits on line.  Differs from VB edit style.)

            Dim tabs() As String = {msRowSep}
            Dim tabs2() As String = {msColSep}

            vntCol = Value.Split(tabs2, StringSplitOptions.None)

            sTmp = String.Empty
            For i = 0 To vntCol.Length - 1
                sTmp = vntCol(i)
                Dim sCol As String = String.Empty

                For j = 0 To sTmp.Length - 1
                    If Char.IsDigit(sTmp(j)) Then
                        Dim sSub As String = sTmp.Substring(j)
                        iTWid = iTWid + CInt(Val(sSub))
                        Exit For
                    End If
                Next

            Next

            TextWid = iTWid
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TableBorder() As TableBorderSettings
        Get
            Return mtbTableBorder
        End Get
        Set(ByVal Value As TableBorderSettings)
            mtbTableBorder = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Shadows Property Device() As String
        Get

            Return pprev.Document.PrinterSettings.PrinterName

        End Get
        Set(ByVal Value As String)
            msDevice = Value
            pprev.Document.PrinterSettings.PrinterName = Value
        End Set

    End Property
    Public Function PrintDialog(ByVal setting As PrintDialogSettings)
        Dim iReturn As DialogResult = DialogResult.None

        If setting = PrintDialogSettings.pdPageSetup Then
            Dim pdlg As New PageSetupDialog

            pdlg.PrinterSettings = pprev.Document.PrinterSettings
            pdlg.PageSettings = pprev.Document.DefaultPageSettings

            iReturn = pdlg.ShowDialog

            If iReturn = DialogResult.OK Then
                pprev.Document.DefaultPageSettings = pdlg.PageSettings


                morOrientation = IIf(pdlg.PageSettings.Landscape = True, OrientationSettings.orLandscape, OrientationSettings.orPortrait)

                pprev.Clear()
                pprev.InvalidatePreview()

            End If

        ElseIf setting = PrintDialogSettings.pdPrint Then
            Dim pdlg As System.Windows.Forms.PrintDialog

            pdlg = New System.Windows.Forms.PrintDialog
            pdlg.PrinterSettings = CType(pprev.Document, PrintDocument).PrinterSettings
            iReturn = pdlg.ShowDialog
            If iReturn = DialogResult.OK Then

                pprev.Document.PrinterSettings = pdlg.PrinterSettings
            End If

        End If
        Return iReturn = DialogResult.OK
    End Function
    Public Sub StartOverlay(ByVal iPage As Integer, ByVal bPreserve As Boolean)
        malCurrPage = malPages(iPage - 1)
        mbOverlayPreserve = bPreserve
        mbOverlay = True
    End Sub
    Public Sub EndOverlay()
        mbOverlay = False
        malCurrPage = malPages(malPages.Count - 1)
    End Sub
    Public Sub PrintDoc(Optional ByVal bChoose As Boolean = False, Optional ByVal iStartPage As Integer = 0, Optional ByVal iEndPage As Integer = 0)
        If pprev.Document Is Nothing Then
            pprev.Document = New NGPrintDocument
            mrectPage = pprev.Document.PrinterSettings.DefaultPageSettings.Bounds
        End If

        With CType(pprev.Document, PrintDocument)
            .PrintController = New StandardPrintController
            If Not mbStartPageHandled Then
                AddHandler .PrintPage, AddressOf OnStartPage
            End If

            mbStartPageHandled = True
            .PrinterSettings.ToPage = malPages.Count
            .OriginAtMargins = True
            .PrinterSettings.DefaultPageSettings.Margins.Top = MarginTop
            .PrinterSettings.DefaultPageSettings.Margins.Left = MarginLeft
            .PrinterSettings.DefaultPageSettings.Margins.Right = MarginRight
            .PrinterSettings.DefaultPageSettings.Margins.Bottom = MarginBottom

            With pprev.Document.PrinterSettings.DefaultPageSettings.Margins
                mMargins.Left = .Left
                mMargins.Top = .Top
                mMargins.Right = .Right
                mMargins.Bottom = .Bottom
            End With

        End With

        pprev.Printing = True
        mbPrinting = True
        miOrigPrintPageNum = miPrintPageNum
        miPrintPageNum = 1
        pprev.Document.Print()
        mbPrinting = False

        pprev.Printing = False
        pprev.Invalidate()
        pprev.Update()

    End Sub
    Public Sub OnStartPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim tmpSize As Size
        Dim l As Integer
        If malPages.Count <= 0 Then
            pprev.Clear()
            Return
        End If
        Try
            'size of current zoom level
            Dim g As Graphics = e.Graphics
            Dim HunToPixel As Single = 1
            Dim currZoom As Single = pprev.ZoomPercentage
            msngCurrZoom = currZoom
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.InterpolationMode = Drawing2D.InterpolationMode.High

            If mbPrinting = True Then
                HunToPixel = PIXEL_TO_HUNDREDTH
                currZoom = 1
            End If

            Dim sf As StringFormat = StringFormat.GenericTypographic
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near

            Dim iLeft, iTop As Integer
            Dim rowTop As Integer

            iLeft = 0
            iTop = 0

            Dim page As ArrayList

            If Not mbPageOverflow And miPrintPageNum = 0 Then
                miPrintPageNum = 1
            End If
            page = malPages(miPrintPageNum - 1)

            If mbPrinting Then
                iLeft = e.MarginBounds.Left
                iTop = e.MarginBounds.Top
            Else
                rowTop = e.MarginBounds.Top * currZoom
            End If
            mbPageOverflow = False


            Dim t As Object
            For Each t In page
                If Not mbPageOverflow And TypeOf t Is Hashtable Then
                    Dim tbl As Hashtable = t

                    If mlastTable IsNot Nothing AndAlso Not tbl.Equals(mlastTable) Then
                        Continue For
                    Else
                        mlastTable = Nothing
                    End If

                    Dim tblFmtObj As TableFormat
                    For Each tblFmtObj In tbl.Keys

                        If mlastTblFormat IsNot Nothing AndAlso Not tblFmtObj.Equals(mlastTblFormat) Then
                            Continue For
                        Else
                            mlastTblFormat = Nothing
                        End If
                        Dim lf As New Font(tblFmtObj.PrintFont.FontFamily, tblFmtObj.PrintFont.SizeInPoints * currZoom, tblFmtObj.PrintFont.Style)

                        Dim alRowCnt As ArrayList = tbl(tblFmtObj)
                        Dim currs() As String
                        rowTop = (tblFmtObj.CurrentY - iTop) * currZoom

                        For Each currs In alRowCnt
                            Dim s As String

                            l = (tblFmtObj.CurrentX - iLeft) * currZoom

                            If mlastRow IsNot Nothing AndAlso Not currs.Equals(mlastRow) Then
                                Continue For
                            ElseIf mlastRow IsNot Nothing AndAlso mlastRow.Equals(currs) Then
                                mlastRow = Nothing
                            Else
                                Dim colIndex As Integer = 0
                                For Each s In currs
                                    If colIndex >= tblFmtObj.Columns.Count Then Exit For
                                    Dim fmt As ColumnFormat = tblFmtObj.Columns(colIndex)
                                    If fmt.Width > 0 Then
                                        sf.Alignment = StringAlignment.Near
                                        If fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Left Then
                                            sf.Alignment = StringAlignment.Near
                                        ElseIf fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Center Then
                                            sf.Alignment = StringAlignment.Center

                                        ElseIf fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Right Then
                                            sf.Alignment = StringAlignment.Far
                                        End If
                                        tmpSize = g.MeasureString("S", lf, 20, sf).ToSize
                                        Dim tmpWd As Single = fmt.Width * currZoom
                                        'Make sure tmpWd is not off screen
                                        If (l + tmpWd) > (e.PageBounds.Right - MarginLeft) * currZoom Then
                                            'resize cell
                                            tmpWd = (e.PageBounds.Right - MarginLeft) * currZoom - l
                                        End If
                                        If fmt.PreventWordWrap = True Then
                                            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
                                        Else
                                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.NoWrap
                                        End If

                                        g.DrawString(s, lf, Brushes.Black, New RectangleF(l * HunToPixel, rowTop * HunToPixel, tmpWd * HunToPixel, 1000), sf)
                                        l = l + CInt(tmpWd)

                                        If l >= (e.PageBounds.Right - MarginLeft) * currZoom Then
                                            Exit For
                                        End If
                                    End If
                                    colIndex += 1
                                Next
                                s = Nothing

                                rowTop = rowTop + (tmpSize.Height + 2)
                            End If
                        Next currs
                        currs = Nothing
                        lf.Dispose()
                        If mbPageOverflow Then
                            GoTo GoodExit
                        End If
                    Next
GoodExit:
                    tblFmtObj = Nothing

                ElseIf TypeOf t Is PrintLine Then
                    'draw line
                    Dim tx As PrintLine = t

                    With tx
                        Dim linePen As New Pen(.PenColor, .PenWidth)
                        If .PenStyle = 2 Then
                            linePen.DashStyle = Drawing2D.DashStyle.Dash
                        End If
                        g.DrawLine(linePen, (.StartX - iLeft) * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom, (.EndX - iLeft) * HunToPixel * currZoom, (.EndY - iTop) * HunToPixel * currZoom)
                        linePen.Dispose()
                    End With
                ElseIf TypeOf t Is PrintRect Then
                    'Draw rect
                    Dim tx As PrintRect = t
                    Dim r As New Rectangle((tx.rect.Left - iLeft) * HunToPixel * currZoom, (tx.rect.Top - iTop) * HunToPixel * currZoom, tx.rect.Width * HunToPixel * currZoom, tx.rect.Height * HunToPixel * currZoom)

                    With tx
                        Using rb As New SolidBrush(.BrushColor), rp As New Pen(.PenColor, .PenWidth)
                            g.FillRectangle(rb, r)
                            g.DrawRectangle(rp, r)
                        End Using
                    End With
                ElseIf TypeOf t Is PrintImage Then
                    'Draw graphics
                    Dim tx As PrintImage = t
                    Dim r As New Rectangle((tx.rect.Left - iLeft) * HunToPixel * currZoom, (tx.rect.Top - iTop) * HunToPixel * currZoom, tx.rect.Width * HunToPixel * currZoom, tx.rect.Height * HunToPixel * currZoom)

                    With tx
                        g.DrawImage(.img, r)
                    End With

                ElseIf TypeOf t Is PrintText Then

                    Dim tx As PrintText = t
                    With tx
                        Dim fnt As New Font(.TextFont.FontFamily, .TextFont.SizeInPoints * currZoom, .TextFont.Style)
                        Dim iSize As SizeF
                        iSize = g.MeasureString(.Text, fnt)

                        Dim rf As New RectangleF((.StartX - iLeft) * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom, TextWid * HunToPixel * currZoom, iSize.Height * HunToPixel * currZoom)
                        Dim sIn As String = .Text
                        Dim iNewX, iNewY As Integer

                        iNewX = (.StartX - iLeft) * currZoom
                        iNewY = (.StartY - iTop) * currZoom

                        If .TextAlign = TextAlignSettings.taLeftMiddle Or .TextAlign = TextAlignSettings.taLeftTop Then
                            sf.Alignment = StringAlignment.Near
                        ElseIf .TextAlign = TextAlignSettings.taCenterMiddle Or .TextAlign = TextAlignSettings.taCenterTop Then
                            sf.Alignment = StringAlignment.Center
                        Else
                            sf.Alignment = StringAlignment.Far
                        End If
                        Dim matOld As Matrix = e.Graphics.Transform
                        Dim mat As Matrix = e.Graphics.Transform.Clone()
                        If .TextAngle = 900 Then
                            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionVertical
                            sf.Alignment = StringAlignment.Near
                            sf.LineAlignment = StringAlignment.Far

                            matOld.RotateAt(180, New Point((.StartX - iLeft) * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom + rf.Height / 2 * HunToPixel * currZoom))

                            e.Graphics.Transform = matOld

                            iNewY = iNewY + CInt(rf.Height * currZoom * HunToPixel)
                            Using tb As New SolidBrush(.TextColor)
                                g.DrawString(sIn, fnt, tb, iNewX * HunToPixel, iNewY * HunToPixel, sf)
                            End Using

                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionVertical

                            'important
                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionRightToLeft
                            sf.LineAlignment = StringAlignment.Near
                        Else


                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionVertical
                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionRightToLeft
                            sf.LineAlignment = StringAlignment.Near

                            If Len(.TextTabStops) > 0 Then
                                Dim alTabs() As String = Split(.TextTabStops, ",")
                                ReDim mssTextTabStops(UBound(alTabs))

                                For iTabX As Integer = 0 To UBound(alTabs)
                                    If alTabs(iTabX) <> vbNullString Then
                                        mssTextTabStops(iTabX) = CType(alTabs(iTabX), Single) * HunToPixel * currZoom
                                    End If
                                Next iTabX

                                sf.SetTabStops(0, mssTextTabStops)
                            End If

                            Using tb As New SolidBrush(.TextColor)
                                g.DrawString(sIn, fnt, tb, New RectangleF(iNewX * HunToPixel, iNewY * HunToPixel, Me.PageWidth * HunToPixel * currZoom - iNewX * HunToPixel, PageHeight * HunToPixel * currZoom - iNewY * HunToPixel), sf)
                            End Using

                        End If


                        e.Graphics.Transform = mat
                        mat.Dispose()
                        matOld.Dispose()
                        fnt.Dispose()

                    End With

                ElseIf TypeOf t Is PrintParagraphText Then
                    Dim tx As PrintParagraphText = t

                    With tx
                        Dim fnt As New Font(.TextFont.FontFamily, .TextFont.SizeInPoints * currZoom, .TextFont.Style)
                        Dim iSize As SizeF
                        iSize = g.MeasureString(.Text, fnt)

                        Dim rf As New RectangleF((.StartX - iLeft) * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom, TextWid * HunToPixel * currZoom, iSize.Height * HunToPixel * currZoom)
                        Dim sIn As String = .Text
                        Dim iNewX, iNewY As Integer

                        iNewX = (.StartX - iLeft) * currZoom * HunToPixel
                        iNewY = (.StartY - iTop) * currZoom * HunToPixel

                        If .TextAlign = TextAlignSettings.taLeftMiddle Or .TextAlign = TextAlignSettings.taLeftTop Then
                            sf.Alignment = StringAlignment.Near
                        ElseIf .TextAlign = TextAlignSettings.taCenterMiddle Or .TextAlign = TextAlignSettings.taCenterTop Then
                            sf.Alignment = StringAlignment.Center
                        Else
                            sf.Alignment = StringAlignment.Far
                        End If
                        Dim matOld As Matrix = e.Graphics.Transform
                        Dim mat As Matrix = e.Graphics.Transform.Clone()
                        If .TextAngle = 900 Then
                            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionVertical
                            sf.Alignment = StringAlignment.Near
                            sf.LineAlignment = StringAlignment.Far

                            matOld.RotateAt(180, New Point((.StartX - iLeft) * HunToPixel * currZoom + rf.Width / 2 * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom + rf.Height / 2 * HunToPixel * currZoom))

                            e.Graphics.Transform = matOld

                            iNewY = iNewY + CInt(rf.Height * currZoom * HunToPixel)
                            Using tb As New SolidBrush(.TextColor)
                                g.DrawString(sIn, fnt, tb, iNewX * HunToPixel, iNewY * HunToPixel, sf)
                            End Using
                        Else


                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionVertical
                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionRightToLeft
                            sf.LineAlignment = StringAlignment.Near


                            Using tb As New SolidBrush(.TextColor)
                                g.DrawString(sIn, fnt, tb, New RectangleF(iNewX, iNewY, (MarginRight * HunToPixel - tx.IndentRight * HunToPixel) * currZoom, (miMarginBottom * HunToPixel - iNewY * HunToPixel) * currZoom), sf)
                            End Using
                        End If


                        e.Graphics.Transform = mat
                        mat.Dispose()
                        matOld.Dispose()
                        fnt.Dispose()

                    End With

                ElseIf TypeOf t Is PrintTextRtf Then
                    Dim tx As PrintTextRtf = t

                    With tx
                        Dim fnt As New Font(.TextFont.FontFamily, .TextFont.SizeInPoints * currZoom, .TextFont.Style)
                        Dim iSize As SizeF
                        iSize = g.MeasureString(.Text, fnt)

                        Dim rf As New RectangleF((.StartX - iLeft) * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom, TextWid * HunToPixel * currZoom, iSize.Height * HunToPixel * currZoom)
                        Dim sIn As String = .Text
                        Dim iNewX, iNewY As Integer

                        iNewX = (.StartX - iLeft) * currZoom
                        iNewY = (.StartY - iTop) * currZoom

                        If Not mbPrinting Then
                            iNewX = iNewX + CInt(e.MarginBounds.Left * currZoom)
                            iNewY = iNewY + CInt(e.MarginBounds.Top * currZoom)
                        End If
                        If .TextAlign = TextAlignSettings.taLeftMiddle Or .TextAlign = TextAlignSettings.taLeftTop Then
                            sf.Alignment = StringAlignment.Near
                        ElseIf .TextAlign = TextAlignSettings.taCenterMiddle Or .TextAlign = TextAlignSettings.taCenterTop Then
                            sf.Alignment = StringAlignment.Center
                        Else
                            sf.Alignment = StringAlignment.Far
                        End If
                        Dim matOld As Matrix = e.Graphics.Transform
                        Dim mat As Matrix = e.Graphics.Transform.Clone()
                        If .TextAngle = 900 Then
                            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionVertical
                            sf.Alignment = StringAlignment.Near
                            sf.LineAlignment = StringAlignment.Far

                            matOld.RotateAt(180, New Point((.StartX - iLeft) * HunToPixel * currZoom + rf.Width / 2 * HunToPixel * currZoom, (.StartY - iTop) * HunToPixel * currZoom + rf.Height / 2 * HunToPixel * currZoom))

                            e.Graphics.Transform = matOld

                            iNewY = iNewY + CInt(rf.Height * currZoom * HunToPixel)

                        Else


                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionVertical
                            sf.FormatFlags = sf.FormatFlags And Not StringFormatFlags.DirectionRightToLeft
                            sf.LineAlignment = StringAlignment.Near

                        End If
                        Dim lineWidth As Single = 0
                        If Not mbPrinting Then
                            lineWidth = (e.MarginBounds.Right - iNewX) * currZoom
                            If (l + lineWidth) > (e.MarginBounds.Right - iNewX) * currZoom Then
                                'resize cell
                                lineWidth = (e.MarginBounds.Right - iNewX) * currZoom - l * currZoom
                            End If
                        Else
                            lineWidth = (e.PageBounds.Right - iNewX) * currZoom
                            If (l + lineWidth) > (e.PageBounds.Right - iNewX) * currZoom Then
                                'resize cell
                                lineWidth = (e.PageBounds.Right - iNewX) * currZoom - l * currZoom
                            End If
                        End If

                        Dim pgHeight As Integer = e.PageBounds.Height
                        mrtf.ZoomFactor = currZoom
                        Dim fontSizeSplit() As String = sIn.Split(New String() {"\fs"}, StringSplitOptions.None)
                        Dim NewString As String = String.Empty
                        For Each frag As String In fontSizeSplit
                            If NewString.Length > 0 AndAlso Char.IsNumber(frag(0)) Then
                                Dim fsvalues() As String = frag.Split(" ")
                                Dim origSize As Integer = Val(fsvalues(0))
                                frag = "\fs" & CInt(origSize * currZoom) & frag.Substring(origSize.ToString.Length)
                            End If

                            NewString = NewString & frag
                        Next
                        mrtf.Rtf = NewString

                        mrtf.FormatRange(False, e, 0, mrtf.TextLength, New Rectangle(iNewX * HunToPixel, iNewY * HunToPixel, lineWidth * HunToPixel, pgHeight * HunToPixel * currZoom))
                        e.Graphics.Transform = mat
                        mat.Dispose()
                        matOld.Dispose()
                        fnt.Dispose()

                    End With

                End If
            Next t
            t = Nothing


            Dim iFmt As Integer

            iFmt = g.MeasureString("S", HdrFont).ToSize.Height
            '    'print header based on position based on paper orientation

            If Not msHeaderCols Is Nothing AndAlso msHeaderCols.Length > 0 Then
                Dim fnt As New Font(HdrFont.FontFamily, HdrFont.SizeInPoints * currZoom, HdrFont.Style)
                Dim rf As New RectangleF((MarginLeft - iLeft) * HUNDREDTH_TO_PIXEL * currZoom, _
                    (MarginTop - iTop) * HUNDREDTH_TO_PIXEL * currZoom _
                    - iFmt * HunToPixel * currZoom, _
                    CInt(e.PageBounds.Width * HUNDREDTH_TO_PIXEL * currZoom) _
                    - (MarginLeft - iLeft) * HUNDREDTH_TO_PIXEL * currZoom _
                    - (MarginRight + iLeft) * HUNDREDTH_TO_PIXEL * currZoom, _
                    tmpSize.Height * HunToPixel * currZoom)
                sf.Alignment = StringAlignment.Near
                g.DrawString(msHeaderCols(0), fnt, Brushes.Black, rf, sf)
                If msHeaderCols.Length > 1 Then
                    sf.Alignment = StringAlignment.Center
                    g.DrawString(msHeaderCols(1), fnt, Brushes.Black, rf, sf)
                End If
                If msHeaderCols.Length > 2 Then
                    sf.Alignment = StringAlignment.Far
                    g.DrawString(msHeaderCols(2), fnt, Brushes.Black, rf, sf)
                End If
                fnt.Dispose()
            End If

            If Not msFooterCols Is Nothing AndAlso msFooterCols.Length > 0 Then
                Dim fnt As New Font(HdrFont.FontFamily, HdrFont.SizeInPoints * currZoom, HdrFont.Style)
                sf.Alignment = StringAlignment.Near
                Dim rf As New RectangleF((MarginLeft - iLeft) * HUNDREDTH_TO_PIXEL * currZoom, _
                    (MarginBottom * HUNDREDTH_TO_PIXEL * currZoom) + (13 * currZoom), _
                    CInt(e.PageBounds.Width * HUNDREDTH_TO_PIXEL * currZoom) _
                    - (MarginLeft - iLeft) * HUNDREDTH_TO_PIXEL * currZoom _
                    - (MarginRight + iLeft) * HUNDREDTH_TO_PIXEL * currZoom, _
                    tmpSize.Height * HunToPixel * currZoom)
                Dim stoutstr As String = msFooterCols(0)
                stoutstr = stoutstr.Replace("%d", miPrintPageNum.ToString)
                stoutstr = stoutstr.Replace("%%", "%")
                g.DrawString(stoutstr, fnt, Brushes.Black, rf, sf)
                If msFooterCols.Length > 1 Then
                    sf.Alignment = StringAlignment.Center
                    stoutstr = msFooterCols(1)
                    stoutstr = stoutstr.Replace("%d", miPrintPageNum.ToString)
                    stoutstr = stoutstr.Replace("%%", "%")
                    g.DrawString(stoutstr, fnt, Brushes.Black, rf, sf)
                End If
                If msFooterCols.Length > 2 Then
                    sf.Alignment = StringAlignment.Far

                    stoutstr = msFooterCols(2)
                    stoutstr = stoutstr.Replace("%d", miPrintPageNum.ToString)
                    stoutstr = stoutstr.Replace("%%", "%")
                    g.DrawString(stoutstr, fnt, Brushes.Black, rf, sf)
                End If
                fnt.Dispose()
            End If

            If mbPageOverflow Then
                If Not mbPrinting Then
                    cmdNext.Enabled = True
                End If
            Else
                e.HasMorePages = (miPrintPageNum < malPages.Count And miPrintPageNum < pprev.Document.PrinterSettings.ToPage)
                If e.HasMorePages Then
                    miPrintPageNum = miPrintPageNum + 1
                Else
                    If mbPrinting Then
                        miPrintPageNum = miOrigPrintPageNum
                    End If
                End If

            End If
            currZoom = msngCurrZoom
        Catch ex As Exception
        End Try


    End Sub


    Public Sub StartDoc()
        InitControls()
    End Sub
    <System.ComponentModel.Browsable(False)> Public Property ZoomMode() As Integer
        Get
            Return pprev.PageZoom
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                Case 0
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peWholePage
                Case 1
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.pePageWidth
                Case 2
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peTwoPages
                Case 3
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peThumbnail
            End Select
        End Set
    End Property
    Public Sub LoadDoc(ByVal sFileName As String)
        Dim fs As IO.FileStream
        Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        bf.Binder = New DocBinder
        fs = IO.File.Open(sFileName, IO.FileMode.Open)
        Try
            malPages = bf.Deserialize(fs)
        Finally
            fs.Close()
        End Try
        EndDoc()
    End Sub
    ''' <summary>Binds only the types that SaveDoc writes: the pages, their texts, lines and tables, and the fonts and colors these hold.</summary>
    Private NotInheritable Class DocBinder
        Inherits Runtime.Serialization.SerializationBinder
        Private Shared ReadOnly mTypes() As Type = {GetType(List(Of ArrayList)), GetType(ArrayList), GetType(Hashtable), _
            GetType(PrintText), GetType(PrintTextRtf), GetType(PrintParagraphText), GetType(PrintLine), GetType(TextAlignSettings), _
            GetType(TableFormat), GetType(List(Of ColumnFormat)), GetType(ColumnFormat), _
            GetType(ColumnFormat.AlignHorizontalSettings), GetType(ColumnFormat.AlignVerticalSettings), _
            GetType(Font), GetType(FontStyle), GetType(GraphicsUnit), GetType(Color)}
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each t As Type In mTypes
                If t.FullName = typeName AndAlso t.Assembly.GetName().Name = New Reflection.AssemblyName(assemblyName).Name Then Return t
            Next
            Throw New Runtime.Serialization.SerializationException("Unexpected type in a print document: " & typeName)
        End Function
    End Class
    Public Sub OnBeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
    End Sub
    Public Sub EndDoc()

        If mbPreview = False Then
            PrintDoc()

        Else
            ' Create the page and put it on the screen

            pprev.Document.PrinterSettings.FromPage = 1
            pprev.Document.PrinterSettings.ToPage = 1
            miPrintPageNum = 1

            cmdPrev.Enabled = False
            cmdBegin.Enabled = False
            cmdNext.Enabled = malPages.Count > 1
            cmdEnd.Enabled = malPages.Count > 1
            Dim d As NGPrintDocument
            d = CType(pprev.Document, NGPrintDocument)

            If Not mbStartPageHandled Then
                AddHandler d.PrintPage, AddressOf OnStartPage
                mbStartPageHandled = True
            End If
            pprev.InvalidatePreview()
            Application.DoEvents()
            Me.Invalidate()
            Me.Update()

        End If
    End Sub
    Public Sub DrawLine(ByVal iStartX As Integer, ByVal iStartY As Integer, ByVal iEndX As Integer, ByVal iEndY As Integer)

        Dim ln As New PrintLine

        With ln
            .StartX = iStartX
            .StartY = iStartY

            If iEndX <= 0 Then
                .EndX = mrectPage.Right - MarginRight
            Else
                .EndX = iEndX
            End If

            .EndY = iEndY
            .PenColor = mclrPen
            .PenStyle = mbytePenStyle
            .PenWidth = miPenWidth

        End With
        malCurrPage.Add(ln)
    End Sub
#End Region

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property AbortCaption() As String
        Get
            Return msAbortCaption
        End Get
        Set(ByVal strCaption As String)
            msAbortCaption = strCaption
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Header() As String
        Get
            Return msHeader
        End Get
        Set(ByVal strHeader As String)
            msHeader = strHeader
            If Not strHeader Is Nothing Then
                msHeaderCols = strHeader.Split(New String() {msColSep}, StringSplitOptions.None)
            End If

        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Footer() As String
        Get
            Return msFooter
        End Get
        Set(ByVal Value As String)
            msFooter = Value
            If Not Value Is Nothing Then
                msFooterCols = Value.Split(New String() {msColSep}, StringSplitOptions.None)
                miFooterHeight = 20
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property EmptyColor() As Color
        Get
            Return mclrEmpty
        End Get
        Set(ByVal Value As Color)
            mclrEmpty = Value
        End Set
    End Property
    Public Property [Error]() As PrinterErrorSettings
        Get
            Return mError
        End Get
        Set(ByVal Value As PrinterErrorSettings)
            mError = Value
        End Set
    End Property
    Public Sub let_TableCell(ByVal settings As TableCellSettings, Optional ByVal row1 As Object = Nothing, Optional ByVal col1 As Object = Nothing, Optional ByVal row2 As Object = Nothing, Optional ByVal col2 As Object = Nothing, Optional ByVal val As Object = Nothing)
        TableCell(settings, row1, col1, row2, col2) = val
    End Sub
    <System.ComponentModel.Browsable(False)> Default Public Property TableCell(ByVal settings As TableCellSettings, Optional ByVal row1 As Object = Nothing, Optional ByVal col1 As Object = Nothing, Optional ByVal row2 As Object = Nothing, Optional ByVal col2 As Object = Nothing) As Object
        Get
            Return Nothing

        End Get
        Set(ByVal val As Object)


        End Set
    End Property
#Region "Not Used"
    Public Property AutoRtf() As Boolean
        Get
            Return mbAutoRtf
        End Get
        Set(ByVal Value As Boolean)
            mbAutoRtf = Value
        End Set
    End Property
    Public Sub StartTable()

    End Sub
    Public Sub EndTable()

    End Sub

    Public Event BeforeTableCell As BeforeTableCellDel
    Public Event AfterHeader As EventHandler
    Public Event BeforeHeader As EventHandler
    Public Event EndPage As EventHandler
    Public Event ErrorEvent As EventHandler
    Public Event ReadyStateChange As EventHandler
    Public Event KeyDownEvent As KeyEventHandler

#End Region

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        If Not mbPageOverflow Then
            miPrintPageNum = miPrintPageNum - 1
        End If

        lblPage.Text = miPrintPageNum & "/" & malPages.Count
        cmdNext.Enabled = (malPages.Count > 1)
        cmdEnd.Enabled = (malPages.Count > 1)
        cmdPrev.Enabled = miPrintPageNum > 1
        cmdBegin.Enabled = miPrintPageNum > 1

        pprev.Document.PrinterSettings.FromPage = miPrintPageNum

        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        Me.TopLevelControl.Cursor = Windows.Forms.Cursors.WaitCursor

        pprev.InvalidatePreview()

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        If Not mbPageOverflow Then
            miPrintPageNum = miPrintPageNum + 1
        End If

        lblPage.Text = miPrintPageNum & "/" & malPages.Count
        cmdPrev.Enabled = True
        cmdBegin.Enabled = True
        cmdNext.Enabled = miPrintPageNum < malPages.Count
        cmdEnd.Enabled = miPrintPageNum < malPages.Count

        pprev.Document.PrinterSettings.FromPage = miPrintPageNum

        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        Me.TopLevelControl.Cursor = Windows.Forms.Cursors.WaitCursor


        pprev.InvalidatePreview()

    End Sub

    Private Sub cmdBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBegin.Click
        If Not mbPageOverflow Then
            miPrintPageNum = 1
        End If
        lblPage.Text = miPrintPageNum & "/" & malPages.Count
        cmdNext.Enabled = (malPages.Count > 1)
        cmdEnd.Enabled = (malPages.Count > 1)
        cmdPrev.Enabled = False
        cmdBegin.Enabled = False

        pprev.Document.PrinterSettings.FromPage = miPrintPageNum

        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        Me.TopLevelControl.Cursor = Windows.Forms.Cursors.WaitCursor

        pprev.InvalidatePreview()

    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        If Not mbPageOverflow Then
            miPrintPageNum = malPages.Count
        End If
        lblPage.Text = miPrintPageNum & "/" & malPages.Count
        cmdPrev.Enabled = (malPages.Count > 1)
        cmdBegin.Enabled = (malPages.Count > 1)
        cmdNext.Enabled = False

        cmdEnd.Enabled = False
        pprev.Document.PrinterSettings.FromPage = miPrintPageNum

        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        Me.TopLevelControl.Cursor = Windows.Forms.Cursors.WaitCursor


        pprev.InvalidatePreview()

    End Sub

    Public Property BackgroundColor() As System.Drawing.Color
        Get

        End Get
        Set(ByVal Value As System.Drawing.Color)

        End Set
    End Property

    Private Sub MITAREXPrintControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Handle resizing
        If pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.pePageWidth Then
            pnlScroll.Width = Me.Width
            pprev.Bounds = pnlScroll.Bounds
        ElseIf (pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peWholePage) Or (pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peTwoPages) Then
            pnlScroll.Size = Me.Size
            pprev.Size = pnlScroll.Size
        Else
            If Me.Width > pprev.Width Then
                pnlScroll.Width = Me.Width

            End If
            If Me.Height > pprev.Height Then
                pnlScroll.Height = Me.Height
            End If

        End If

    End Sub

    Private Sub NGPrinter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoom.Click
        pprev.ZoomPercentage = 1.25
        pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peZoom
        pprev.Refresh()
    End Sub

    Private Sub cmdZoomDrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomDrop.Click
        Dim pop = New PopupMenu.MITAREXPopupMenuList
        With pop
            .AddItem("&Whole Page", 0, True, True, False)
            .AddItem("&Page Width", 0, True, True, False)
            .AddItem("&Two Pages", 0, True, True, False)
            .AddItem("T&humbnail", 0, True, True, False)
            .AddItem(.mmSeparator, 0, True, True, False)
            .AddItem("150%", 0, True, True, False)
            .AddItem("100%", 0, True, True, False)
            .AddItem("75%", 0, True, True, False)
            .AddItem("50%", 0, True, True, False)
            .AddItem("25%", 0, True, True, False)
            Dim sel As Int16 = .PopupMenu(-1, Nothing)
            Select Case sel
                Case 1
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peWholePage
                Case 2
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.pePageWidth
                Case 3
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peTwoPages
                Case 4
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peThumbnail
                Case 6
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                    pprev.ZoomPercentage = 1.5
                Case 7
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                    pprev.ZoomPercentage = 1.0
                Case 8
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                    pprev.ZoomPercentage = 0.75
                Case 9
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                    pprev.ZoomPercentage = 0.5
                Case 10
                    pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                    pprev.ZoomPercentage = 0.25
            End Select
            pprev.Refresh()
            .Destroy()
        End With
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        pnlScroll.HorizontalScroll.Value = HScrollBar1.Value
    End Sub

    Private Sub pprev_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        'Scroll to corresponding part up/down or left/right page
        Dim scrollAmountV = CType(pnlScrollParent.Height - (pnlScrollParent.Height / 10), Integer)
        Dim scrollAmountH = CType(pnlScrollParent.Width - (pnlScrollParent.Width / 10), Integer)
        On Error Resume Next

        Select Case e.KeyValue
            Case Keys.Up
                'Up
                If pnlScrollParent.VerticalScroll.Value - scrollAmountV > pnlScrollParent.VerticalScroll.Minimum Then
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value - scrollAmountV
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value - scrollAmountV
                Else
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Minimum
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Minimum
                End If
            Case Keys.Down
                'Down
                If pnlScrollParent.VerticalScroll.Value + scrollAmountV < pnlScrollParent.VerticalScroll.Maximum Then
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value + scrollAmountV
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value + scrollAmountV

                Else
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Maximum
                End If
            Case Keys.Left
                'Left
                If pnlScrollParent.HorizontalScroll.Value - scrollAmountH > pnlScrollParent.HorizontalScroll.Minimum Then
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value - scrollAmountH
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value - scrollAmountH
                Else
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Minimum
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Minimum
                End If

            Case Keys.Right
                'Right
                If pnlScrollParent.HorizontalScroll.Value + scrollAmountH < pnlScrollParent.HorizontalScroll.Maximum Then
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value + scrollAmountH
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value + scrollAmountH
                Else
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Maximum
                End If

            Case 33
                'Page Up

            Case 34
                'Page Down

            Case 35
                'End

            Case 36
                'Home

        End Select
        Me.Refresh()
        e.Handled = True
    End Sub

    Private Sub pprev_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pprev.MouseDoubleClick
        tmrDrag.Enabled = False
        mbMouseDown = False
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pprev.ZoomPercentage += 0.25
            pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peZoom
            pprev.Refresh()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            pprev.ZoomPercentage -= 0.25
            pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peZoom
            pprev.Refresh()
        End If

    End Sub

    Private Sub pprev_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pprev.MouseDown

        mbMouseDown = True
        tmrDrag.Enabled = True
        Dim pt As Point = Me.PointToClient(pprev.PointToScreen(New Point(e.X, e.Y)))
        mdOldX = pt.X
        mdOldY = pt.Y
        miOrigHorizValue = pnlScrollParent.HorizontalScroll.Value
        miOrigVertValue = pnlScrollParent.VerticalScroll.Value

    End Sub

    Private Sub pprev_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If mbMouseDown Then
            Dim iDestHScroll, iDestVScroll As Integer
            iDestHScroll = miOrigHorizValue - (e.X - mdOldX)
            iDestVScroll = miOrigVertValue - (e.Y - mdOldY)
            If (iDestHScroll >= 0) And (iDestHScroll <= pnlScrollParent.HorizontalScroll.Maximum) Then
                pnlScrollParent.HorizontalScroll.Value = iDestHScroll
            End If

            If (iDestVScroll >= 0) And (iDestVScroll <= pnlScrollParent.VerticalScroll.Maximum) Then
                pnlScrollParent.VerticalScroll.Value = iDestVScroll
            End If
            pnlScrollParent.Parent.Invalidate()
            pnlScrollParent.Parent.Refresh()

        End If
    End Sub

    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        On Error Resume Next
        Dim keyHit As Keys
        keyHit = m.WParam.ToInt32 And Keys.KeyCode
        Select Case If(m.Msg = &H100, m.WParam.ToInt32, 0)
            Case Keys.Up
                OnKeyDown(New KeyEventArgs(Keys.Up))
            Case Keys.Down
                OnKeyDown(New KeyEventArgs(Keys.Down))
            Case Keys.Left
                OnKeyDown(New KeyEventArgs(Keys.Left))
            Case Keys.Right
                OnKeyDown(New KeyEventArgs(Keys.Right))
            Case Keys.PageUp
                OnKeyDown(New KeyEventArgs(Keys.PageUp))
            Case Keys.PageDown
                OnKeyDown(New KeyEventArgs(Keys.PageDown))

        End Select
        Return MyBase.ProcessKeyPreview(m)
    End Function
    Private Sub printcontrol_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        mbMouseDown = False
        tmrDrag.Enabled = False
        Me.Capture = False
    End Sub
    Private Sub pprev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pprev.MouseUp
        mbMouseDown = False
        tmrDrag.Enabled = False

    End Sub

    Private Sub tmrDrag_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDrag.Tick
        tmrDrag.Enabled = False
        If mbMouseDown Then
            Me.Capture = True
        End If
    End Sub

    Private Sub pprev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pprev.Click
        mbMouseDown = False
        tmrDrag.Enabled = False
    End Sub

    Private Sub pprev_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pprev.DoubleClick
        mbMouseDown = False
        tmrDrag.Enabled = False

    End Sub

    Private Sub pnlScrollParent_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlScrollParent.MouseWheel
        Me.Refresh()
    End Sub

    Private Sub pnlScrollParent_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnlScrollParent.Scroll
        Me.Refresh()
    End Sub

    Public Enum TableBorderSettings
        tbNone = 0
    End Enum

    Public Enum OrientationSettings
        orPortrait = 0
        orLandscape = 1
    End Enum

    Public Enum PrinterErrorSettings
        vperNone = 0
        vperDeviceIncapable = 1
    End Enum

    Public Enum TableCellSettings
        tcIndent = 0
        tcRows = 1
        tcCols = 2
        tcInsertRow = 3
        tcInsertCol = 4
        tcDeleteRow = 5
        tcDeleteCol = 6
        tcRowHeight = 7
        tcRowBorder = 8
        tcRowData = 9
        tcRowSource = 10
        tcRowKeepWithNext = 11
        tcRowIsSubHeader = 12
        tcRowSpaceBefore = 34
        tcRowSpaceAfter = 35
        tcRowBorderAbove = 36
        tcRowBorderBelow = 37
        tcRowBorderColor = 38
        tcRowNewPage = 39
        tcRowKeepTogether = 40

        'column settings
        tcColWidth = 41
        tcColBorder = 42
        tcColData = 43
        tcColSource = 44
        tcColAlign = 31
        tcColNoWrap = 32
        tcColSkipRepeats = 33
        tcColBorderLeft = 34
        tcColBorderRight = 35
        tcColBorderColor = 36
        tcColSpan = 37

        'cell settings
        tcText = 38
        tcAlign = 39
        tcBackColor = 40
        tcForeColor = 41
        tcFont = 42
        tcFontName = 43
        tcFontSize = 44
        tcFontBold = 45
        tcFontItalic = 46
        tcFontUnderline = 47
        tcFontStrikethru = 48
        tcPicture = 49
        tcPictureAlign = 50
        tcRowSpan = 51

        'tc event
        tcVertical = 52
    End Enum

    Public Enum PrintDialogSettings
        pdPrint = 0
        pdGetFromPage = 1
        pdGetToPage = 2
        pdPageSetup = 3
    End Enum

#Region "Printing Classes"
    Public Enum TextAlignSettings
        taLeftTop = 0
        taLeftMiddle = 1
        taCenterMiddle = 2
        taCenterTop = 3
        taRightMiddle = 4
    End Enum
    <Serializable()> Public Class TableFormat
        Public Columns As List(Of ColumnFormat)
        Public PrintFont As Font
        Public CurrentX As Integer
        Public CurrentY As Integer
        Public TextAlign As TextAlignSettings
        Public IsOverlay As Boolean
        Public Sub New(ByVal fnt As Font)
            PrintFont = fnt
        End Sub
    End Class
    <Serializable()> Public Class ColumnFormat
        Public Enum AlignHorizontalSettings
            Left
            Center
            Right
            Justify
        End Enum
        Public Enum AlignVerticalSettings
            Bottom
            Center
        End Enum
        Public Width As Double
        Public AlignToTextAlign As Boolean
        Public AlignHorizontal As AlignHorizontalSettings
        Public AlignVertical As AlignVerticalSettings
        Public PreventWordWrap As Boolean
        Public DrawVerticalBorder As Boolean
        Public PrintFont As Font
    End Class

    <Serializable()> Public Class PrintImage
        Public rect As Rectangle
        Public img As Image
    End Class

    <Serializable()> Public Class PrintRect
        Public rect As Rectangle
        Public PenColor As Color
        Public BrushColor As Color
        Public PenWidth As Integer
        Public PenStyle As Byte
    End Class

    <Serializable()> Public Class PrintLine
        Public StartX As Integer
        Public StartY As Integer
        Public EndX As Integer
        Public EndY As Integer
        Public PenColor As Color = Color.Black
        Public PenWidth As Integer
        Public PenStyle As Byte
    End Class

    <Serializable()> Public Class PrintText
        Public StartX As Integer
        Public StartY As Integer
        Public TextFont As Font
        Public TextColor As Color
        Public TextAngle As Integer
        Public Text As String
        Public TextAlign As TextAlignSettings
        Public TextWidth As Integer
        Public TextTabStops As String
    End Class

    <Serializable()> Public Class PrintParagraphText
        Public StartX As Integer
        Public StartY As Integer
        Public IndentRight As Integer
        Public IndentLeft As Integer
        Public TextFont As Font
        Public TextColor As Color
        Public TextAngle As Integer
        Public Text As String
        Public TextAlign As TextAlignSettings
        Public TextWidth As Integer
    End Class
    <Serializable()> Public Class PrintTextRtf
        Public StartX As Integer
        Public StartY As Integer
        Public TextFont As Font
        Public TextColor As Color
        Public TextAngle As Integer
        Public Text As String
        Public TextAlign As TextAlignSettings
        Public TextWidth As Integer
    End Class

#End Region
    Public Enum NavBarSettings
        vpnbTop = 0
    End Enum

    'BeforeTableCell Event Args
    Public Class BeforeTableCellArgs
        Public KeepFiring As Boolean
        Public col As Integer
        Public row As Integer
        Public Sub New(ByVal iRow As Integer, ByVal iCol As Integer)
            col = iCol
            row = iRow
        End Sub
    End Class
    Public Delegate Sub BeforeTableCellDel(ByVal sender As Object, ByVal eventArgs As BeforeTableCellArgs)
    Public Enum ActionSettings
        paPrintFile = 0
        paStartDoc = 1
        paEndDoc = 2
        paNewPage = 3
        paAbortDoc = 4
    End Enum
End Class
