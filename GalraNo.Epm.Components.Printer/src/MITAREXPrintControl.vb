Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports App = GalraNo.Epm.Components.App
Imports System.Text.RegularExpressions
Imports System.Drawing.Printing

Partial Public Class MITAREXPrintControl
    Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize

#Region "Private Constants"

    Private HUNDREDTH_TO_PIXEL As Single = 1.041666666667
    Private PIXEL_TO_HUNDREDTH As Single = 1 / HUNDREDTH_TO_PIXEL

#End Region

#Region "Private Fields"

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
    Private mrectPage As Drawing.Rectangle
    Private msFooterCols() As String
    Private miCurrLineHeight As Single
    Private mhtFormats As New Hashtable
    Private miPrintPageNum As Integer

    Private mlastTable As Hashtable
    Private mlastTblFormat As TableFormat
    Private mlastRow() As String
    Private mbPageOverflow As Boolean
    Private malCurrPage As ArrayList
    Private malPages As List(Of ArrayList)
    Private mController As NGPrintController
    Private msHeaderCols() As String
    Private mfnt As Font
    Private mbMouseDown As Boolean
    Private mdOldX As Integer
    Private mdOldY As Integer
    Private mbTextWrap As Boolean

    Private mbDashedLinePrinting As Boolean

    Private mMargins As New Printing.Margins
    Private mDefaultBounds As Drawing.Rectangle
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

    'This object will be used to calculate locations for text
    Private oRtf As New RichTextBox
    Private mbIsRtfDoc As Boolean
    Private miOrigPrintPageNum As Integer
    Private msngCurrZoom As Single
    Private mbRtfPagesCalced As Boolean
    Private mrtf As RichTextBoxEx
    Private mbPreviewStartPageHandled As Boolean
    Private mbPrintStartPageHandled As Boolean
    Private mbAutoRtf As Boolean

    Private miOrigHorizValue As Integer
    Private miOrigVertValue As Integer

#End Region

#Region "ISupportInitialize Implementation"

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

#End Region

#Region "Control Referenced Procedures"

    Private Sub InitControls()
        '=================================================================
        MITAREXImages.SetupCommandButton(cmdZoomDrop, "DROPDOWN")
        MITAREXImages.SetupCommandButton(cmdZoom, "ZOOM")

        mDefaultMargins = pprev.Document.DefaultPageSettings.Margins

        Dim Margins As System.Drawing.Printing.Margins = pprev.Document.PrinterSettings.DefaultPageSettings.Margins
        mMargins.Left = Margins.Left
        mMargins.Top = Margins.Top
        mMargins.Right = Margins.Right
        mMargins.Bottom = Margins.Bottom

        Margins = Nothing

        mfnt = CType(MyBase.Font.Clone, Font)

        malPages = New List(Of ArrayList)
        'Start with one page
        malPages.Add(New ArrayList)

        malCurrPage = malPages(0)

        mhtFormats.Clear()

        CurrentX = 0
        CurrentY = 0
        miTop = Top
        miLeft = Left

        mbRtfPagesCalced = False
        mbIsRtfDoc = False
    End Sub


    Public Sub NewPage()
        '=================================================================
        mbNewPage = True
        malCurrPage = New ArrayList
        malPages.Add(malCurrPage)
        CurrentY = CInt(mMargins.Top * PIXEL_TO_HUNDREDTH)
        If Not mbPageOverflow Then
            If miPrintPageNum = 0 Then
                miPrintPageNum = 1
            End If
        End If
        lblPage.Text = CStr(miPrintPageNum) & "/" & malPages.Count
    End Sub

    Public Property PrintControlDocument() As NGPrintDocument
        Get
            '=================================================================
            PrintControlDocument = mPrinter
        End Get
        Set(ByVal value As NGPrintDocument)
            '=================================================================
            mPrinter = value
            pprev.Document = value
        End Set
    End Property

    Public Sub RefreshPrintControl()
        '=================================================================
        pprev.Clear()
        pprev.InvalidatePreview()
        pprev.Refresh()
    End Sub

#End Region

