' A label that paints its own background as a linear gradient from Color1 to Color2 at a 2-degree
' angle and then draws Text over it, vertically centred, in ForeColor.
Imports System.Drawing.Drawing2D
Public Class MITAREXGradientLabel
    Inherits MITAREXBaseLabel

    Public Sub New()
        MyBase.New()
        ' UserPaint together with AllPaintingInWmPaint hands all drawing to OnPaint below.
        SetStyle(ControlStyles.UserPaint, True)
        setStyle(controlStyles.AllPaintingInWmPaint, True)
    End Sub

    Private mclr1 As Color = Color.Black
    Private mclr2 As Color = Color.Blue

    Private mbVisible As Boolean = True

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Dim b As LinearGradientBrush = Nothing

        b = New LinearGradientBrush(ClientRectangle, mclr1, mclr2, 2.0F, False)

        e.Graphics.FillRectangle(b, ClientRectangle)
        b.Dispose()

        Dim sf As StringFormat = StringFormat.GenericTypographic
        sf.LineAlignment = StringAlignment.Center

        ' Only MiddleLeft and MiddleCenter are recognised; every other TextAlign, including
        ' TopLeft or BottomCenter, draws the text right-aligned.
        If TextAlign = ContentAlignment.MiddleLeft Then
            sf.Alignment = StringAlignment.Near
        ElseIf TextAlign = ContentAlignment.MiddleCenter Then
            sf.Alignment = StringAlignment.Center
        Else
            sf.Alignment = StringAlignment.Far
        End If

        Dim sb As SolidBrush = New SolidBrush(Me.ForeColor)

        e.Graphics.DrawString(Text, Me.Font, sb, ClientRectangle, sf)
        sb.Dispose()

    End Sub

    ''' <summary>
    ''' Keeps its own copy, so reading it gives the last value assigned rather than the base value,
    ''' which reads False while a parent is hidden.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property


    ''' <summary>
    ''' Write-only; the new colour appears at the next paint, since the setter does not invalidate
    ''' the control.
    ''' </summary>
    Public WriteOnly Property Color1() As Color
        Set(ByVal Value As Color)
            mclr1 = Value
        End Set
    End Property

    Public WriteOnly Property Color2() As Color
        Set(ByVal Value As Color)
            mclr2 = Value
        End Set
    End Property

End Class
