' A right-aligned TextBox for entering whole numbers. KeyDown admits only digit keys plus Tab,
' Delete, Backspace and Control shortcuts, and sets a flag that KeyPress uses to suppress
' everything else. On Leave the text is stored through RawData, which strips "$" and "," and
' rewrites Text as an integer; zero is blanked unless ShowZero is set. GotFocus fills an empty box
' from the stored value, guarded by mbProcessing.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinSchedule

Public Class MITAREXMaskedLongBoxEx
    Inherits TextBox
    Implements ISupportInitialize

#Region "Members"
    ''' <summary>
    ''' Unformatted value last stored through RawData, with "$" and "," removed; GotFocus parses it
    ''' to refill an empty box.
    ''' </summary>
    Private mRawData As String = String.Empty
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
    ''' Change fires after MyBase.OnTextChanged has run the TextChanged handlers.
    ''' </summary>
    Protected Overloads Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change(Me, e)
    End Sub


#Region "Public Properties"

    <Description("Number of digits to the right of the decimal place."), DefaultValue(2)> _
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
    ''' The getter converts through Val and CInt, which rounds, so "7.6" gives 8. The setter writes
    ''' Text only, leaving mRawData unchanged until the next Leave.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As Integer
        Get
            Return CInt(Val(Text))
        End Get
        Set(value As Integer)
            Text = value.ToString()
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


    ''' <summary>
    ''' Starts False, so Leave and RawData hide a zero until ShowZero is set.
    ''' </summary>
    Private mbShowZero As Boolean = False
    <DefaultValue(True), _
    Description("Indicates whether a value of zero (0) will be displayed in a numeric control's edit window."), _
    Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ShowZero() As Boolean
        Get
            Return mbShowZero
        End Get
        Set(value As Boolean)
            mbShowZero = value
            ' Turning ShowZero on shows "0" at once only when the stored value parses as zero;
            ' turning it off leaves Text as it is.
            If value Then
                Dim iTest As Integer = 0
                If Integer.TryParse(mRawData, iTest) AndAlso CInt(mRawData) = 0 Then
                    Me.Text = "0"
                End If
            End If
        End Set
    End Property

#End Region

    Public Event ClickEvent As EventHandler
    Private Sub MITAREXMaskedLongBoxEx_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        Try
            If mbProcessing Then Exit Sub
            RaiseEvent ClickEvent(Me, e)
        Catch
            Throw
        End Try
    End Sub

    Private Sub MITAREXMaskedLongBoxEx_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        Try
            If mbProcessing Then Exit Sub
            mbProcessing = True
            Dim longValue As Integer = 0

            ' longValue stays 0 when mRawData is empty or not an integer.
            If Not String.IsNullOrEmpty(mRawData) AndAlso Integer.TryParse(mRawData, longValue) Then
                longValue = CInt(mRawData)
            End If

            ' Text already present is left alone and not selected. Only an empty box is filled,
            ' for example with "0" after a zero was blanked, and the Finally still clears
            ' mbProcessing after this Exit Sub.
            If Not String.IsNullOrEmpty(Me.Text) Then Exit Sub
            Me.Text = longValue.ToString("########0")   'use for editing.
            Me.SelectionStart = 0
            Me.SelectionLength = Me.TextLength

        Catch ex As Exception
        Finally
            mbProcessing = False
        End Try
    End Sub

    Private Sub MITAREXMaskedLongBoxEx_Leave(sender As Object, e As System.EventArgs) Handles Me.Leave
        Try
            If mbProcessing Then Exit Sub
            ' The RawData setter may rewrite Text first. Empty text, or zero with ShowZero off, is
            ' then cleared, and text CInt cannot convert throws into the Catch.
            RawData = Text
            If RawData.Length = 0 OrElse (CInt(RawData) = 0 AndAlso Not mbShowZero) Then
                Text = String.Empty
            End If

        Catch
            Text = String.Empty
        End Try
    End Sub

    Private mbDoKeyPress As Boolean = True
    Private Sub MITAREXMaskedLongBoxEx_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim DecimalPosition As Integer = -1
        mbDoKeyPress = True
        If e.Shift Then
            mbDoKeyPress = False
            Exit Sub
        End If
        If e.KeyCode = Keys.Tab Or _
           e.KeyCode = Keys.Delete Or _
           e.KeyCode = Keys.Back Or _
           e.Control Then
            Exit Sub
        End If

        ' There is no decimal-point branch, so "." and the keypad decimal key are rejected along
        ' with every other non-digit.
        If Not Char.IsDigit(Chr(e.KeyValue)) AndAlso (e.KeyValue < 96 OrElse e.KeyValue > 105) Then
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
            ' "1,200" becomes 1200 and Text "1200", since "D" adds no separators. Zero is written
            ' only when ShowZero is on, and text that Integer.TryParse rejects, such as "12.5",
            ' leaves Text untouched.
            mRawData = value
            mRawData = mRawData.Replace("$", "")
            mRawData = mRawData.Replace(",", "")
            Dim intTest As Integer = 0
            If (Integer.TryParse(mRawData, intTest)) Then
                If mbShowZero OrElse intTest <> 0 Then
                    Me.Text = String.Format("{0:D}", CInt(mRawData))
                End If
            End If

        End Set
    End Property

    Private Sub MITAREXMaskedLongBoxEx_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Applies the KeyDown decision; Handled = True drops the character.
        e.Handled = Not mbDoKeyPress
    End Sub

    Private Sub MITAREXMaskedLongBoxEx_TextChanged(sender As Object, e As System.EventArgs) Handles Me.TextChanged
    End Sub

    Private Sub MITAREXMaskedLongBoxEx_LostFocus(sender As Object, e As System.EventArgs) Handles Me.LostFocus
        Try
            If mbProcessing Then Exit Sub
        Catch

        End Try
    End Sub

    Private mbVisible As Boolean = True
    ''' <summary>
    ''' Shadows the base property, so the getter returns the last value assigned rather than whether
    ''' the control is actually shown.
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
