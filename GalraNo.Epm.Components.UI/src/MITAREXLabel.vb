''' <summary>
''' A Label drawn in the system flat style that refuses a transparent background and uses the
''' standard control colour in its place.
''' </summary>
Public Class MITAREXLabel
    Inherits MITAREXBaseLabel

    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            If Value = Color.Transparent Then Value = SystemColors.Control
            MyBase.BackColor = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = Windows.Forms.FlatStyle.System
    End Sub

End Class
