' A right-aligned TextBox for entering a floating-point amount with two, three or four decimal
' places. KeyDown decides whether each keystroke is allowed and stores that in a flag, which
' KeyPress uses to suppress the character; TextChanged then cuts any extra decimal digits. On
' Leave the typed text is stored through RawData, whose setter strips "$" and "," and rewrites
' Text with fixed decimals. On GotFocus that stored value is formatted back for editing with all
' text selected, while mbProcessing makes the other handlers return early.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinSchedule

Public Class MITAREXMaskedDoubleBoxEx
    Inherits TextBox
    Implements ISupportInitialize

#Region "Members"
    ''' <summary>
    ''' Unformatted number last stored through RawData, with "$" and "," removed; GotFocus parses it
    ''' to rebuild the editing text.
    ''' </summary>
    Private mRawData As String = String.Empty
    ''' <summary>
    ''' True only while GotFocus rewrites Text, so TextChanged skips truncation and Click and Leave
    ''' return early during that rewrite.
    ''' </summary>
    Private mbProcessing As Boolean = False
#End Region

#Region "Event Declarations"
    Public Event Change(sender As Object, e As EventArgs)
    Public Event KeyPressEvent(sender As Object, e As KeyEventArgs)
    Public Event KeyDownEvent As KeyEventHandler
    Public Event OutOfRange(sender As Object, e As EventArgs)

#End Region

    Public Sub New()
        Text = ""
        TextAlign = HorizontalAlignment.Right
    End Sub

    ''' <summary>
    ''' Change is raised after MyBase.OnTextChanged, so the TextChanged handler below runs first;
    ''' when it truncates, setting Text re-enters this method.
    ''' </summary>
    Protected Overloads Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change(Me, e)
    End Sub