#Region "ActiveForm Properties"
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CurrentX() As Integer
        '=================================================================
        Get
            CurrentX = miCurrX
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miCurrX = value
        End Set
    End Property


    Public Property Left_Renamed() As Integer
        '=================================================================
        Get
            Left_Renamed = miLeft
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miLeft = value
        End Set
    End Property

    Public Property Top_Renamed() As Integer
        '=================================================================
        Get
            Top_Renamed = miTop
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miTop = value
        End Set
    End Property

    Public WriteOnly Property PrinterMarginTop() As Integer
        '=================================================================
        Set(ByVal value As Integer)
            '=================================================================
            mMargins.Top = value
        End Set
    End Property


    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Action() As ActionSettings
        '=================================================================
        Get
            '=================================================================
        End Get
        Set(ByVal value As ActionSettings)
            '=================================================================
            Select Case value
                Case ActionSettings.paStartDoc
                    StartDoc()
                Case ActionSettings.paEndDoc
                    EndDoc()
                Case ActionSettings.paNewPage
                    NewPage()
            End Select
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TextColor() As Color
        '=================================================================
        Get
            TextColor = mclrTextColor
        End Get
        Set(ByVal value As Color)
            '=================================================================
            mclrTextColor = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CalcParagraph() As String
        '=================================================================
        Get
            CalcParagraph = String.Empty
        End Get
        Set(ByVal value As String)
            '=================================================================
            Dim aa = MeasureString(value)
            TextWid = aa.Width
            Y2 = CurrentY + aa.Height

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Draw() As Byte
        '=================================================================
        Get
            '=================================================================
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property TextHei() As Integer
        '=================================================================
        Get
            '=================================================================
            TextHei = Font.Height
        End Get
        Set(ByVal value As Integer)
            '=================================================================
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property PreviewPage() As Integer
        '=================================================================
        Get
            '=================================================================
        End Get
        Set(ByVal value As Integer)
            '=================================================================
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CurrentPage() As Integer
        '=================================================================
        Get
            CurrentPage = miPrintPageNum
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miPrintPageNum = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property Port() As String
        '=================================================================
        Get
            Port = String.Empty
        End Get
        Set(ByVal value As String)
            '=================================================================
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property TextRTF() As String
        '=================================================================
        Get
            TextRTF = String.Empty
        End Get
        Set(ByVal value As String)
            '=================================================================
            CtlText = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PenStyle() As Byte
        '=================================================================
        Get
            PenStyle = mbytePenStyle
        End Get
        Set(ByVal value As Byte)
            '=================================================================
            mbytePenStyle = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BrushColor() As Color
        '=================================================================
        Get
            BrushColor = mclrBrush
        End Get
        Set(ByVal value As Color)
            '=================================================================
            mclrBrush = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Y2() As Integer
        '=================================================================
        Get
            Y2 = miY2
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miY2 = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property IndentTab() As Integer
        '=================================================================
        Get
            '=================================================================
            IndentTab = miIndentTab
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miIndentTab = value
        End Set
    End Property
    Public Sub SaveDoc(ByVal sFileName As String)
        '=================================================================

        Dim FS As System.IO.FileStream = System.IO.File.Create(sFileName)
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        formatter.Serialize(FS, malPages)
        FS.Close()
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SpaceAfter() As Integer

        Get
            SpaceAfter = miSpaceAfter
        End Get
        Set(ByVal value As Integer)
            miSpaceAfter = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SpaceBefore() As Integer
        '=================================================================
        Get

            SpaceBefore = miSpaceBefore
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miSpaceBefore = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Property NavBar() As NavBarSettings
        Get
            NavBar = mnbSetting
        End Get
        Set(ByVal value As NavBarSettings)

            mnbSetting = value

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property PhysicalPage() As Boolean
        '=================================================================
        Get
            '=================================================================

            PhysicalPage = mbPhysicalPage
        End Get
        Set(ByVal value As Boolean)
            '=================================================================
            mbPhysicalPage = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property AbortWindow() As Boolean
        '=================================================================
        Get
            AbortWindow = mbAbortWindow
        End Get
        Set(ByVal value As Boolean)
            '=================================================================
            mbAbortWindow = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property NDevices() As Integer
        '=================================================================
        Get
            '=================================================================
        End Get
        Set(ByVal value As Integer)
            '=================================================================
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property Devices() As List(Of String)
        '=================================================================
        Get
            Devices = Nothing
            '=================================================================
        End Get
        Set(ByVal value As List(Of String))
            '=================================================================
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property HdrColor() As Color
        '=================================================================
        Get

        End Get
        Set(ByVal value As Color)
            '=================================================================
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property HdrFontBold() As Boolean
        '=================================================================
        Get

        End Get
        Set(ByVal value As Boolean)
            '=================================================================
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property HdrFontItalic() As Boolean
        '=================================================================
        Get

        End Get
        Set(ByVal value As Boolean)
            '=================================================================
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property HdrFontName() As String
        '=================================================================
        Get
            HdrFontName = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property HdrFontSize() As Single
        '=================================================================
        Get

        End Get
        Set(ByVal value As Single)
            '=================================================================
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property HdrFontUnderline() As Boolean
        '=================================================================
        Get
        End Get
        Set(ByVal value As Boolean)
            '=================================================================
        End Set
    End Property


    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CurrentY() As Integer
        '=================================================================
        Get
            CurrentY = miCurrY
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miCurrY = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property MMMisc() As Object
        '=================================================================

        Get
            '=================================================================
        End Get
        Set(ByVal value As Object)
            '=================================================================

        End Set

    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property MMODBC() As Object
        '=================================================================
        Get
            '=================================================================

        End Get
        Set(ByVal value As Object)
            '=================================================================

        End Set

    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FileName() As String
        '=================================================================
        Get
            '=================================================================
            FileName = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property Preview() As Boolean
        Get
            Preview = mbPreview
        End Get

        Set(ByVal Value As Boolean)
            mbPreview = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property TextTabStops() As String
        '=================================================================
        Get
            TextTabStops = msTextTabStops
        End Get
        Set(ByVal Value As String)
            msTextTabStops = Value
        End Set
    End Property

    'NEWLY ADDDED V3.4
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PageBorder() As Byte
        '=================================================================
        Get
            '=================================================================
        End Get
        Set(ByVal Value As Byte)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IndentLeft() As Integer
        '=================================================================
        'Indents the left margin of a paragraph.
        Get
            IndentLeft = miIndentLeft
        End Get
        Set(ByVal Value As Integer)
            miIndentLeft = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IndentRight() As Integer
        '=================================================================
        'Indents the right margin of a paragraph.
        Get
            IndentRight = miIndentRight
        End Get
        Set(ByVal Value As Integer)
            miIndentRight = CInt(Value * HUNDREDTH_TO_PIXEL)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property IndentFirst() As Integer

        Get
            IndentFirst = miIndentFirst
        End Get
        Set(ByVal Value As Integer)
            'Indents the first line of a paragraph.
            miIndentFirst = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TextAngle() As Integer
        Get
            TextAngle = miTextAngle
        End Get
        Set(ByVal Value As Integer)
            miTextAngle = Value
        End Set
    End Property

    Public Function TextWidth(ByVal sIn As String) As Integer
    End Function
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TextWid() As Integer
        '=================================================================
        Get
            TextWid = miTextWid
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miTextWid = CInt(value * HUNDREDTH_TO_PIXEL)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TextWrap() As Boolean
        '=================================================================
        Get
            TextWrap = mbTextWrap
        End Get
        Set(ByVal value As Boolean)
            '=================================================================
            mbTextWrap = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PageHeight() As Integer
        '=================================================================

        Get
            '=================================================================

            PageHeight = miPageHeight
        End Get
        Set(ByVal value As Integer)

            '=================================================================
            miPageHeight = CInt(value * HUNDREDTH_TO_PIXEL)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PaperBin() As Integer
        '=================================================================
        Get
            PaperBin = pprev.Document.DefaultPageSettings.PaperSource.RawKind

        End Get
        Set(ByVal value As Integer)
            miPaperBin = value
            Dim aa As PaperSource
            For Each aa In pprev.Document.PrinterSettings.PaperSources
                If aa.RawKind = value Then
                    pprev.Document.DefaultPageSettings.PaperSource = aa
                    Exit For
                End If
            Next
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property MarginTop() As Integer
        '=================================================================
        Get
            MarginTop = mDefaultMargins.Top

            '=================================================================
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miMarginTop = CInt(value * HUNDREDTH_TO_PIXEL)
            mMargins.Top = miMarginTop
            pprev.Document.DefaultPageSettings.Margins.Top = CInt(value * HUNDREDTH_TO_PIXEL)
            miMarginBottom = CInt(mrectPage.Bottom * HUNDREDTH_TO_PIXEL) - miMarginTop
            mMargins.Bottom = miMarginBottom

            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins
        End Set
    End Property

    Public Sub TextBox(ByVal sDataPrintValue As String, ByVal CurrentX As Integer, ByVal CurrentY As Integer, ByVal dWidth As Integer, _
        ByVal dHeight As Integer)
        Dim mPrntText As New PrintText

        With mPrntText
            .StartX = CurrentX
            .StartY = CurrentY
            .TextAlign = Me.TextAlign
            .TextColor = TextColor
            .TextFont = mfnt.Clone
            .TextAngle = TextAngle

            .Text = sDataPrintValue
        End With

        malCurrPage.Add(mPrntText)
    End Sub
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property MarginBottom() As Integer
        '=================================================================
        Get
            MarginBottom = miMarginBottom
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miMarginBottom = CInt(value * HUNDREDTH_TO_PIXEL)
            mMargins.Bottom = miMarginBottom
            pprev.Document.DefaultPageSettings.Margins.Bottom = miMarginBottom
            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property X2() As Integer
        '=================================================================
        Get
            X2 = miX2
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miX2 = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property LineSpacing() As Integer
        '=================================================================
        Get
            LineSpacing = miLineSpacing
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miLineSpacing = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PenWidth() As Integer

        Get
            PenWidth = miPenWidth
        End Get
        Set(ByVal Value As Integer)
            miPenWidth = CType(IIf(Value = 0, 1, Value), Integer)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PenColor() As Color
        '=================================================================
        Get
            PenColor = mclrPen
        End Get
        Set(ByVal value As Color)
            '=================================================================
            mclrPen = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BrushStyle() As Integer
        Get
            BrushStyle = miBrushStyle
        End Get
        Set(ByVal Value As Integer)
            miBrushStyle = Value

        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Copies() As Integer
        Get
            Copies = pprev.Document.DefaultPageSettings.PrinterSettings.Copies
        End Get
        Set(ByVal Value As Integer)
            miCopies = Value
            pprev.Document.DefaultPageSettings.PrinterSettings.Copies = CType(miCopies, Short)
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PaperWidth() As Integer
        '=================================================================
        Get

            PaperWidth = CInt(mrectPage.Width * HUNDREDTH_TO_PIXEL)
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miPaperWidth = CInt(value * HUNDREDTH_TO_PIXEL)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property PaperSize() As Integer
        '=================================================================
        Get
            '=================================================================
            PaperSize = pprev.Document.DefaultPageSettings.PaperSize.RawKind
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            Dim aa As PaperSize
            For Each aa In pprev.Document.PrinterSettings.PaperSizes()
                If aa.RawKind = value Then
                    pprev.Document.DefaultPageSettings.PaperSize = aa
                    Exit For
                End If
            Next
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MarginRight() As Integer
        '=================================================================
        Get

            MarginRight = CInt(mDefaultMargins.Right * HUNDREDTH_TO_PIXEL)
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miMarginRight = CInt(value * HUNDREDTH_TO_PIXEL)
            mMargins.Right = miMarginRight
            pprev.Document.DefaultPageSettings.Margins.Right = miMarginRight
            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property MarginLeft() As Integer
        '=================================================================
        Get
            MarginLeft = CInt(mDefaultMargins.Left * HUNDREDTH_TO_PIXEL)

        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miMarginLeft = CInt(value * HUNDREDTH_TO_PIXEL)
            mMargins.Left = miMarginLeft
            CurrentX = miMarginLeft
            pprev.Document.DefaultPageSettings.Margins.Left = miMarginLeft
            mDefaultMargins = pprev.Document.DefaultPageSettings.Margins


        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property PageWidth() As Integer
        '=================================================================

        Get
            PageWidth = miPageWidth
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miPageWidth = CInt(value * HUNDREDTH_TO_PIXEL)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property PageCount() As Integer
        '=================================================================
        Get
            PageCount = malPages.Count
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miPageCount = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Zoom() As Integer
        '=================================================================
        Get
            '=================================================================
            Zoom = miZoom
        End Get
        Set(ByVal value As Integer)
            '=================================================================
            miZoom = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property TableSep() As String
        '=================================================================
        Get
            TableSep = msTableSep
        End Get
        Set(ByVal value As String)
            '=================================================================
            msTableSep = value
            ' The first character separates columns, the second rows (TableSep = "|" & Chr(230)).
            msColSep = Mid(value, 1, 1)
            msRowSep = Mid(value, 2)
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Text() As String
        '=================================================================
        Get
            Text = CtlText
        End Get
        Set(ByVal value As String)
            '=================================================================
            CtlText = value

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property CtlText() As String

        Get
            CtlText = msCtlText
        End Get
        Set(ByVal value As String)

            Dim bIsRtf As Boolean = False
            If Not value Is Nothing Then
                If value.IndexOf("\rtf") >= 0 Then
                    oRtf.Rtf = value
                    bIsRtf = True
                    mbIsRtfDoc = bIsRtf
                End If
            End If

            If value IsNot Nothing AndAlso value.IndexOf(ControlChars.NullChar) >= 0 Then
                value = value.Substring(0, value.IndexOf(ControlChars.NullChar))
            End If

            msCtlText = value
            If bIsRtf Then

                Dim mPrntTextRtf As New PrintTextRtf
                With mPrntTextRtf
                    .StartX = CurrentX
                    .StartY = CurrentY
                    .TextAlign = Me.TextAlign
                    .TextColor = oRtf.SelectionColor
                    .TextFont = oRtf.SelectionFont.Clone
                    .TextAngle = TextAngle
                    .Text = value
                End With

                malCurrPage.Add(mPrntTextRtf)

            Else
                Dim mPrntText As New PrintText
                With mPrntText
                    .StartX = CurrentX
                    .StartY = CurrentY
                    .TextAlign = Me.TextAlign
                    .TextColor = TextColor
                    .TextFont = mfnt.Clone
                    .TextAngle = TextAngle

                    .Text = value
                    .TextTabStops = TextTabStops
                End With
                malCurrPage.Add(mPrntText)
            End If


        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property Paragraph() As String

        Get

            Paragraph = msCtlText
        End Get
        Set(ByVal value As String)

            msCtlText = value

            Dim mPrntText As New PrintParagraphText
            With mPrntText
                .StartX = CurrentX
                .StartY = CurrentY
                .TextAlign = MITAREXPrintControl.TextAlignSettings.taLeftTop    'bug 717, when a paragraph is sent in specifying alignment to right doesn't work
                .Text = value
                .TextFont = mfnt.Clone
                .TextColor = TextColor
                .IndentRight = IndentRight
                .IndentLeft = IndentLeft
            End With
            malCurrPage.Add(mPrntText)

            Using aa As Drawing.Graphics = CreateGraphics()
                Dim saSize As New SizeF(MarginRight - CurrentX, MarginBottom - CurrentY)
                Dim oFormat As StringFormat = StringFormat.GenericTypographic
                Dim sSize As Size = aa.MeasureString(value, mPrntText.TextFont, saSize, oFormat).ToSize
                CurrentY = CurrentY + sSize.Height
                CurrentX = MarginLeft
            End Using
        End Set
    End Property

    Public Sub KillDoc()
    End Sub
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TextAlign() As TextAlignSettings
        '=================================================================
        Get
            '=================================================================
            TextAlign = mtaTextAlign
        End Get
        Set(ByVal value As TextAlignSettings)
            '=================================================================
            mtaTextAlign = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Orientation() As OrientationSettings
        '=================================================================
        Get

            Orientation = CType(IIf(pprev.Document.DefaultPageSettings.Landscape, OrientationSettings.orLandscape, OrientationSettings.orPortrait), OrientationSettings)
        End Get
        Set(ByVal value As OrientationSettings)
            ' Set by the callers before a document starts (010 report preview, 235 notes printout).
            morOrientation = value
            pprev.Document.DefaultPageSettings.Landscape = (value = OrientationSettings.orLandscape)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property HdrFont() As Font
        '=================================================================
        Get
            HdrFont = mhdrFont
        End Get
        Set(ByVal value As Font)
            '=================================================================
            mhdrFont = value
        End Set
    End Property
    Public Overrides Property Font() As Font
        '=================================================================
        Get
            Font = If(mfnt, MyBase.Font)
        End Get
        Set(ByVal value As Font)
            '=================================================================
            mfnt = value

            Using aa As System.Drawing.Graphics = Me.CreateGraphics

                Dim gsize As Size = aa.MeasureString("S", mfnt).ToSize
                miCurrLineHeight = gsize.Height
            End Using
        End Set
    End Property

    Public Property isDashedLinePrinting() As Boolean
        '=================================================================
        Get
            '=================================================================
            isDashedLinePrinting = mbDashedLinePrinting
        End Get
        Set(ByVal value As Boolean)
            '=================================================================
            mbDashedLinePrinting = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public WriteOnly Property Table() As String
        '=================================================================
        Set(ByVal value As String)
            '=================================================================
            Dim lTmp As Integer
            Dim strHeader As String
            lTmp = InStr(value, msRowSep)
            strHeader = Mid(value, 1, lTmp)
            value = Mid(value, lTmp + 1, Len(value) - lTmp)
            AddTable(strHeader, String.Empty, value)
        End Set
    End Property

    'strFormat is a string containing the formatting of the table, "<8|12^12|12>8"
    'strHeader is the string to print as a table header (in our case, the column names)
    'strBody is the string containing the desired table
    Public Sub AddTable(ByVal strFormat As String, ByVal strHeader As String, ByVal strBody As String, _
    Optional ByVal clrHeader As Object = Nothing, Optional ByVal clrBody As Object = Nothing, _
    Optional ByVal bAppend As Boolean = False)
        '=================================================================
        Dim aColFormats As List(Of ColumnFormat)
        Dim amsgTmp() As String
        Dim cols() As String
        Dim aBodyTable As ArrayList
        Dim fmtTable As TableFormat
        Dim ht As Hashtable
        Dim alignToBorders() As String

        Dim msg_RowHeight As Integer 'row height
        Dim nCurRow As Integer 'used to set the CurrentY
        Dim sColumns() As String
        Dim oFormat As StringFormat
        Dim i As Integer
        Dim colTmp() As String
        Dim fmt As ColumnFormat
        Dim sTmp As String
        Dim sChar As String
        Dim j As Integer
        Dim szMeasure As Size

        ReDim cols(0)
        ReDim sColumns(0)

        cols(0) = msRowSep
        sColumns(0) = msColSep
        strFormat = strFormat.Replace(msRowSep, "")

        'Check for existing formats
        If mhtFormats.ContainsKey(strFormat) And strFormat.IndexOf("*") < 0 Then
            aColFormats = DirectCast(mhtFormats(strFormat), List(Of ColumnFormat))
        Else
            aColFormats = New List(Of ColumnFormat) 'New format

            alignToBorders = strFormat.Split(sColumns, System.StringSplitOptions.None)

            Dim sChars As String = String.Empty
            For i = 0 To alignToBorders.Length - 1
                sChars = alignToBorders(i)
                sChar = String.Empty
                fmt = New ColumnFormat
                For j = 0 To sChars.Length - 1
                    sChar = sChars.Chars(j)
                    Select Case sChar
                        Case "<" : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Left
                        Case "^" : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Center
                        Case ">" : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Right
                        Case "=" : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Justify
                        Case "+" : fmt.AlignVertical = ColumnFormat.AlignVerticalSettings.Center
                        Case "_" 'Do nothing (default)
                        Case "-" : fmt.AlignVertical = ColumnFormat.AlignVerticalSettings.Bottom
                        Case "*"
                            fmt.AlignToTextAlign = True
                            'TextAlign logic
                            Select Case TextAlign
                                Case TextAlignSettings.taCenterMiddle, TextAlignSettings.taCenterTop : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Center
                                Case TextAlignSettings.taLeftMiddle, TextAlignSettings.taLeftTop : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Left
                                Case Else : fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Right
                            End Select
                        Case "~" '"~" Means Prevent word wrap
                            If mbTextWrap Then
                                fmt.PreventWordWrap = False
                            Else
                                fmt.PreventWordWrap = True
                            End If
                        Case "!"
                            fmt.DrawVerticalBorder = True
                        Case Else
                            'Get width, it's the last character so exit loop
                            sTmp = sChars.Substring(j)
                            fmt.Width = CInt(Val(sTmp))
                            Exit For
                    End Select
                Next
                aColFormats.Add(fmt)
            Next

            'Cache the format for future reuse
            mhtFormats(strFormat) = aColFormats
        End If

        If Not String.IsNullOrEmpty(strHeader) Then
            'Remove the last trailing RowSeparator and split into array of rows.
            If strHeader.Chars(strHeader.Length - 1) = msRowSep Then strHeader = strHeader.Substring(0, strHeader.Length - 1)

            amsgTmp = strHeader.Split(cols, StringSplitOptions.None)

            ht = New Hashtable
            aBodyTable = New ArrayList
            'Put it in table
            fmtTable = New TableFormat(mfnt)
            With fmtTable
                .CurrentX = CurrentX
                .CurrentY = CurrentY
                .TextAlign = Me.TextAlign
                .IsOverlay = Me.mbOverlay
            End With
            fmtTable.Columns = aColFormats
            fmtTable.PrintFont = HdrFont
            ht(fmtTable) = aBodyTable
            malCurrPage.Add(ht)

            Using aa As Drawing.Graphics = CreateGraphics()
                For i = 0 To amsgTmp.Length - 1
                    colTmp = amsgTmp(i).Split(sColumns, StringSplitOptions.None)
                    nCurRow = CurrentY
                    oFormat = StringFormat.GenericTypographic
                    msg_RowHeight = CInt(miCurrLineHeight)
                    oFormat.Trimming = StringTrimming.None
                    aBodyTable.Add(colTmp)


                    If LineSpacing > 0 Then
                        msg_RowHeight = LineSpacing + 7   'bug 2103 "Lines Appear in Adjacent Rows on Printed Presentation"
                    Else
                        'Measure each row in the sent string
                        For j = 0 To colTmp.Length - 1
                            szMeasure = aa.MeasureString(colTmp(j), Font, New SizeF(CInt(aColFormats(j).Width), 1000), oFormat).ToSize
                            If szMeasure.Height > msg_RowHeight Then msg_RowHeight = szMeasure.Height
                        Next
                    End If


                    'Print each row in the sent string
                    CurrentY = CurrentY + msg_RowHeight
                    CurrentY = CurrentY
                Next
            End Using
            If Not mbOverlay Then
                CurrentY = CurrentY + CInt(amsgTmp.Length * miCurrLineHeight)
                CurrentY = CurrentY
            End If
        End If

        If Not String.IsNullOrEmpty(strBody) Then
            'Remove the last trailing RowSeparator and split into array of rows.
            If strBody.Chars(strBody.Length - 1) = msRowSep Then strBody = strBody.Substring(0, strBody.Length - 1)

            amsgTmp = strBody.Split(cols, StringSplitOptions.None)

            ht = New Hashtable
            aBodyTable = New ArrayList
            'Put it in table
            fmtTable = New TableFormat(New Font(mfnt, mfnt.Style))
            With fmtTable
                .CurrentX = CurrentX
                .CurrentY = CurrentY
                .TextAlign = Me.TextAlign
                .IsOverlay = Me.mbOverlay
            End With
            fmtTable.Columns = aColFormats
            ht(fmtTable) = aBodyTable
            malCurrPage.Add(ht)

            Using aa As Drawing.Graphics = CreateGraphics()
                For i = 0 To amsgTmp.Length - 1
                    colTmp = amsgTmp(i).Split(sColumns, StringSplitOptions.None)
                    nCurRow = CurrentY
                    oFormat = StringFormat.GenericTypographic
                    msg_RowHeight = CInt(miCurrLineHeight)
                    If mbTextWrap Then
                        If CType(oFormat.FormatFlags, Integer) <> (CType(oFormat.FormatFlags, Integer) And Not CType(StringFormatFlags.NoWrap, Integer)) Then
                            oFormat.FormatFlags = oFormat.FormatFlags And Not StringFormatFlags.NoWrap
                        End If
                    End If
                    oFormat.Trimming = StringTrimming.None
                    aBodyTable.Add(colTmp)


                    If LineSpacing > 0 Then
                        msg_RowHeight = LineSpacing + 7   'bug 2103 "Lines Appear in Adjacent Rows on Printed Presentation"
                    Else
                        'Measure each row in the sent string
                        For j = 0 To colTmp.Length - 1
                            szMeasure = aa.MeasureString(colTmp(j), Font, New SizeF(CInt(aColFormats(j).Width), 1000), oFormat).ToSize
                            If szMeasure.Height > msg_RowHeight Then msg_RowHeight = szMeasure.Height
                        Next
                    End If


                    'Print each row in the sent string
                    CurrentY = CurrentY + msg_RowHeight + 2
                    CurrentY = CurrentY
                Next
            End Using
        End If

        If CurrentY > MarginBottom - miFooterHeight Then
            If Not isDashedLinePrinting Then NewPage()
        End If
    End Sub

    Private Function MeasureString(ByVal str As String) As Size
        '=================================================================
        Using aa As Drawing.Graphics = CreateGraphics()

            Return aa.MeasureString(str, mfnt).ToSize
        End Using
        '=================================================================
    End Function
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Measure() As String
        '=================================================================
        Get
            '=================================================================
            Measure = msMeasure
        End Get
        Set(ByVal value As String)
            miTextWid = MeasureString(value).Width
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CalcTable() As String
        '=================================================================
        Get
            '=================================================================
            CalcTable = msCalcTable
        End Get
        Set(ByVal Value As String)
            '=================================================================
            Dim cols() As String
            Dim cols1() As String
            Dim nRight As Integer
            Dim i As Integer
            Dim sTmp As String
            Dim sTmp2 As String
            Dim j As Integer

            ReDim cols(0)
            cols(0) = msRowSep
            Dim sColumns() As String
            ReDim sColumns(0)
            sColumns(0) = msColSep

            cols1 = Value.Split(sColumns, System.StringSplitOptions.None)
            sTmp = String.Empty
            For i = 0 To cols1.Length - 1
                sTmp = cols1(i)
                sTmp2 = String.Empty
                For j = 0 To sTmp.Length - 1
                    If Char.IsDigit(sTmp.Chars(j)) Then
                        sTmp2 = sTmp.Substring(j)
                        nRight = nRight + CInt(Val(sTmp2))
                        Exit For
                    End If
                Next
            Next

            TextWid = nRight

        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TableBorder() As TableBorderSettings
        '=================================================================
        Get
            '=================================================================
            TableBorder = mtbTableBorder
        End Get
        Set(ByVal value As TableBorderSettings)
            '=================================================================
            mtbTableBorder = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Device() As String
        '=================================================================
        Get
            '=================================================================
            Device = pprev.Document.PrinterSettings.PrinterName

        End Get
        Set(ByVal value As String)
            '=================================================================
            msDevice = value
            pprev.Document.PrinterSettings.PrinterName = value
        End Set
    End Property

    Public Sub StartOverlay(ByVal iPage As Integer, ByVal bPreserve As Boolean)

        malCurrPage = malPages(iPage - 1)
        mbOverlayPreserve = bPreserve
        mbOverlay = True
    End Sub
    Public Sub EndOverlay()
        '=================================================================
        mbOverlay = False
    End Sub

    Public Sub PrintDoc(Optional ByVal bChoose As Boolean = False, Optional ByVal iStartPage As Integer = 0, Optional ByVal iEndPage As Integer = 0)
        '=================================================================
        Dim oController As System.Drawing.Printing.StandardPrintController
        Dim oDoc As System.Drawing.Printing.PrintDocument
        Dim i, j As Integer
        If pprev.Document Is Nothing Then
            pprev.Document = ActivePrinter.ActivePrintDocument
            mrectPage = pprev.Document.PrinterSettings.DefaultPageSettings.Bounds
        End If

        oDoc = pprev.Document
        If Not mbPreviewStartPageHandled Then
            AddHandler oDoc.PrintPage, AddressOf Me.OnStartPage
            mbPreviewStartPageHandled = True
        End If
        miOrigPrintPageNum = miPrintPageNum
        If pprev.Document.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
            oDoc.PrinterSettings.FromPage = 1
            oDoc.PrinterSettings.ToPage = malPages.Count
        Else
            oDoc.PrinterSettings.FromPage = mPrinter.PrinterSettings.FromPage
            oDoc.PrinterSettings.ToPage = mPrinter.PrinterSettings.ToPage
            miPrintPageNum = oDoc.PrinterSettings.FromPage
        End If
        oDoc.OriginAtMargins = True

        oDoc.PrinterSettings.DefaultPageSettings.Margins.Top = Me.MarginTop
        oDoc.PrinterSettings.DefaultPageSettings.Margins.Left = Me.MarginLeft
        oDoc.PrinterSettings.DefaultPageSettings.Margins.Right = Me.MarginRight
        oDoc.PrinterSettings.DefaultPageSettings.Margins.Bottom = Me.MarginBottom

        Dim Margins As System.Drawing.Printing.Margins = pprev.Document.PrinterSettings.DefaultPageSettings.Margins
        mMargins.Left = Margins.Left
        mMargins.Top = Margins.Top
        mMargins.Right = Margins.Right
        mMargins.Bottom = Margins.Bottom

        Margins = Nothing
        oDoc = Nothing
        pprev.Printing = True
        mbPrinting = True
        oController = New StandardPrintController
        pprev.Document.PrintController = oController

        If pprev.Document.PrinterSettings.MaximumCopies > 1 Then
            pprev.Document.Print()
            If mbRtfPagesCalced And malPages.Count > 1 Then
                For j = 2 To malPages.Count
                    miPrintPageNum = j
                    pprev.Document.Print()

                Next
            End If
        Else
            For i = 1 To pprev.Document.PrinterSettings.Copies
                pprev.Document.Print()
                'now print rest of pages
                If mbRtfPagesCalced And malPages.Count > 1 Then
                    For j = 2 To malPages.Count
                        miPrintPageNum = j
                        pprev.Document.Print()

                    Next
                End If
            Next i
        End If
        mbPrinting = False
        pprev.Printing = False
        pprev.Invalidate()
        pprev.Update()

    End Sub

    Public Sub OnStartPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim objs As ArrayList
        Dim msg_Row() As String
        Dim bAlign As Boolean
        Dim i As Integer
        Dim gSize As Size
        Dim nLColumnIndex As Integer

        Dim RowHeight As Integer 'row height
        Dim oGraphic As Drawing.Graphics
        Dim oFormat As StringFormat
        Dim lColIndex As Integer
        Dim lRowIndex As Integer
        Dim lgHdr As Object
        Dim fnt As Font
        Dim sTmp As String
        Dim sngZoom As Single
        Dim sngDevZoom As Single
        Dim oTblFormat As TableFormat
        Dim ht As Hashtable
        Dim gArray As ArrayList
        Dim fmt As ColumnFormat
        Dim dColwidth As Single
        Dim dNextWidth As Single
        Dim mPrntLine As PrintLine
        Dim mPrntRect As PrintRect
        Dim mPrntPhoto As PrintImage
        Dim mPrntText As PrintText
        Dim amsgTmp() As String
        Dim mPrntTextPara As PrintParagraphText
        Dim mPrntTextRtf As PrintTextRtf
        Dim iCnt As Integer
        Dim dMartxt As Single
        Dim dHt As Integer
        Dim theRegex As Regex
        Dim iMatchCount As Integer
        Dim dLnCol As Double
        Dim aryPagBreak(,) As Integer
        Dim lTot As Integer
        Dim lTot1 As Integer
        Dim Col1 As Integer


        If malPages.Count <= 0 Then
            pprev.Clear()
            Exit Sub
        End If
        Try


            oGraphic = e.Graphics
            sngZoom = 1!
            sngDevZoom = CSng(pprev.ZoomPercentage)
            msngCurrZoom = sngDevZoom
            With oGraphic
                .TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                .InterpolationMode = Drawing2D.InterpolationMode.High
            End With
            If mbPrinting Then
                sngZoom = PIXEL_TO_HUNDREDTH
                sngDevZoom = 1
            End If
            oFormat = StringFormat.GenericTypographic
            oFormat.[Alignment] = StringAlignment.Near
            oFormat.LineAlignment = StringAlignment.Near
            lColIndex = 0
            lRowIndex = 0
            bAlign = False
            If Not mbPageOverflow Then
                If miPrintPageNum = 0 Then
                    miPrintPageNum = 1
                End If
            End If
            objs = malPages(miPrintPageNum - 1)
            If mbPrinting Then
                lColIndex = e.MarginBounds.Left
                lRowIndex = e.MarginBounds.Top
            Else
                'bug 3796
                RowHeight = CInt(e.MarginBounds.Top * sngDevZoom)
            End If
            mbPageOverflow = False
            For Each lgHdr In objs
                If Not mbPageOverflow And TypeOf lgHdr Is Hashtable Then
                    ht = CType(lgHdr, Hashtable)
                    'Now loop through each table format and extract table
                    If Not mlastTable Is Nothing Then
                        'we need to start with the last table printed
                        'since we are not at it yet, move on
                        If Not ht.Equals(mlastTable) Then Continue For
                    End If
                    mlastTable = Nothing

                    For Each oTblFormat In ht.Keys
                        If Not mlastTblFormat Is Nothing Then
                            'we need to start with the last table printed
                            'since we are not at it yet, move on
                            If Not oTblFormat.Equals(mlastTblFormat) Then Continue For
                        End If
                        mlastTblFormat = Nothing


                        fnt = New Font(oTblFormat.PrintFont.FontFamily, oTblFormat.PrintFont.SizeInPoints * sngDevZoom, oTblFormat.PrintFont.Style)
                        gArray = CType(ht(oTblFormat), ArrayList)
                        RowHeight = CInt((oTblFormat.CurrentY - lRowIndex) * sngDevZoom) 'scale table position to new body zoom
                        bAlign = False

                        'bug 3577 need to use single column width for each column measurement 
                        'instead of total width
                        For Each msg_Row In gArray 'Cycle through the lines of the table
                            nLColumnIndex = CInt((oTblFormat.CurrentX - lColIndex) * sngDevZoom) 'scale table position to new body zoom
                            If Not mlastRow Is Nothing AndAlso Not msg_Row.Equals(mlastRow) Then
                                'If mlastRow isn't nothing, we haven't
                                'hit it yet. Continue
                                Continue For
                            ElseIf mlastRow IsNot Nothing AndAlso mlastRow.Equals(msg_Row) Then
                                'We have hit mlastRow. Now setting to nothing
                                'next line will start to execute code
                                mlastRow = Nothing
                                Continue For
                            End If
                            i = 0
                            For Each sTmp In msg_Row
                                'bug 3338
                                fmt = oTblFormat.Columns(i)
                                If fmt.Width <= 0 Then GoTo NextCol
                                oFormat.[Alignment] = StringAlignment.Near
                                If fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Left Then
                                    oFormat.[Alignment] = StringAlignment.Near
                                ElseIf fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Center _
                                        Or oTblFormat.TextAlign = TextAlignSettings.taLeftTop Then
                                    'bug 1379 "Centring of a paragraph in the adv header banner seems to work the wrong way"
                                    oFormat.[Alignment] = StringAlignment.Center
                                ElseIf fmt.AlignHorizontal = ColumnFormat.AlignHorizontalSettings.Right Then
                                    oFormat.[Alignment] = StringAlignment.Far
                                End If
                                dColwidth = CSng(fmt.Width * sngDevZoom)

                                gSize = oGraphic.MeasureString(sTmp, fnt, CInt(dColwidth), oFormat).ToSize
                                dNextWidth = nLColumnIndex + dColwidth
                                If dNextWidth > (e.PageBounds.Right - MarginLeft) * sngDevZoom Then 'bug 1763
                                    'total column does not fit - may fit if wordwrap turned off
                                    dColwidth = (e.PageBounds.Right - MarginLeft) * sngDevZoom - nLColumnIndex
                                End If
                                If fmt.PreventWordWrap Then
                                    oFormat.FormatFlags = oFormat.FormatFlags Or StringFormatFlags.NoWrap
                                Else
                                    oFormat.FormatFlags = oFormat.FormatFlags And Not StringFormatFlags.NoWrap
                                End If

                                'Add a little offset to indicate new column
                                If bAlign And oFormat.[Alignment] = StringAlignment.Near Then
                                    nLColumnIndex = nLColumnIndex + 5  'Align column headings
                                End If

                                oGraphic.DrawString(sTmp, fnt, Drawing.Brushes.Black, New RectangleF(nLColumnIndex * sngZoom, RowHeight * sngZoom, dColwidth * sngZoom, 1000), oFormat)
                                nLColumnIndex = nLColumnIndex + CInt(dColwidth)
                                If nLColumnIndex >= (e.PageBounds.Right - MarginLeft) * sngDevZoom Then
                                    'out of room
                                    Exit For
                                End If
                                bAlign = False
                                If oFormat.[Alignment] = StringAlignment.Far Then bAlign = True 'Always align columns after a right-aligned column

