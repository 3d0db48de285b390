''' <summary>
''' A label that paints nothing at all: both OnPaintBackground and OnPaint are empty, so its Text
''' never appears and only what lies behind it shows through. The BackColor and FlatStyle setters
''' ignore the value passed and force Transparent and Standard.
''' </summary>
Public Class MITAREXTransparentLabel
    Inherits Label
    Implements System.ComponentModel.ISupportInitialize

#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        'Do Nothing
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        'Do Nothing
    End Sub
#End Region

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = Windows.Forms.FlatStyle.Standard
        Me.BackColor = Color.Transparent
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        'Do not paint anything else, especially no surprise background color
    End Sub

    ''' <summary>
    ''' With OnPaint empty, text, image and border are never drawn.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Any assigned colour is replaced by Transparent.
    ''' </summary>
    Public Overloads Property BackColor() As Color
        Get
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Color.Transparent
        End Set
    End Property

    Public Overloads Property FlatStyle() As Windows.Forms.FlatStyle
        Get
        End Get
        Set(ByVal Value As Windows.Forms.FlatStyle)
            ' Any assigned style is replaced by Standard.
            MyBase.FlatStyle = Windows.Forms.FlatStyle.Standard
        End Set
    End Property

End Class