#Region "Public Properties"

    ''' <summary>
    ''' Values 3 and 4 select three or four decimal places in GotFocus, RawData and TextChanged; any
    ''' other value falls back to two.
    ''' </summary>
    <DefaultValue(2), Description("Number of digits to the right of the decimal place.")> _
    Public Property FmtDecDigits() As Integer
        Get
            Return miFmtDecDigits
        End Get
        Set(value As Integer)
            miFmtDecDigits = value
            SetMask()
        End Set
    End Property
    Public Sub ResetFmtDecDigits()
        FmtDecDigits = 2
    End Sub


    Private miFmtDecDigits As Integer = 2
    <Description("Maximum number of whole number digits to the left of the decimal place."), DefaultValue(15)> _
    Public Property FmtIntDigits() As Integer
        Get
            Return 0
        End Get
        Set(value As Integer)
        End Set
    End Property
    Private Sub SetMask()
    End Sub


    ''' <summary>
    ''' The getter uses Val, which reads leading numeric characters, so "12.5abc" gives 12.5 and ""
    ''' gives 0. The setter goes through RawData, so 3.1 with two digits ends up as "3.10".
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As [Double]
        Get
            Return Val(Text)
        End Get
        Set(value As [Double])
            Text = value.ToString()
            RawData = value.ToString()
        End Set
    End Property
    <Description("The maximum range of a numeric edit control's contents."), DefaultValue(1.67E+308)> _
    Public Property MaxValue() As Double
        Get
            Return 0
        End Get
        Set(value As Double)
        End Set
    End Property
    Public Sub ResetMaxValue()
        MaxValue = 1.67E+308
    End Sub

    <Description("The minimum range of a numeric edit control's contents."), DefaultValue(-1.67E+308)> _
    Public Property MinValue() As [Double]
        Get
            Return 0
        End Get
        Set(value As [Double])
        End Set
    End Property
    Public Sub ResetMinValue()
        MinValue = -1.67E+308
    End Sub

#End Region

    Public Event ClickEvent As EventHandler
    ''' <summary>
    ''' Forwards the base Click as ClickEvent, except while GotFocus is rewriting the text.
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        Try
            If mbProcessing Then Exit Sub
            RaiseEvent ClickEvent(Me, e)
        Catch
            Throw
        End Try
    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        Try
            If mbProcessing Then Exit Sub
            mbProcessing = True
            ' Stays 0 when mRawData is empty or not a number, so focusing a blank box with two
            ' digits shows "0.00".
            Dim DoubleValue As Double = 0

            If Not String.IsNullOrEmpty(mRawData) AndAlso Double.TryParse(mRawData, DoubleValue) Then
                DoubleValue = CDbl(mRawData)
            End If

            ' The "0" before the point keeps a leading zero, e.g. 0.5 with three digits becomes
            ' "0.500", and the "#" placeholders add no group separators.
            If Me.miFmtDecDigits = 3 Then
                Me.Text = DoubleValue.ToString("########0.000")   'use for editing.
            ElseIf Me.miFmtDecDigits = 4 Then
                Me.Text = DoubleValue.ToString("########0.0000")   'use for editing.
            Else
                Me.Text = DoubleValue.ToString("########0.00")   'use for editing.
            End If


            ' Selecting everything lets the first keystroke replace the whole value.
            Me.SelectionStart = 0
            Me.SelectionLength = Me.TextLength

        Catch ex As Exception
        Finally
            mbProcessing = False
        End Try
    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        Try
            If mbProcessing Then Exit Sub
            ' Blank text becomes "0" so the CDbl calls below have something to convert.
            If Me.Text.Trim = String.Empty Then
                Me.Text = "0"
            End If

            ' Positive values up to 0.999 are kept even though they round to zero, e.g. "0.25"
            ' stays "0.25". "0" or "-0.3" falls to the else branch and is blanked.
            If CDbl(Text) > 0 And CDbl(Text) <= 0.999 Then
                RawData = Text
            Else
                RawData = Text
                ' Any value that rounds to zero is shown blank. Text that CDbl cannot
                ' convert throws and lands in the Catch.
                If RawData.Length = 0 OrElse Math.Round(CDbl(RawData)) = 0 Then
                    Text = String.Empty
                End If
            End If

        Catch
            ' If the CDbl in the If throws, RawData was never assigned, so mRawData keeps its
            ' earlier value and the next GotFocus shows that value again.
            Text = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' Decision made in KeyDown and applied in KeyPress for the same keystroke; True lets the
    ''' character through.
    ''' </summary>
    Private mbDoKeyPress As Boolean = True
    Private Sub MITAREXMaskedDoubleBoxEx_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim DecimalPosition As Integer = -1
        mbDoKeyPress = True
        ' Every Shift combination is blocked, shifted digit keys included.
        If e.Shift Then
            mbDoKeyPress = False
            Exit Sub
        End If
        ' Tab, Delete, Backspace and Control shortcuts such as Ctrl+V keep the flag True and pass
        ' through.
        If e.KeyCode = Keys.Tab Or _
           e.KeyCode = Keys.Delete Or _
           e.KeyCode = Keys.Back Or _
           e.Control Then
            Exit Sub
        End If
        'test for a decimal
        If e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            DecimalPosition = Me.Text.IndexOf(".")
            ' A second point is blocked unless the existing one lies inside the selection that
            ' typing would replace. For example, with "1.5" fully selected, the point at index 1
            ' is within 0 to 3, so it is allowed.
            If DecimalPosition >= 0 AndAlso (DecimalPosition < Me.SelectionStart OrElse DecimalPosition >= Me.SelectionStart + Me.SelectionLength) Then
                mbDoKeyPress = False
                Exit Sub
            End If
        ElseIf Not Char.IsDigit(Chr(e.KeyValue)) AndAlso (e.KeyValue < 96 OrElse e.KeyValue > 105) Then
            mbDoKeyPress = False
            Exit Sub
        End If

    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    'used to set non-formatted numeric values
    Public Property RawData As String
        Get
            Return mRawData
        End Get
        Set(value As String)
            ' "$1,234.5" becomes "1234.5", and with three digits Text becomes "1234.500". Zero or
            ' unparseable input still replaces mRawData but leaves Text untouched.
            mRawData = value
            mRawData = mRawData.Replace("$", "")
            mRawData = mRawData.Replace(",", "")
            Dim dblTest As Double = 0
            If Double.TryParse(mRawData, dblTest) AndAlso dblTest <> 0.0 Then
                If Me.miFmtDecDigits = 3 Then
                    Me.Text = String.Format("{0:F3}", CDbl(mRawData))
                ElseIf Me.miFmtDecDigits = 4 Then
                    Me.Text = String.Format("{0:F4}", CDbl(mRawData))
                Else
                    Me.Text = String.Format("{0:F}", CDbl(mRawData))
                End If
            End If

        End Set
    End Property

    Private Sub MITAREXMaskedDoubleBoxEx_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Handled = True stops the character from being inserted.
        e.Handled = Not mbDoKeyPress
    End Sub

    ''' <summary>
    ''' With two digits, "12.345" has its point at 2, which is less than 6 - 3, so it is cut to
    ''' "12.34" and the caret moves to the end. The nested TextChanged then finds nothing to cut.
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_TextChanged(sender As Object, e As System.EventArgs) Handles Me.TextChanged
        Try
            If mbProcessing Then Exit Sub
            If Me.miFmtDecDigits = 3 Then
                ''max 3 decimal digits
                If Me.TextLength > 4 AndAlso _
                    Me.Text.IndexOf(".") >= 0 AndAlso _
                       Me.Text.IndexOf(".") < Me.TextLength - 4 Then
                    Me.Text = Me.Text.Substring(0, Me.Text.IndexOf(".") + 4)
                    Me.SelectionStart = Me.TextLength
                    Exit Sub
                End If
            ElseIf Me.miFmtDecDigits = 4 Then
                ''max 4 decimal digits
                If Me.TextLength > 5 AndAlso _
                    Me.Text.IndexOf(".") >= 0 AndAlso _
                       Me.Text.IndexOf(".") < Me.TextLength - 5 Then
                    Me.Text = Me.Text.Substring(0, Me.Text.IndexOf(".") + 5)
                    Me.SelectionStart = Me.TextLength
                    Exit Sub
                End If

            Else 'two
                ''max 2 decimal digits

                If Me.TextLength > 3 AndAlso Me.Text.IndexOf(".") >= 0 AndAlso Me.Text.IndexOf(".") < Me.TextLength - 3 Then
                    Me.Text = Me.Text.Substring(0, Me.Text.IndexOf(".") + 3)
                    Me.SelectionStart = Me.TextLength
                    Exit Sub
                End If
            End If
        Catch

        End Try
    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        Try
            If mbProcessing Then Exit Sub
        Catch

        End Try
    End Sub
    Private mbVisible As Boolean = True
    ''' <summary>
    ''' Shadows the base property, so the getter returns the last value assigned, even when the
    ''' control is not actually shown because its parent is hidden.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property
End Class
