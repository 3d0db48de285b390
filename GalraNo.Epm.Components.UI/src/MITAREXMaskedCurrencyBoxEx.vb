' A text box for currency amounts that shows the number in dollar format and keeps a stripped copy
' in RawData. Entering the control reformats the stored value and selects everything; leaving it
' stores the typed text back through RawData. KeyDown decides for each key whether the following
' KeyPress may add its character, and TextChanged trims extra decimals. The mbProcessing flag
' stops the handlers from reprocessing the Text they assign themselves.
Imports System.ComponentModel

Public Class MITAREXMaskedCurrencyBoxEx
    Inherits TextBox
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Holds the text without dollar signs or commas; RawData's setter writes it and the Enter
    ''' handler parses it.
    ''' </summary>
    Private mRawData As String = String.Empty

    ''' <summary>
    ''' Set while a handler rewrites Text, so that handlers which test it return early instead of
    ''' running again on the change.
    ''' </summary>
    Private mbProcessing As Boolean = False

    Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event KeyPressEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyDownEvent As KeyEventHandler
    Public Event OutOfRange(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Change mirrors TextChanged, so it also fires for every Text assignment the handlers below
    ''' make.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change(Me, e)
    End Sub

    Public Sub New()
        MyBase.New()

        Text = "$0.00"

        TextAlign = HorizontalAlignment.Right

    End Sub
    
    Private miFmtDecDigits As Integer = 2
    <DefaultValue(2), _
    Description("Number of digits to the right of the decimal place.")> _
    Public Property FmtDecDigits() As Integer
        Get
            Return miFmtDecDigits
        End Get
        Set(ByVal Value As Integer)
            miFmtDecDigits = Value
            SetMask()
        End Set
    End Property

    ''' <summary>
    ''' Restores the default of 2 through the property, which the designer finds by its Reset
    ''' prefix.
    ''' </summary>
    Public Sub ResetFmtDecDigits()
        FmtDecDigits = 2
    End Sub

    <DefaultValue(15), _
    Description("Maximum number of whole number digits to the left of the decimal place.")> _
    Public Property FmtIntDigits() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    Private Sub SetMask()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As Double
        Get
            ' Strips "$" and "," before converting, e.g. "$1,234.50" gives 1234.5; empty or other
            ' non-numeric text makes CDbl throw.
            Dim lsTemp As String = Text
            lsTemp = lsTemp.Replace("$", "")
            lsTemp = lsTemp.Replace(",", "")
            Return CDbl(lsTemp)
        End Get
        Set(ByVal Value As Double)
            ' Writes the plain number, e.g. 1234.5 becomes "1234.5" without a dollar sign;
            ' TextChanged reformats it only when the box is hidden or unfocused.
            Text = Value.ToString
        End Set
    End Property

    <DefaultValue(1.67E+308), _
    Description("The maximum range of a numeric edit control's contents.")> _
    Public Property MaxValue() As Double
        Get
            Return 0
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

    Public Sub ResetMaxValue()
        MaxValue = 1.67E+308
    End Sub

    <Description("The minimum range of a numeric edit control's contents."), _
    DefaultValue(-1.67E+308)> _
    Public Property MinValue() As Double
        Get
            Return 0
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

    Public Sub ResetMinValue()
        MinValue = -1.67E+308
    End Sub

    Public Event ClickEvent As EventHandler

    ''' <summary>
    ''' Selects all the text on a click, setting SelectionLength through MyBase because this class
    ''' ignores writes to its own override.
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Try

            If mbProcessing Then Exit Sub

            SelectionStart = 0
            MyBase.SelectionLength = TextLength

            RaiseEvent ClickEvent(Me, e)

        Catch
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes are dropped, so outside code cannot change the selection length; this class sets it
    ''' through MyBase instead.
    ''' </summary>
    Public Overrides Property SelectionLength() As Integer
        Get
            Return MyBase.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            'Do Nothing
        End Set
    End Property

    Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on Enter: shows the stored RawData as dollars, e.g. "1234.5" becomes "$1,234.50", or
    ''' "$0.00" when RawData is empty, then selects it all; parsing errors are swallowed.
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        Try

            If mbProcessing Then Exit Sub

            ' Keeps the TextChanged handler from trimming or reformatting the text assigned here.
            mbProcessing = True

            Dim ldTemp As Double = 0

            If Not String.IsNullOrEmpty(mRawData) Then ldTemp = CDbl(mRawData)

            Me.Text = ldTemp.ToString("$###,###,###,##0.00")

            SelectionStart = 0
            MyBase.SelectionLength = TextLength

            If TextAlign <> HorizontalAlignment.Left Then
            End If

        Catch ex As Exception
        Finally
            mbProcessing = False
        End Try

    End Sub

    ''' <summary>
    ''' Runs on Leave: stores the text through RawData, which formats it; for a zero amount or
    ''' unparseable text it assigns an empty string, which the TextChanged handler then turns into
    ''' "$0.00".
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Try
            If mbProcessing Then Exit Sub
            RawData = Text

            If RawData.Length = 0 OrElse CDbl(RawData) = 0 Then
                Text = String.Empty
            End If
        Catch ex As Exception
            Text = String.Empty
        End Try
    End Sub

    
    ''' <summary>
    ''' KeyDown sets it and KeyPress reads it for the same keystroke; True lets the character
    ''' through.
    ''' </summary>
    Private mbDoKeyPress As Boolean = True

    Private Sub MITAREXMaskedCurrencyBoxEx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim piDot As Integer = -1

        mbDoKeyPress = True

        ' Tab, Delete, Backspace and any Shift or Control combination are always allowed.
        If e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or e.Shift Or e.Control Then
            Return
        ElseIf e.KeyCode = Keys.OemPeriod OrElse e.KeyCode = Keys.Decimal Then  '.
            piDot = Text.IndexOf(".")

            ' A second decimal point is rejected unless the existing one lies inside the selection
            ' that typing will replace, e.g. "$1.50" with nothing selected has its dot at index 2,
            ' outside the empty selection, so the key is blocked.
            If piDot >= 0 AndAlso (piDot < Me.SelectionStart OrElse piDot >= Me.SelectionStart + MyBase.SelectionLength) Then

                mbDoKeyPress = False
                Return
            End If

        ElseIf Not Char.IsDigit(Chr(e.KeyValue)) AndAlso (e.KeyValue < 96 OrElse e.KeyValue > 105) Then
            ' Only top-row digits, whose key values equal the character codes of "0" to "9", and
            ' numeric keypad keys 96 to 105 get past this point; any other key, including minus,
            ' is blocked here.
            mbDoKeyPress = False
            Return
        End If
    End Sub

#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        'Do Nothing
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        'Do Nothing
    End Sub
#End Region

    Public Property RawData() As String
        Get
            Return mRawData
        End Get
        Set(ByVal Value As String)
            mRawData = Value
            mRawData = mRawData.Replace("$", "")
            mRawData = mRawData.Replace(",", "")
            Dim ldValue As Double = 0
            If mRawData.Length <= 0 Then mRawData = "0.00"
            If Double.TryParse(mRawData, ldValue) Then Text = String.Format("{0:$#,##0.00;-$#,##0.00;$0.00}", CDbl(mRawData))
        End Set
    End Property

    ''' <summary>
    ''' A character KeyDown blocked still goes in when it is a digit or "-", which is how a minus
    ''' sign reaches the text.
    ''' </summary>
    Private Sub MITAREXMaskedCurrencyBoxEx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        '// if keydown event set mbDoKeyPress False, keyPress is handled entirely here.

        If Not mbDoKeyPress AndAlso Char.IsDigit(e.KeyChar) Then
            mbDoKeyPress = True
        ElseIf Not mbDoKeyPress AndAlso e.KeyChar = "-" Then
            mbDoKeyPress = True
        End If

        ' Setting Handled to True discards the character.
        e.Handled = Not mbDoKeyPress

    End Sub

    ''' <summary>
    ''' Cuts the text two characters after the first ".", e.g. "$1.234" becomes "$1.23" with the
    ''' caret moved to the end, and replaces empty text with "$0.00".
    ''' </summary>
    Private Sub MITAREXMaskedCurrencyBoxEx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Try
            If mbProcessing Then Exit Sub

            mbProcessing = True

            If TextLength > 3 AndAlso Text.IndexOf(".") >= 0 AndAlso Text.IndexOf(".") < TextLength - 3 Then
                'Some one is typing data after the decimal point. Truncate from the right of the decimal point.
                Text = Text.Substring(0, Text.IndexOf(".") + 3)
                SelectionStart = TextLength
                ' Exit Sub still runs the Finally block, so mbProcessing is cleared.
                Exit Sub
            ElseIf Me.TextLength <= 0 Then
                Me.Text = "$0.00"
            End If

            ' Text typed into the focused box is left as typed; only a hidden or unfocused box is
            ' reformatted here, through RawData.
            If Not Me.Visible OrElse Not Focused Then
                mbProcessing = True
                Me.RawData = Me.Text
                mbProcessing = False
            End If
        Catch
        Finally
            mbProcessing = False
        End Try
    End Sub

    Private Sub MITAREXMaskedCurrencyBoxEx_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Try
            If mbProcessing Then Exit Sub

            If TextAlign <> HorizontalAlignment.Right Then
            End If

        Catch
        End Try
    End Sub

    Private mbVisible As Boolean = True
    ''' <summary>
    ''' Returns the last value assigned instead of the base value, which also depends on the
    ''' parent's visibility.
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

End Class
