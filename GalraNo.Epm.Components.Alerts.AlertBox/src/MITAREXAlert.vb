' Holds the display settings for one alert entry: its bullet kind, image name or text, and the
' text, font and colour for a header, title and detail line. MITAREXAlerts.Go reads these values
' to fill rows in the alert list. The three font properties are created lazily: the first read of
' a property that is still Nothing builds a default font and caches it, and later reads return
' that same object. The other properties simply store and return what they are given.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Misc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXAlert

    Private msBulletImageName As String
    ''' <summary>
    ''' Go uses this text in two ways. For a TextBullet it goes in column 0 beside the title. For a
    ''' TextHeader it is the only text on the row, drawn with HeaderFont.
    ''' </summary>
    Private msBulletText As String
    ''' <summary>
    ''' New alerts get an image bullet unless the caller changes BulletType. With an empty
    ''' BulletImageName, Go then loads its default image name.
    ''' </summary>
    Private meBulletType As BulletTypeEnum = BulletTypeEnum.ImageBullet
    Private moDetailFont As Font
    ''' <summary>
    ''' Colour fields that are never set stay Color.Empty, and Go passes them to the list cells
    ''' unchanged.
    ''' </summary>
    Private mlDetailForeColor As Color
    ''' <summary>
    ''' When this is non-empty and the alert is not a TextHeader, Go adds a second row under the
    ''' title row.
    ''' </summary>
    Private msDetailText As String
    Private moTitleFont As Font
    Private mlTitleForeColor As Color
    ''' <summary>
    ''' Go ignores this for TextHeader entries, which show BulletText instead.
    ''' </summary>
    Private msTitleText As String

    ''' <summary>
    ''' Go reads the header font and colour only for TextHeader entries.
    ''' </summary>
    Private moHeaderFont As Font
    Private mlHeaderForeColor As Color

    Private Const mmDefBulletType As Integer = BulletTypeEnum.ImageBullet

    Private Const mmDefTitleFontName As String = "Times New Roman"
    Private Const mmDefTitleFontBold As Boolean = True
    Private Const mmDefTitleFontSize As Short = 11
    Private Const mmDefTitleFontItalic As Boolean = False
    Private Const mmDefTitleFontStrikeThrough As Boolean = False
    Private Const mmDefTitleFontUnderline As Boolean = False
    Private Const mmDefTitleFontCharset As Integer = 0

    Private Const mmDefDetailFontName As String = "Microsoft Sans Sarif"
    Private Const mmDefDetailFontBold As Boolean = False
    Private Const mmDefDetailFontSize As Short = 10
    Private Const mmDefDetailFontItalic As Boolean = False
    Private Const mmDefDetailFontStrikeThrough As Boolean = False
    Private Const mmDefDetailFontUnderline As Boolean = False
    Private Const mmDefDetailFontCharset As Integer = 0

    Private Const mmDefHeaderFontName As String = "Times New Roman"
    Private Const mmDefHeaderFontBold As Boolean = True
    Private Const mmDefHeaderFontSize As Short = 12
    Private Const mmDefHeaderFontItalic As Boolean = False
    Private Const mmDefHeaderFontStrikeThrough As Boolean = False
    Private Const mmDefHeaderFontUnderline As Boolean = False
    Private Const mmDefHeaderFontCharset As Integer = 0

    Public Property BulletImageName() As String
        Get
            Return msBulletImageName
        End Get
        Set(ByVal sNewValue As String)
            msBulletImageName = sNewValue
        End Set
    End Property

    Public Property BulletText() As String
        Get
            Return msBulletText
        End Get
        Set(ByVal sNewValue As String)
            msBulletText = sNewValue
        End Set
    End Property

    ''' <summary>
    ''' Go uses this value to choose its Select Case branch. It also decides whether the title and
    ''' detail rows are written at all.
    ''' </summary>
    Public Property BulletType() As BulletTypeEnum
        Get
            Return meBulletType
        End Get
        Set(ByVal iNewValue As BulletTypeEnum)
            meBulletType = iNewValue
        End Set
    End Property


    Public Property HeaderFont() As Font
        Get
            ' The default is built on first read only, so a font assigned through the setter is
            ' never replaced. With the constants below, the header default is bold, 12 pt, not
            ' italic, not struck out and not underlined.
            If (moHeaderFont Is Nothing) Then
                moHeaderFont = New Font(mmDefHeaderFontName, mmDefHeaderFontSize)
                With moHeaderFont
                    ' Each FontChange call returns a new Font rather than changing the existing
                    ' one, so every result must be assigned back. The name and size calls repeat
                    ' the values already given to the constructor.
                    moHeaderFont = VB6.FontChangeBold(moHeaderFont, mmDefHeaderFontBold)
                    moHeaderFont = VB6.FontChangeGdiCharSet(moHeaderFont, mmDefHeaderFontCharset)
                    moHeaderFont = VB6.FontChangeItalic(moHeaderFont, mmDefHeaderFontItalic)
                    moHeaderFont = VB6.FontChangeName(moHeaderFont, mmDefHeaderFontName)
                    moHeaderFont = VB6.FontChangeSize(moHeaderFont, mmDefHeaderFontSize)
                    moHeaderFont = VB6.FontChangeStrikeout(moHeaderFont, mmDefHeaderFontStrikeThrough)
                    moHeaderFont = VB6.FontChangeUnderline(moHeaderFont, mmDefHeaderFontUnderline)
                End With
            End If
            Return moHeaderFont
        End Get
        Set(ByVal oNewValue As Font)
            ' Assigning Nothing makes the next Get rebuild the default font.
            moHeaderFont = oNewValue
        End Set
    End Property

    Public Property HeaderForeColor() As Color
        Get
            Return mlHeaderForeColor
        End Get
        Set(ByVal iNewValue As Color)
            mlHeaderForeColor = iNewValue
        End Set
    End Property

    Public Property DetailFont() As Font
        Get
            ' This builds the same lazy default as HeaderFont, but regular weight at 10 pt.
            If (moDetailFont Is Nothing) Then
                moDetailFont = New Font(mmDefDetailFontName, mmDefDetailFontSize)
                With moDetailFont
                    moDetailFont = VB6.FontChangeBold(moDetailFont, mmDefDetailFontBold)
                    moDetailFont = VB6.FontChangeGdiCharSet(moDetailFont, mmDefDetailFontCharset)
                    moDetailFont = VB6.FontChangeItalic(moDetailFont, mmDefDetailFontItalic)
                    moDetailFont = VB6.FontChangeName(moDetailFont, mmDefDetailFontName)
                    moDetailFont = VB6.FontChangeSize(moDetailFont, mmDefDetailFontSize)
                    moDetailFont = VB6.FontChangeStrikeout(moDetailFont, mmDefDetailFontStrikeThrough)
                    moDetailFont = VB6.FontChangeUnderline(moDetailFont, mmDefDetailFontUnderline)
                End With
            End If
            Return moDetailFont
        End Get
        Set(ByVal oNewValue As Font)
            moDetailFont = oNewValue
        End Set
    End Property

    Public Property DetailForeColor() As Color
        Get
            Return mlDetailForeColor
        End Get
        Set(ByVal iNewValue As Color)
            mlDetailForeColor = iNewValue
        End Set
    End Property

    Public Property DetailText() As String
        Get
            Return msDetailText
        End Get
        Set(ByVal sNewValue As String)
            msDetailText = sNewValue
        End Set
    End Property

    Public Property TitleFont() As Font
        Get
            ' This builds the same lazy default as HeaderFont, but bold at 11 pt.
            If (moTitleFont Is Nothing) Then
                moTitleFont = New Font(mmDefTitleFontName, mmDefTitleFontSize)
                With moTitleFont
                    moTitleFont = VB6.FontChangeBold(moTitleFont, mmDefTitleFontBold)
                    moTitleFont = VB6.FontChangeGdiCharSet(moTitleFont, mmDefTitleFontCharset)
                    moTitleFont = VB6.FontChangeItalic(moTitleFont, mmDefTitleFontItalic)
                    moTitleFont = VB6.FontChangeName(moTitleFont, mmDefTitleFontName)
                    moTitleFont = VB6.FontChangeSize(moTitleFont, mmDefTitleFontSize)
                    moTitleFont = VB6.FontChangeStrikeout(moTitleFont, mmDefTitleFontStrikeThrough)
                    moTitleFont = VB6.FontChangeUnderline(moTitleFont, mmDefTitleFontUnderline)
                End With
            End If
            Return moTitleFont
        End Get
        Set(ByVal oNewValue As Font)
            ' Assigning Nothing here restores the bold 11 pt default on the next read.
            moTitleFont = oNewValue
        End Set
    End Property

    Public Property TitleForeColor() As Color
        Get
            Return mlTitleForeColor
        End Get
        Set(ByVal iNewValue As Color)
            mlTitleForeColor = iNewValue
        End Set
    End Property

    Public Property TitleText() As String
        Get
            Return msTitleText
        End Get
        Set(ByVal sNewValue As String)
            msTitleText = sNewValue
        End Set
    End Property

End Class