NextCol:
                                i = i + 1
                            Next
                            sTmp = Nothing
                            RowHeight = RowHeight + (gSize.Height + 2)
                        Next
                        msg_Row = Nothing

                        If mbPageOverflow Then
                            'end table loop
                            Exit For
                        End If
                    Next
                    oTblFormat = Nothing
                ElseIf TypeOf lgHdr Is PrintLine Then
                    mPrntLine = CType(lgHdr, PrintLine)
                    With mPrntLine
                        Using sKwiktag As New Pen(.PenColor, .PenWidth)
                        If .PenStyle = 2 Then 'dashed line
                            sKwiktag.DashStyle = Drawing2D.DashStyle.Dash
                        End If
                        oGraphic.DrawLine(sKwiktag, ((.StartX - lColIndex) * sngZoom) * sngDevZoom, ((.StartY - lRowIndex) * sngZoom) * sngDevZoom, ((.EndX - lColIndex) * sngZoom) * sngDevZoom, ((.EndY - lRowIndex) * sngZoom) * sngDevZoom)
                        End Using
                    End With
                ElseIf TypeOf lgHdr Is PrintRect Then
                    mPrntRect = CType(lgHdr, PrintRect)
                    Dim rtRect As New Drawing.Rectangle(CInt(((mPrntRect.rect.Left - lColIndex) * sngZoom) * sngDevZoom) _
                                , CInt(((mPrntRect.rect.Top - lRowIndex) * sngZoom) * sngDevZoom), CInt((mPrntRect.rect.Width * sngZoom) * sngDevZoom) _
                                , CInt((mPrntRect.rect.Height * sngZoom) * sngDevZoom))
                    With mPrntRect
                        Using sBrush As New SolidBrush(.BrushColor), sPen As New Drawing.Pen(.PenColor, .PenWidth)
                            oGraphic.FillRectangle(sBrush, rtRect)
                            oGraphic.DrawRectangle(sPen, rtRect)
                        End Using
                    End With
                ElseIf TypeOf lgHdr Is PrintImage Then
                    mPrntPhoto = CType(lgHdr, PrintImage)
                    Dim rtPict As New Drawing.Rectangle(CInt(((mPrntPhoto.rect.Left - lColIndex) * sngZoom) * sngDevZoom) _
                                , CInt(((mPrntPhoto.rect.Top - lRowIndex) * sngZoom) * sngDevZoom), CInt((mPrntPhoto.rect.Width * sngZoom) * sngDevZoom) _
                                , CInt((mPrntPhoto.rect.Height * sngZoom) * sngDevZoom))
                    With mPrntPhoto
                        oGraphic.DrawImage(.img, rtPict)
                    End With

                ElseIf TypeOf lgHdr Is PrintText Then
                    mPrntText = CType(lgHdr, PrintText)
                    With mPrntText
                        fnt = New Font(.TextFont.FontFamily, .TextFont.SizeInPoints * sngDevZoom, .TextFont.Style)
                        Dim gSizeF As SizeF = oGraphic.MeasureString(.Text, fnt)
                        Dim rtRectText As New Drawing.RectangleF(((.StartX - lColIndex) * sngZoom) * sngDevZoom _
                            , ((.StartY - lRowIndex) * sngZoom) * sngDevZoom, (TextWid * sngZoom) * sngDevZoom _
                            , (gSizeF.Height * sngZoom) * sngDevZoom)
                        Dim strPrintVal As String = .Text
                        Dim SCurrX As Integer = CInt((.StartX - lColIndex) * sngDevZoom) 'bug 1068
                        Dim SCurrY As Integer = CInt((.StartY - lRowIndex) * sngDevZoom) 'bug 1068
                        If .TextAlign = TextAlignSettings.taLeftMiddle _
                        Or .TextAlign = TextAlignSettings.taLeftTop Then
                            oFormat.[Alignment] = StringAlignment.Near
                        ElseIf .TextAlign = TextAlignSettings.taCenterMiddle _
                        Or .TextAlign = TextAlignSettings.taCenterTop Then
                            oFormat.[Alignment] = StringAlignment.Center
                        Else
                            oFormat.[Alignment] = StringAlignment.Far
                        End If
                        Dim oNewMatrix As System.Drawing.Drawing2D.Matrix = e.Graphics.Transform
                        Dim m As System.Drawing.Drawing2D.Matrix = e.Graphics.Transform.Clone
                        If .TextAngle > 0 Then
                            'bug 412
                            oFormat.FormatFlags = oFormat.FormatFlags Or StringFormatFlags.DirectionVertical
                            oFormat.Alignment = StringAlignment.Near
                            oFormat.LineAlignment = StringAlignment.Far
                            oNewMatrix.RotateAt(.TextAngle - 90, New Drawing.Point(CInt((((.StartX - lColIndex) * sngZoom) * sngDevZoom)), _
                             CInt(((.StartY - lRowIndex) * sngZoom) * sngDevZoom + (rtRectText.Height / 2.0F) * sngZoom * sngDevZoom))) 'bug 3737 Rotation of vertical text changes when other text is rotated on screen
                            e.Graphics.Transform = oNewMatrix
                            SCurrY = SCurrY + CInt(rtRectText.Height * sngDevZoom * sngZoom) 'bug 750 Rotated text on PDF,LDF and Company report are not printing correctly
                            oGraphic.DrawString(strPrintVal, fnt, New SolidBrush(.TextColor), SCurrX * sngZoom, SCurrY * sngZoom, oFormat)
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionVertical)
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionRightToLeft)
                            oFormat.LineAlignment = StringAlignment.Near
                        Else
                            'bug 412
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionVertical)
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionRightToLeft)
                            oFormat.LineAlignment = StringAlignment.Near
                            If Len(.TextTabStops) > 0 Then
                                amsgTmp = Split(.TextTabStops, ",")
                                ReDim mssTextTabStops(UBound(amsgTmp))

                                For i = 0 To UBound(amsgTmp)
                                    If amsgTmp(i) <> Nothing Then
                                        mssTextTabStops(i) = CType(amsgTmp(i), Single) * sngZoom * sngDevZoom
                                    End If
                                Next i

                                oFormat.SetTabStops(0, mssTextTabStops)
                            End If
                            oGraphic.DrawString(strPrintVal, fnt, New SolidBrush(.TextColor), New RectangleF(SCurrX * sngZoom, SCurrY * sngZoom, PageWidth * sngZoom * sngDevZoom - SCurrX * sngZoom, PageHeight * sngZoom * sngDevZoom - SCurrY * sngZoom), oFormat)
                        End If
                        e.Graphics.Transform = m
                    End With
                ElseIf TypeOf lgHdr Is PrintParagraphText Then
                    mPrntTextPara = CType(lgHdr, PrintParagraphText)
                    With mPrntTextPara
                        fnt = New Font(.TextFont.FontFamily, .TextFont.SizeInPoints * sngDevZoom, .TextFont.Style)
                        Dim gSizeF As SizeF = MeasureString(.Text)
                        Dim rtRectText As New Drawing.RectangleF(((.StartX - lColIndex) * sngZoom) * sngDevZoom _
                            , ((.StartY - lRowIndex) * sngZoom) * sngDevZoom, (TextWid * sngZoom) * sngDevZoom _
                            , (gSizeF.Height * sngZoom) * sngDevZoom)
                        Dim strPrintVal As String = .Text
                        Dim SCurrX As Integer = CInt((.StartX - lColIndex) * sngDevZoom) 'bug 1068
                        Dim SCurrY As Integer = CInt((.StartY - lRowIndex) * sngDevZoom) 'bug 1068
                        If .TextAlign = TextAlignSettings.taLeftMiddle _
                        Or .TextAlign = TextAlignSettings.taLeftTop Then
                            oFormat.[Alignment] = StringAlignment.Near
                        ElseIf .TextAlign = TextAlignSettings.taCenterMiddle _
                        Or .TextAlign = TextAlignSettings.taCenterTop Then
                            oFormat.[Alignment] = StringAlignment.Center
                        Else
                            oFormat.[Alignment] = StringAlignment.Far
                        End If
                        Dim oNewMatrix As System.Drawing.Drawing2D.Matrix = e.Graphics.Transform
                        Dim m As System.Drawing.Drawing2D.Matrix = e.Graphics.Transform.Clone
                        If .TextAngle > 0 Then
                            'bug 412
                            oFormat.FormatFlags = oFormat.FormatFlags Or StringFormatFlags.DirectionVertical
                            oFormat.Alignment = StringAlignment.Near
                            oFormat.LineAlignment = StringAlignment.Far
                            oNewMatrix.RotateAt(.TextAngle - 90, New Drawing.Point(CInt(((.StartX - lColIndex) * sngZoom) * sngDevZoom + (rtRectText.Width / 2.0F) * sngZoom * sngDevZoom), _
                             CInt(((.StartY - lRowIndex) * sngZoom) * sngDevZoom + (rtRectText.Height / 2.0F) * sngZoom * sngDevZoom))) 'bug 3737 Rotation of vertical text changes when other text is rotated on screen
                            e.Graphics.Transform = oNewMatrix
                            SCurrY = SCurrY + CInt(rtRectText.Height * sngDevZoom * sngZoom) 'bug 750 Rotated text on PDF,LDF and Company report are not printing correctly
                            oGraphic.DrawString(strPrintVal, fnt, New SolidBrush(.TextColor), SCurrX * sngZoom, SCurrY * sngZoom, oFormat)
                        Else
                            'bug 412
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionVertical)
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionRightToLeft)
                            oFormat.LineAlignment = StringAlignment.Near
                            oGraphic.DrawString(strPrintVal, fnt, New SolidBrush(.TextColor), New RectangleF(SCurrX * sngZoom, SCurrY * sngZoom, PageWidth * sngZoom * sngDevZoom - (.IndentLeft * sngZoom * sngDevZoom + .IndentRight * sngZoom * sngDevZoom), PageHeight * sngZoom * sngDevZoom - SCurrY * sngZoom), oFormat)
                        End If
                        e.Graphics.Transform = m
                    End With
                ElseIf TypeOf lgHdr Is PrintTextRtf Then

                    If mbPrinting = True Then
                        sngZoom = 0.94
                    End If
                    mPrntTextRtf = CType(lgHdr, PrintTextRtf)
                    With mPrntTextRtf
                        fnt = New Font(.TextFont.FontFamily, .TextFont.SizeInPoints * sngDevZoom, .TextFont.Style)

                        Dim gSizeF As SizeF = oGraphic.MeasureString(.Text, fnt)
                        Dim SCurrX As Integer = CInt(CInt(IIf(.StartX < lColIndex, lColIndex, .StartX - lColIndex + lColIndex)) * sngDevZoom) 'bug 1852
                        'PDG overlay problems in duplex printing at narrow margins.
                        Dim SCurrY As Integer = CInt(CInt(IIf(.StartY < lRowIndex, lRowIndex, .StartY - lRowIndex + lRowIndex)) * sngDevZoom) 'bug 1852
                        If miPrintPageNum > 1 Then SCurrY = SCurrX 'bug 241
                        Dim rtRectText As New Drawing.RectangleF(SCurrX * sngZoom, SCurrY * sngZoom, gSizeF.Width * sngZoom * sngDevZoom, gSizeF.Height * sngZoom * sngDevZoom)
                        Dim strPrintVal As String = .Text

                        If mbPrinting = False Then 'bug 461 Print Preview of pdg or ldf whose margins are too large to be readable
                            SCurrX = SCurrX + CInt(e.MarginBounds.Left * sngDevZoom) 'bug 1068
                            SCurrY = SCurrY + CInt(e.MarginBounds.Top * sngDevZoom) 'bug 1068
                        End If

                        If .TextAlign = TextAlignSettings.taLeftMiddle _
                        Or .TextAlign = TextAlignSettings.taLeftTop Then
                            oFormat.[Alignment] = StringAlignment.Near
                        ElseIf .TextAlign = TextAlignSettings.taCenterMiddle _
                        Or .TextAlign = TextAlignSettings.taCenterTop Then
                            oFormat.[Alignment] = StringAlignment.Center
                        Else
                            oFormat.[Alignment] = StringAlignment.Far
                        End If
                        Dim oNewMatrix As System.Drawing.Drawing2D.Matrix = e.Graphics.Transform
                        Dim m As System.Drawing.Drawing2D.Matrix = e.Graphics.Transform.Clone
                        If .TextAngle > 0 Then
                            'bug 412
                            oFormat.FormatFlags = oFormat.FormatFlags Or StringFormatFlags.DirectionVertical
                            oFormat.Alignment = StringAlignment.Near
                            oFormat.LineAlignment = StringAlignment.Far
                            oNewMatrix.RotateAt(.TextAngle - 90, New Drawing.Point(CInt(((.StartX - lColIndex) * sngZoom) * sngDevZoom + (rtRectText.Width / 2.0F) * sngZoom * sngDevZoom), _
                             CInt(((.StartY - lRowIndex) * sngZoom) * sngDevZoom + (rtRectText.Height / 2.0F) * sngZoom * sngDevZoom)))
                            e.Graphics.Transform = oNewMatrix
                            SCurrY = SCurrY + CInt(rtRectText.Height * sngDevZoom * sngZoom) 'bug 750 Rotated text on PDF,LDF and Company report are not printing correctly
                        Else
                            'bug 412
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionVertical)
                            oFormat.FormatFlags = oFormat.FormatFlags And Not (StringFormatFlags.DirectionRightToLeft)
                            oFormat.LineAlignment = StringAlignment.Near
                        End If

                        'enter text
                        dMartxt = 0
                        dMartxt = CType((e.MarginBounds.Right - SCurrX) * sngDevZoom, Single)
                        If (nLColumnIndex + dMartxt > (e.MarginBounds.Right - SCurrX) * sngDevZoom) Then
                            dMartxt = (e.MarginBounds.Right - SCurrX) * sngDevZoom - nLColumnIndex * sngDevZoom
                        End If
                        dHt = e.PageBounds.Height 'bug 1068
                        mrtf.ZoomFactor = sngDevZoom

                        'bug 3458
                        Dim tmp As String()
                        tmp = strPrintVal.Split(New String() {"\fs"}, StringSplitOptions.None)
                        strPrintVal = String.Empty
                        For Each sTmp In tmp
                            If strPrintVal.Length > 0 AndAlso Char.IsNumber(sTmp.Chars(0)) Then
                                'set font size of segment
                                Dim amsg() As String = sTmp.Split(" ")
                                Dim lSize As Integer = CInt(Val(amsg(0)))
                                sTmp = "\fs" & (CInt((lSize * sngDevZoom))).ToString & sTmp.Substring(lSize.ToString.Length)
                            End If
                            strPrintVal = strPrintVal & sTmp
                        Next


                        'bug 2845
                        mrtf.Rtf = strPrintVal

                        iCnt = 0
                        Col1 = miPrintPageNum 'bug 2459 Page 1 of task A(1)001 has paging that is slightly off.
                        Dim rtRect As New Drawing.Rectangle(CInt(SCurrX * sngZoom), CInt(SCurrY * sngZoom), CInt(dMartxt * sngZoom), CInt(dHt * sngZoom * sngDevZoom))

                        Dim intlines As Integer
                        intlines = CInt(IIf(morOrientation = OrientationSettings.orPortrait, 45, 35))

                        theRegex = New Regex("\n", RegexOptions.IgnoreCase)

                        strPrintVal = CType(mrtf, RichTextBox).Text
                        iMatchCount = theRegex.Matches(strPrintVal).Count
                        Dim iLineCnt As Integer = 0

                        dLnCol = iMatchCount / intlines
                        iLineCnt = CInt(dLnCol)
                        If dLnCol > iLineCnt Then
                            iLineCnt = iLineCnt + 1
                        End If

                        If Not mbRtfPagesCalced Then
                            If iLineCnt <= 1 Then
                                mPrntTextRtf.TextFromChar = 0
                                mPrntTextRtf.TextToChar = CType(mrtf, RichTextBox).TextLength
                            Else
                                lTot = 0
                                lTot1 = CType(mrtf, RichTextBox).TextLength
                                Dim chunk As String = ""
                                Dim iStartPg As Boolean = True
                                Dim lChrCntChunk As Integer = 0
                                Dim lChrPosEnd As Integer = 0
                                Dim lNewLineCnt As Integer = 0
                                Dim lGetCharEnd As Integer = 0
                                Dim lGetLineCnt As Integer = 0
                                ReDim aryPagBreak(2, 0)
                                If morOrientation = OrientationSettings.orPortrait Then
                                    lGetCharEnd = 14 * 6 + 38
                                    If mbPrinting = True Then
                                        lGetLineCnt = CInt((PageHeight - mPrntTextRtf.StartY) / 13)
                                    Else
                                        lGetLineCnt = CInt((PageHeight - mPrntTextRtf.StartY) / 21)
                                    End If
                                Else
                                    lGetCharEnd = 14 * 7 + 52
                                    If mbPrinting = True Then
                                        lGetLineCnt = CInt((PageHeight - mPrntTextRtf.StartY) / 16)
                                    Else
                                        lGetLineCnt = CInt((PageHeight - mPrntTextRtf.StartY) / 24)
                                    End If


                                End If

                                lChrPosEnd = 0
                                For i = 1 To iMatchCount - 1
                                    lNewLineCnt = lNewLineCnt + 1
                                    If i + 1 = iMatchCount Then
                                        lChrPosEnd = lTot1
                                    Else
                                        lChrPosEnd = theRegex.Matches(strPrintVal)(i).Index
                                    End If
                                    chunk = strPrintVal.Substring(lChrCntChunk, lChrPosEnd - lChrCntChunk)
                                    If chunk.Length > lGetCharEnd Then
                                        'add extra lines
                                        lNewLineCnt = lNewLineCnt + CInt(chunk.Length / lGetCharEnd)
                                    End If

                                    If iStartPg = True Then
                                        'first page
                                        If lNewLineCnt >= lGetLineCnt Then
                                            'finished a page break
                                            ReDim Preserve aryPagBreak(2, aryPagBreak.GetUpperBound(1) + 1)
                                            aryPagBreak(1, aryPagBreak.GetUpperBound(1)) = lTot
                                            aryPagBreak(2, aryPagBreak.GetUpperBound(1)) = lChrPosEnd
                                            lTot = lChrPosEnd
                                            lNewLineCnt = 0
                                            'new page
                                            iStartPg = False


                                        End If
                                    End If

                                    If lNewLineCnt >= intlines Then
                                        'finished a page break
                                        ReDim Preserve aryPagBreak(2, aryPagBreak.GetUpperBound(1) + 1)
                                        aryPagBreak(1, aryPagBreak.GetUpperBound(1)) = lTot
                                        aryPagBreak(2, aryPagBreak.GetUpperBound(1)) = lChrPosEnd
                                        lTot = lChrPosEnd
                                        lNewLineCnt = 0

                                    End If

                                    lChrCntChunk = lChrPosEnd
                                Next

                                If lNewLineCnt > 0 Then
                                    ReDim Preserve aryPagBreak(2, aryPagBreak.GetUpperBound(1) + 1)
                                    aryPagBreak(1, aryPagBreak.GetUpperBound(1)) = lTot
                                    aryPagBreak(2, aryPagBreak.GetUpperBound(1)) = lChrPosEnd
                                    lTot = lChrPosEnd
                                    lNewLineCnt = 0
                                End If
                                For i = 1 To aryPagBreak.GetUpperBound(1)
                                    If i = 1 Then
                                        mPrntTextRtf.TextFromChar = aryPagBreak(1, i)
                                        mPrntTextRtf.TextToChar = aryPagBreak(2, i)
                                    Else
                                        Me.NewPage()
                                        Dim mPrntTextRtfNew As New PrintTextRtf
                                        'Copy values from first
                                        With mPrntTextRtfNew
                                            .StartX = mPrntTextRtf.StartX
                                            .StartY = mPrntTextRtf.StartY
                                            .TextAlign = mPrntTextRtf.TextAlign
                                            .TextColor = mPrntTextRtf.TextColor
                                            .TextFont = mPrntTextRtf.TextFont.Clone
                                            .TextAngle = mPrntTextRtf.TextAngle
                                            .Text = mPrntTextRtf.Text
                                            .TextFromChar = aryPagBreak(1, i)
                                            .TextToChar = aryPagBreak(2, i)
                                        End With

                                        malCurrPage.Add(mPrntTextRtfNew)
                                    End If
                                Next
                            End If
                            'sets rtf pages
                            mbRtfPagesCalced = True
                        End If


                        If ((miPrintPageNum < pprev.Document.PrinterSettings.FromPage) Or (miPrintPageNum > pprev.Document.PrinterSettings.ToPage)) AndAlso mbPrinting Then
                            Exit Sub
                        End If

                        If pprev.Document.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                            pprev.Document.PrinterSettings.FromPage = 1
                            pprev.Document.PrinterSettings.ToPage = malPages.Count
                        End If

                        miPrintPageNum = Col1
                        cmdPrev.Enabled = malPages.Count > 1 And miPrintPageNum > 1
                        cmdBegin.Enabled = malPages.Count > 1 And miPrintPageNum > 1
                        cmdNext.Enabled = malPages.Count > 1 And miPrintPageNum < malPages.Count
                        cmdEnd.Enabled = malPages.Count > 1 And miPrintPageNum < malPages.Count

                        mrtf.FormatRange(False, e, mPrntTextRtf.TextFromChar, mPrntTextRtf.TextToChar, rtRect)
                        e.Graphics.Transform = m
                    End With
                End If
            Next
            lgHdr = Nothing

            Dim szS As Size = oGraphic.MeasureString("S", HdrFont).ToSize

            'we need to do the scaling here and display the header correct.
            If (Not msHeaderCols Is Nothing AndAlso msHeaderCols.Length > 0) Then
                fnt = New Font(HdrFont.FontFamily, HdrFont.SizeInPoints * sngDevZoom, HdrFont.Style)
                Dim rtRectText As New RectangleF(((Me.MarginLeft - lColIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom, (((Me.MarginTop - lRowIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom) - (szS.Height * sngZoom * sngDevZoom), CInt(e.PageBounds.Width * HUNDREDTH_TO_PIXEL * sngDevZoom) - ((Me.MarginLeft - lColIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom - ((Me.MarginRight + lColIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom, (gSize.Height * sngZoom) * sngDevZoom)
                'draw left
                oFormat.[Alignment] = StringAlignment.Near 'bug 661
                Dim sHdr As String = msHeaderCols(0)
                sHdr = sHdr.Replace("%d", miPrintPageNum.ToString) 'bug 2033
                sHdr = sHdr.Replace("%t", malPages.Count.ToString)
                'allows the user to use the % character followed by another character.
                sHdr = sHdr.Replace("%%", "%")
                oGraphic.DrawString(sHdr, fnt, Drawing.Brushes.Black, rtRectText, oFormat)
                'draw center
                If msHeaderCols.Length > 1 Then
                    oFormat.[Alignment] = StringAlignment.Center
                    sHdr = msHeaderCols(1)
                    sHdr = sHdr.Replace("%d", miPrintPageNum.ToString) 'bug 2033
                    sHdr = sHdr.Replace("%t", malPages.Count.ToString)
                    'allows the user to use the % character followed by another character.
                    sHdr = sHdr.Replace("%%", "%")
                    oGraphic.DrawString(sHdr, fnt, Drawing.Brushes.Black, rtRectText, oFormat)
                End If
                'draw right
                If msHeaderCols.Length > 2 Then
                    oFormat.[Alignment] = StringAlignment.Far
                    sHdr = msHeaderCols(2)
                    sHdr = sHdr.Replace("%d", miPrintPageNum.ToString) 'bug 2033
                    sHdr = sHdr.Replace("%t", malPages.Count.ToString)
                    'allows the user to use the % character followed by another character.
                    sHdr = sHdr.Replace("%%", "%")
                    oGraphic.DrawString(sHdr, fnt, Drawing.Brushes.Black, rtRectText, oFormat)
                End If
            End If

            'we need to do the scaling here and display the footer correct.
            If (Not msFooterCols Is Nothing AndAlso msFooterCols.Length > 0) Then
                fnt = New Font(HdrFont.FontFamily, HdrFont.SizeInPoints * sngDevZoom, HdrFont.Style)
                oFormat.[Alignment] = StringAlignment.Near
                Dim rtRectText1 As New RectangleF(((Me.MarginLeft - lColIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom, (Me.MarginBottom * HUNDREDTH_TO_PIXEL * sngDevZoom) + (13 * sngDevZoom), CInt(e.PageBounds.Width * HUNDREDTH_TO_PIXEL * sngDevZoom) - ((Me.MarginLeft - lColIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom - ((Me.MarginRight + lColIndex) * HUNDREDTH_TO_PIXEL) * sngDevZoom, (gSize.Height * sngZoom) * sngDevZoom) 'bug 641

                'draw left
                oFormat.[Alignment] = StringAlignment.Near 'bug 661
                Dim sHdr As String = msFooterCols(0)
                sHdr = sHdr.Replace("%d", miPrintPageNum.ToString) 'bug 2033
                sHdr = sHdr.Replace("%t", malPages.Count.ToString)
                'allows the user to use the % character followed by another character.
                sHdr = sHdr.Replace("%%", "%")
                oGraphic.DrawString(sHdr, fnt, Drawing.Brushes.Black, rtRectText1, oFormat)
                'draw center
                If msFooterCols.Length > 1 Then
                    oFormat.[Alignment] = StringAlignment.Center
                    sHdr = msFooterCols(1)
                    sHdr = sHdr.Replace("%d", miPrintPageNum.ToString) 'bug 2033
                    sHdr = sHdr.Replace("%t", malPages.Count.ToString)
                    'allows the user to use the % character followed by another character.
                    sHdr = sHdr.Replace("%%", "%")
                    oGraphic.DrawString(sHdr, fnt, Drawing.Brushes.Black, rtRectText1, oFormat)
                End If
                'draw right
                If msFooterCols.Length > 2 Then
                    oFormat.[Alignment] = StringAlignment.Far
                    sHdr = msFooterCols(2)
                    sHdr = sHdr.Replace("%d", miPrintPageNum.ToString) 'bug 2033
                    sHdr = sHdr.Replace("%t", malPages.Count.ToString)
                    'allows the user to use the % character followed by another character.
                    sHdr = sHdr.Replace("%%", "%")
                    oGraphic.DrawString(sHdr, fnt, Drawing.Brushes.Black, rtRectText1, oFormat)
                End If
            End If

            If mbPageOverflow Then
                If Not mbPrinting Then
                    cmdNext.Enabled = True
                End If
            Else
                'set next page value
                If Not mbRtfPagesCalced Then
                    e.HasMorePages = (miPrintPageNum < malPages.Count) And (miPrintPageNum < pprev.Document.PrinterSettings.ToPage)
                    If e.HasMorePages And mbPrinting Then
                        'sets page to next page in the document
                        miPrintPageNum = miPrintPageNum + 1

                    Else
                        If mbPrinting Then
                            'reset page back to original print page number
                            miPrintPageNum = miOrigPrintPageNum
                            'reset todocument page number back to orig
                            pprev.Document.PrinterSettings.ToPage = miOrigPrintPageNum
                            lblPage.Text = (miOrigPrintPageNum.ToString & "/" & malPages.Count.ToString)
                        End If
                    End If
                Else
                    If mbPrinting Then
                        'reset page back to original print page number
                        miPrintPageNum = miOrigPrintPageNum
                    End If
                End If

            End If
            sngDevZoom = msngCurrZoom
        Catch ex As Exception
        End Try

    End Sub

    Public Sub StartDoc()
        '=================================================================
        InitControls()
    End Sub
    <System.ComponentModel.Browsable(False)> _
    Public Property ZoomMode() As Integer

        Get

            ZoomMode = CInt(pprev.PageZoom)
            '=================================================================
        End Get
        Set(ByVal value As Integer)

            Select Case value
                Case 0 ':peWholePage = Whole Page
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
        '=================================================================
        Using FS As System.IO.FileStream = System.IO.File.Open(sFileName, System.IO.FileMode.Open)
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            formatter.Binder = New DocBinder
            malPages = CType(formatter.Deserialize(FS), List(Of ArrayList))
            FS.Close()
        End Using
        EndDoc()
    End Sub

    ''' <summary>Binds only the types that SaveDoc writes: the pages, their texts, lines and tables, and the fonts and colors these hold.</summary>
    Private NotInheritable Class DocBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        Private Shared ReadOnly mTypes() As Type = {GetType(List(Of ArrayList)), GetType(ArrayList), GetType(Hashtable), _
            GetType(PrintText), GetType(PrintTextRtf), GetType(PrintParagraphText), GetType(PrintLine), GetType(TextAlignSettings), _
            GetType(TableFormat), GetType(List(Of ColumnFormat)), GetType(ColumnFormat), _
            GetType(ColumnFormat.AlignHorizontalSettings), GetType(ColumnFormat.AlignVerticalSettings), _
            GetType(Font), GetType(FontStyle), GetType(GraphicsUnit), GetType(Color)}
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            For Each t As Type In mTypes
                If t.FullName = typeName AndAlso t.Assembly.GetName().Name = New System.Reflection.AssemblyName(assemblyName).Name Then Return t
            Next
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in a print document: " & typeName)
        End Function
    End Class
    Public Sub OnBeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)

    End Sub

    Public Sub EndDoc()
        '=================================================================
        If Not mbPreview Then
            PrintDoc()
        Else
            If pprev.Document.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                pprev.Document.PrinterSettings.FromPage = 1
                pprev.Document.PrinterSettings.ToPage = malPages.Count
            End If

            miPrintPageNum = 1
            cmdPrev.Enabled = False
            cmdBegin.Enabled = False
            cmdNext.Enabled = malPages.Count > 1 And miPrintPageNum < malPages.Count
            cmdEnd.Enabled = malPages.Count > 1 And miPrintPageNum < malPages.Count

            Dim oDoc As NGPrintDocument = CType(pprev.Document, NGPrintDocument)
            If Not mbPreviewStartPageHandled Then
                AddHandler oDoc.PrintPage, AddressOf Me.OnStartPage
                mbPreviewStartPageHandled = True
            End If
            pprev.Clear()
            pprev.InvalidatePreview()
            Application.DoEvents()
            Invalidate()
            Update()
        End If

    End Sub

    Public Sub DrawLine(ByVal iStartX As Integer, ByVal iStartY As Integer, ByVal iEndX As Integer, ByVal iEndY As Integer)
        '=================================================================
        Dim mPrntTextLine As New PrintLine

        With mPrntTextLine
            .StartX = iStartX
            .StartY = iStartY
            If iEndX <= 0 Then
                .EndX = Me.mrectPage.Right - MarginRight
            Else
                .EndX = iEndX
            End If

            .EndY = iEndY
            .PenColor = mclrPen
            .PenStyle = mbytePenStyle
            .PenWidth = miPenWidth
        End With

        malCurrPage.Add(mPrntTextLine)
    End Sub
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AbortCaption() As String
        '=================================================================
        Get

            AbortCaption = msAbortCaption
        End Get
        Set(ByVal value As String)
            msAbortCaption = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property Header() As String
        '=================================================================
        Get
            '=================================================================
            Return msHeader
        End Get
        Set(ByVal value As String)
            msHeader = value
            If Not value Is Nothing Then
                msHeaderCols = value.Split(New String() {msColSep}, System.StringSplitOptions.None)
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Footer() As String
        '=================================================================
        Get
            Footer = msFooter
        End Get
        Set(ByVal Value As String)
            msFooter = Value
            If Not Value Is Nothing Then
                msFooterCols = Value.Split(New String() {msColSep}, System.StringSplitOptions.None)
                miFooterHeight = 20
            End If
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Property EmptyColor() As Color
        '=================================================================
        Get
            EmptyColor = mclrEmpty
        End Get
        Set(ByVal value As Color)
            '=================================================================
            mclrEmpty = value
        End Set
    End Property
    Public Property [Error]() As PrinterErrorSettings
        '=================================================================
        Get

            [Error] = mError
            '=================================================================
        End Get
        Set(ByVal value As PrinterErrorSettings)
            '=================================================================
            mError = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Default Public Property TableCell(ByVal settings As TableCellSettings, Optional ByVal row1 As Object = Nothing, Optional ByVal col1 As Object = Nothing, _
        Optional ByVal row2 As Object = Nothing, Optional ByVal col2 As Object = Nothing) As Object
        '=================================================================
        Get
            TableCell = Nothing
        End Get
        Set(ByVal value As Object)
            '=================================================================
        End Set
    End Property
    Public Sub let_TableCell(ByVal settings As TableCellSettings, Optional ByVal row1 As Object = Nothing, Optional ByVal col1 As Object = Nothing, _
        Optional ByVal row2 As Object = Nothing, Optional ByVal col2 As Object = Nothing, Optional ByVal val As Object = Nothing)
        '=================================================================
        TableCell(settings, row1, col1, row2, col2) = val
        '=================================================================
    End Sub
    Public Property AutoRtf() As Boolean
        '=================================================================
        Get
            '=================================================================
            AutoRtf = mbAutoRtf
        End Get
        Set(ByVal value As Boolean)
            '=================================================================
            mbAutoRtf = value
        End Set
    End Property
    Public Sub StartTable()

    End Sub

    Public Sub EndTable()

    End Sub
#End Region

#Region "Printer Event Procedures"

    Public Event BeforeTableCell As BeforeTableCellDel

    Public Event AfterHeader As System.EventHandler

    Public Event BeforeHeader As System.EventHandler

    Public Event EndPage As System.EventHandler

    Public Event ErrorEvent As System.EventHandler

    Public Event ReadyStateChange As System.EventHandler

    Public Event KeyDownEvent As System.Windows.Forms.KeyEventHandler

#End Region

#Region "Control Event Procedures"

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        '=================================================================
        If Not mbPageOverflow Then
            miPrintPageNum = miPrintPageNum - 1
        End If
        lblPage.Text = CStr(miPrintPageNum) & "/" & malPages.Count
        pprev.Document.PrinterSettings.FromPage = miPrintPageNum
        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        pprev.InvalidatePreview()
        pprev.Refresh()
        cmdNext.Enabled = malPages.Count > 1
        cmdEnd.Enabled = malPages.Count > 1
        cmdPrev.Enabled = miPrintPageNum > 1
        cmdBegin.Enabled = miPrintPageNum > 1
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        '=================================================================
        'bug 1911 "Dual pages are permitted in the xbrlviewer"
        If Not mbPageOverflow Then
            If miPrintPageNum < malPages.Count Then
                miPrintPageNum = miPrintPageNum + 1
            End If
        End If
        lblPage.Text = CStr(miPrintPageNum) & "/" & malPages.Count
        pprev.Document.PrinterSettings.FromPage = miPrintPageNum
        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        pprev.InvalidatePreview()
        pprev.Refresh()
        cmdPrev.Enabled = True
        cmdBegin.Enabled = True
        cmdNext.Enabled = miPrintPageNum < malPages.Count
        cmdEnd.Enabled = miPrintPageNum < malPages.Count
    End Sub


    Private Sub cmdBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBegin.Click
        '=================================================================
        'bug 1911 "Dual pages are permitted in the xbrlviewer"
        If Not mbPageOverflow Then
            miPrintPageNum = 1
        End If
        lblPage.Text = CStr(miPrintPageNum) & "/" & malPages.Count
        pprev.Document.PrinterSettings.FromPage = miPrintPageNum
        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        pprev.InvalidatePreview()
        pprev.Refresh()
        cmdNext.Enabled = malPages.Count > 1
        cmdEnd.Enabled = malPages.Count > 1
        cmdPrev.Enabled = False
        cmdBegin.Enabled = False
    End Sub

    Private Sub cmdEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnd.Click
        '=================================================================
        'bug 1911 "Dual pages are permitted in the xbrlviewer"
        If Not mbPageOverflow Then
            miPrintPageNum = malPages.Count
        End If
        lblPage.Text = CStr(miPrintPageNum) & "/" & malPages.Count
        pprev.Document.PrinterSettings.FromPage = miPrintPageNum
        pprev.Document.PrinterSettings.ToPage = miPrintPageNum
        pprev.InvalidatePreview()
        pprev.Refresh()
        cmdPrev.Enabled = malPages.Count > 1
        cmdBegin.Enabled = malPages.Count > 1
        cmdNext.Enabled = False
        cmdEnd.Enabled = False
    End Sub

    Public Property BackgroundColor() As Color
        '=================================================================
        Get
            '=================================================================
        End Get
        Set(ByVal Value As Color)
            '=================================================================

        End Set
    End Property

    Private Sub MITAREXPrintControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        '=================================================================
        'display a page width
        If pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.pePageWidth Then
            pnlScroll.Width = Width
            pprev.Bounds = pnlScroll.Bounds
        ElseIf pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peWholePage OrElse pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peTwoPages Then
            pnlScroll.Size = Size
            pprev.Size = pnlScroll.Size
        Else
            If Width > pprev.Width Then
                pnlScroll.Width = Width
            End If
            If Height > pprev.Height Then
                pnlScroll.Height = Height
            End If
        End If
    End Sub

    Private Sub NGPrinter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '=================================================================

    End Sub

    Private Sub cmdZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoom.Click
        '=================================================================
        pprev.ZoomPercentage = 1.25
        pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peZoom
        pprev.InvalidatePreview()
        pprev.Refresh()
    End Sub
    Private Sub cmdZoomDrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomDrop.Click
        '=================================================================
        Dim iaResult As Short
        Dim mnuList As New PopupMenu.MITAREXPopupMenuList

        With mnuList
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
            iaResult = .PopupMenu(-1, Nothing)
        End With
        Select Case iaResult
            Case 1 ':peWholePage = Whole Page
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peWholePage
            Case 2 ':pePageWidth = Page Width
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.pePageWidth
                'DO NOT ADJUST THE PANEL WIDTH HERE PLEASE
            Case 3 ':peTwoPages = Two Pages
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peTwoPages
            Case 4 ':peThumbnail = Thumbnail
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peThumbnail
            Case 6 ':150%
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                pprev.ZoomPercentage = 1.5
            Case 7 ':100%
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                pprev.ZoomPercentage = 1
            Case 8 ':75%
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                pprev.ZoomPercentage = 0.75
            Case 9 ':50%
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                pprev.ZoomPercentage = 0.5
            Case 10 ':25%
                pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peCustom
                pprev.ZoomPercentage = 0.25
        End Select
        pprev.Refresh()
        mnuList.Destroy()
        mnuList = Nothing
    End Sub

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        '=================================================================
        pnlScroll.HorizontalScroll.Value = HScrollBar1.Value
    End Sub
    Private Sub pprev_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        '=================================================================
        'check where the cursor is, if over the document then scroll
        Dim iyScroll As Integer = CInt(pnlScrollParent.Height - (pnlScrollParent.Height / 10))
        Dim ixScroll As Integer = CInt(pnlScrollParent.Width - (pnlScrollParent.Width / 10))
        On Error Resume Next
        Select Case e.KeyValue
            'Up Arrow .. Scroll Up
            Case 38
                If pnlScrollParent.VerticalScroll.Value - iyScroll > pnlScrollParent.VerticalScroll.Minimum Then
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value - iyScroll
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value - iyScroll
                Else
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Minimum
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Minimum
                End If
                'Down Arrow .. Scroll Down
            Case 40
                If pnlScrollParent.VerticalScroll.Value + iyScroll < pnlScrollParent.VerticalScroll.Maximum Then
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value + iyScroll
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Value + iyScroll
                Else
                    pnlScrollParent.VerticalScroll.Value = pnlScrollParent.VerticalScroll.Maximum
                End If

                'Left Arrow .. Scroll Left
            Case 37
                If pnlScrollParent.HorizontalScroll.Value - ixScroll > pnlScrollParent.HorizontalScroll.Minimum Then
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value - ixScroll
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value - ixScroll
                Else
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Minimum
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Minimum
                End If
                'Right Arrow .. Scroll Right
            Case 39
                If pnlScrollParent.HorizontalScroll.Value + ixScroll < pnlScrollParent.HorizontalScroll.Maximum Then
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value + ixScroll
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Value + ixScroll
                Else
                    pnlScrollParent.HorizontalScroll.Value = pnlScrollParent.HorizontalScroll.Maximum
                End If

                'Page down
            Case 34
                'Page up
            Case 33
        End Select
        Refresh()
        e.Handled = True
    End Sub

    Private Sub pprev_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pprev.MouseDoubleClick
        '=================================================================
        mbMouseDown = False
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pprev.ZoomPercentage = pprev.ZoomPercentage + 0.25
            pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peZoom
            pprev.Refresh()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            pprev.ZoomPercentage = pprev.ZoomPercentage - 0.25
            pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peZoom
            pprev.Refresh()
        End If
    End Sub

    Private Sub pprev_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pprev.MouseDown
        '=================================================================
        mbMouseDown = True
        Dim oldCoord As New System.Drawing.Point

        oldCoord = PointToClient(pprev.PointToScreen(New System.Drawing.Point(e.X, e.Y)))
        mdOldX = oldCoord.X
        mdOldY = oldCoord.Y
        miOrigHorizValue = pnlScrollParent.HorizontalScroll.Value
        miOrigVertValue = pnlScrollParent.VerticalScroll.Value
    End Sub
    Private Sub pprev_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '=================================================================
        On Error Resume Next
        If mbMouseDown Then
            Dim dCurX As Integer = miOrigHorizValue - (e.X - mdOldX)
            Dim dCurY As Integer = miOrigVertValue - (e.Y - mdOldY)
            If dCurX >= 0 And dCurX <= pnlScrollParent.HorizontalScroll.Maximum Then
                pnlScrollParent.HorizontalScroll.Value = dCurX
            End If
            If dCurY >= 0 And dCurY <= pnlScrollParent.VerticalScroll.Maximum Then
                pnlScrollParent.VerticalScroll.Value = dCurY
            End If
            pnlScrollParent.Parent.Invalidate()
            pnlScrollParent.Parent.Refresh()
        End If
    End Sub
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        '=================================================================

        'ignorable key strokes
        Dim key As System.Windows.Forms.Keys
        On Error Resume Next
        key = CType(m.WParam.ToInt32 And &HFFFF, System.Windows.Forms.Keys)

        Select Case m.WParam.ToInt32
            Case 38 'Up Arrow
                OnKeyDown(New KeyEventArgs(System.Windows.Forms.Keys.Up))
            Case 40 'Down Arrow
                OnKeyDown(New KeyEventArgs(System.Windows.Forms.Keys.Down))
            Case 37 'Left Arrow
                OnKeyDown(New KeyEventArgs(System.Windows.Forms.Keys.Left))
            Case 39 'Right Arrow
                OnKeyDown(New KeyEventArgs(System.Windows.Forms.Keys.Right))

            Case 33 'Page Up
                OnKeyDown(New KeyEventArgs(System.Windows.Forms.Keys.PageUp))
            Case 34 'Page Down
                OnKeyDown(New KeyEventArgs(System.Windows.Forms.Keys.PageDown))
        End Select
        Return MyBase.ProcessKeyEventArgs(m)

    End Function
    Private Sub printcontrol_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '=================================================================
        mbMouseDown = False
        Capture = False
    End Sub
    Private Sub pprev_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pprev.MouseUp
        '=================================================================
        mbMouseDown = False
    End Sub
    Private Sub pprev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pprev.Click
        '=================================================================
        mbMouseDown = False
    End Sub
    Private Sub pprev_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pprev.DoubleClick
        '=================================================================
        mbMouseDown = False
    End Sub

    Private Sub pnlScrollParent_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlScrollParent.MouseWheel
        '=================================================================
        Refresh()
    End Sub

    Private Sub pnlScrollParent_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnlScrollParent.Scroll
        '=================================================================
        Refresh()
    End Sub
#End Region

#Region "Public Table Enumerations"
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
        Public Width As Double
        Public AlignHorizontal As AlignHorizontalSettings
        Public AlignVertical As AlignVerticalSettings
        Public PreventWordWrap As Boolean
        Public DrawVerticalBorder As Boolean
        Public PrintFont As Font
        Public AlignToTextAlign As Boolean
        Public Enum AlignHorizontalSettings
            Left = 0
            Center = 1
            Right = 2
            Justify = 3
        End Enum
        Public Enum AlignVerticalSettings
            Bottom = 0
            Center = 1
        End Enum
    End Class
#End Region

#Region "Public Printer Classes to implement printer properites"
    <Serializable()> Public Class PrintImage
        Public rect As Drawing.Rectangle
        Public img As Drawing.Image

    End Class
    <Serializable()> Public Class PrintRect
        Public rect As Drawing.Rectangle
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
        Public TextFromChar As Integer
        Public TextToChar As Integer
    End Class

#End Region

#Region "Public Enumerations"
    Public Enum ActionSettings
        paPrintFile = 0
        paStartDoc = 1
        paEndDoc = 2
        paNewPage = 3
        paAbortDoc = 4
    End Enum
    Public Enum NavBarSettings
        vpnbTop = 0
        ' Another version's name (010 print preview): no navigation bar; a new value (only uniqueness matters).
        pnbNone = 10001
    End Enum
    Public Enum OrientationSettings
        orPortrait = 0
        orLandscape = 1
        ' Another version's names (010 report designer).
        Portrait = orPortrait
        Landscape = orLandscape
    End Enum
    Public Enum PrintDialogSettings
        pdPrint = 0
        pdGetFromPage = 1
        pdGetToPage = 2
        pdPageSetup = 3
    End Enum
    Public Enum PrinterErrorSettings
        vperNone = 0
        vperDeviceIncapable = 1
        ' Another version's names (010 print preview): a driver that lacks a feature is a device that cannot
        ' do it; showing the message has no member above and takes a new value (only uniqueness matters).
        pceDriverMissingFeature = vperDeviceIncapable
        pceDisplayMessage = 10001
    End Enum
    Public Enum TableBorderSettings
        tbNone = 0
    End Enum

    Public Enum TableCellSettings
        tcIndent
        tcRows
        tcCols
        tcInsertRow
        tcInsertCol
        tcDeleteRow
        tcDeleteCol
        tcRowHeight
        tcRowBorder
        tcRowData
        tcRowSource
        tcRowKeepWithNext
        tcRowIsSubHeader
        tcRowSpaceBefore = 34
        tcRowSpaceAfter
        tcRowBorderAbove
        tcRowBorderBelow
        tcRowBorderColor
        tcRowNewPage
        tcRowKeepTogether
        tcColWidth = 41
        tcColBorder
        tcColData
        tcColSource
        tcColAlign = 31
        tcColNoWrap
        tcColSkipRepeats
        tcColBorderLeft = 34
        tcColBorderRight
        tcColBorderColor
        tcColSpan
        tcText = 38
        tcAlign
        tcBackColor
        tcForeColor
        tcFont
        tcFontName
        tcFontSize
        tcFontBold
        tcFontItalic
        tcFontUnderline
        tcFontStrikethru
        tcPicture
        tcPictureAlign
        tcRowSpan
        tcVertical
    End Enum
    Public Enum TextAlignSettings
        taLeftTop = 0
        taLeftMiddle = 1
        taCenterMiddle = 2
        taCenterTop = 3
        taRightMiddle = 4
        ' Another version's names (010 print preview): left and centre at the top.
        taLeft = taLeftTop
        taCenter = taCenterTop
    End Enum
#End Region

#Region "Before Table Cell Event Firing"

    Public Delegate Sub BeforeTableCellDel(ByVal sender As Object, ByVal eventArgs As BeforeTableCellArgs)

    Public Class BeforeTableCellArgs
        Public KeepFiring As Boolean
        Public col As Integer
        Public row As Integer

        Public Sub New(ByVal iRow As Integer, ByVal iCol As Integer)
            col = iCol
            row = iRow
        End Sub
    End Class

#End Region


End Class
