' Holds one cell's value together with its font, alignment, visibility and column format settings;
' every property only stores or returns its own private field, with no validation, conversion or
' side effects, so callers read back exactly what they set.
Option Strict Off
Option Explicit On
Public Class MITAREXExcelCell

    ''' <summary>
    ''' Typed Object, so a value of any type can be stored; it stays Nothing until Value is
    ''' assigned.
    ''' </summary>
    Dim mvValue As Object
    Dim mbFontBold As Boolean
    ''' <summary>
    ''' Starts as an empty string, so FontName returns "" rather than Nothing when never set;
    ''' msColumnFormat follows the same rule.
    ''' </summary>
    Dim msFontName As String = String.Empty
    Dim mbFontUnderline As Boolean
    ''' <summary>
    ''' Integer settings default to 0 when unset and are stored without any range check.
    ''' </summary>
    Dim mlFontColorIndex As Integer
    Dim mlFontSize As Integer
    Dim mlAlign As Integer
    Dim msColumnFormat As String = String.Empty
    Dim mbHidden As Boolean

    Public Property FontSize() As Integer
        Set(ByVal Value As Integer)
            mlFontSize = Value
        End Set
        Get
            FontSize = mlFontSize
        End Get
    End Property

    Public Property FontColorIndex() As Integer
        Set(ByVal Value As Integer)
            mlFontColorIndex = Value
        End Set
        Get
            FontColorIndex = mlFontColorIndex
        End Get
    End Property

    Public Property Value() As Object
        Set(ByVal Value As Object)
            ' Here Value names the setter parameter, which shadows the property itself.
            mvValue = Value
        End Set
        Get
            ' Assigning to the property name sets the getter's return value.
            Value = mvValue
        End Get
    End Property

    Public Property FontBold() As Boolean
        Set(ByVal Value As Boolean)
            mbFontBold = Value
        End Set
        Get
            FontBold = mbFontBold
        End Get
    End Property

    Public Property FontName() As String
        Set(ByVal Value As String)
            msFontName = Value
        End Set
        Get
            FontName = msFontName
        End Get
    End Property

    ''' <summary>
    ''' Backed by mlAlign despite the different name.
    ''' </summary>
    Public Property HorizontalAlignment() As Integer
        Set(ByVal Value As Integer)
            mlAlign = Value
        End Set
        Get
            HorizontalAlignment = mlAlign
        End Get
    End Property

    Public Property FontUnderline() As Boolean
        Set(ByVal Value As Boolean)
            mbFontUnderline = Value
        End Set
        Get
            FontUnderline = mbFontUnderline
        End Get
    End Property

    Public Property Hidden() As Boolean
        Get
            Hidden = mbHidden
        End Get
        Set(ByVal Value As Boolean)
            mbHidden = Value
        End Set
    End Property

    Public Property ColumnFormat() As String
        Set(ByVal Value As String)
            msColumnFormat = Value
        End Set
        Get
            ColumnFormat = msColumnFormat
        End Get
    End Property
End Class
