' A numeric entry control that wraps an inner masked box, passes most properties through to it,
' and checks each text change against a minimum and a maximum. On each change the text is first
' normalised for zero, then tested for blank, above MaxValue and below MinValue, in that order.
' The first test that fails either shows a message box or raises OutOfRange, and then stops, so
' only text that passes every test raises Change. Whether a failure shows a message or raises the
' event depends on a flag that is set when any OutOfRange handler is attached.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class MITAREXMaskedNumericBoxEx
  Inherits MITAREXReleaserControl
  Implements ISupportInitialize

  ''' <summary>
  ''' Attaching any handler sets mbOutOfRangeHandled, which switches txtMaskedTextBoxEx_TextChanged
  ''' from showing message boxes to raising this event.
  ''' </summary>
  Custom Event OutOfRange As EventHandler
    AddHandler(value As EventHandler)
      mbOutOfRangeHandled = True
    End AddHandler
    RemoveHandler(value As EventHandler)
    End RemoveHandler
    RaiseEvent(sender As Object, e As EventArgs)
    End RaiseEvent
  End Event

  Event Change(sender As Object, e As EventArgs)

  ''' <summary>
  ''' The default bounds of plus or minus 1.67E+308 lie just inside the Double range, so with these
  ''' defaults the range checks fail only for extreme values.
  ''' </summary>
  Dim miFmtIntDigits As Integer = 15
  Dim mdMaxValue As Double = 1.67E+308
  Dim mdMinValue As Double = -1.67E+308
  Dim mbShowZero As Boolean = True
  Dim mbOutOfRangeHandled As Boolean = False
  ''' <summary>
  ''' This value reaches the inner box only through the Mask setter.
  ''' </summary>
  Dim msMask As String = "##########"
  Dim msCharacterTable As String = String.Empty
  Dim mbUseUnderline As Boolean = False
  Dim mbVisible As Boolean = True

  <DefaultValue(15)>
  <Description("Maximum number of whole number digits to the left of the decimal place.")>
  Public Overridable Property FmtIntDigits() As Integer
    Get
      Return miFmtIntDigits
    End Get
    Set(value As Integer)
      miFmtIntDigits = value
    End Set
  End Property

  Public Sub ResetFmtIntDigits()
    FmtIntDigits = 15
  End Sub

  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <DefaultValue(True)>
  <Description("If True, the contents of the text box will be selected when the text box receives focus.")>
  Public Property FocusSelect() As Boolean
    Get
      Return txtMaskedTextBoxEx.FocusSelect
    End Get
    Set(value As Boolean)
      txtMaskedTextBoxEx.FocusSelect = value
    End Set
  End Property

  Public Sub ResetFocusSelect()
    FocusSelect = True
  End Sub

  Public Enum JustificationType
    Left
    Center
    Right
  End Enum

  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <DefaultValue(JustificationType.Right)>
  <Description("Indicates how the text should be aligned for edit controls.")>
  Public Property Justification() As JustificationType
    Get
      ' Right, and any alignment not listed, falls through to the final Return, so Right is the
      ' fallback.
      Select Case Me.txtMaskedTextBoxEx.TextAlign
        Case HorizontalAlignment.Center
          Return (JustificationType.Center)
        Case HorizontalAlignment.Left
          Return (JustificationType.Left)
        Case HorizontalAlignment.Right
        Case Else
      End Select

      Return (JustificationType.Right)

    End Get
    Set(value As JustificationType)
      ' Any value other than Left or Center maps to Right.
      Select Case value
        Case JustificationType.Left
          Me.txtMaskedTextBoxEx.TextAlign = HorizontalAlignment.Left
        Case JustificationType.Center
          Me.txtMaskedTextBoxEx.TextAlign = HorizontalAlignment.Center
        Case Else
          Me.txtMaskedTextBoxEx.TextAlign = HorizontalAlignment.Right
      End Select
    End Set
  End Property

  Public Sub ResetJustification()
    Justification = JustificationType.Right
  End Sub

  <Browsable(False)>
  <DefaultValue(JustificationType.Right)>
  <Description("Indicates how the text should be aligned for edit controls; 0 = Left, 1 = Center, 2 = Right.")>
  Public Property JustificationInt() As Integer
    Get
      Return Convert.ToInt32(Justification)
    End Get
    Set(value As Integer)
      ' Any integer is cast without a check, so 0 gives Left, 1 gives Center, and 2 or an
      ' out-of-range value such as 5 gives Right.
      Justification = CType(value, JustificationType)
    End Set
  End Property

  <DefaultValue(1.67E+308)>
  <Description("The maximum range of a numeric edit control's contents.")>
  Public Overridable Property MaxValue() As Double
    Get
      Return mdMaxValue
    End Get
    Set(value As Double)
      mdMaxValue = value
    End Set
  End Property

  <Description("Sets the mask property of a numeric edit control's contents.")>
  <DefaultValue("##########")>
  Public Overridable Property Mask() As String
    Get
      Return msMask
    End Get
    Set(value As String)
      ' The mask is stored locally and also copied to the inner box; the getter returns the local
      ' copy, not the inner box's mask.
      msMask = value
      txtMaskedTextBoxEx.Mask = msMask
    End Set
  End Property

  Public Overridable Sub ResetMaxValue()
    MaxValue = 1.67E+308
  End Sub

  <DefaultValue(-1.67E+308)>
  <Description("The minimum range of a numeric edit control's contents.")>
  Public Overridable Property MinValue() As Double
    Get
      Return mdMinValue
    End Get
    Set(value As Double)
      mdMinValue = value
    End Set
  End Property

  Public Overridable Sub ResetMinValue()
    MinValue = -1.67E+308
  End Sub

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Browsable(False)>
  <DefaultValue("_"c)>
  <Description("If True, the contents of the text box will be selected when the text box receives focus.")>
  Public Property PromptChar As Char
    Get
      Return txtMaskedTextBoxEx.PromptChar
    End Get
    Set(value As Char)
      txtMaskedTextBoxEx.PromptChar = value
    End Set
  End Property

  Public Sub ResetPromptChar()
    PromptChar = "_"c
  End Sub

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Browsable(False)>
  <Description("Emulates the Sheridan/Infragistics SITXEDIT control RawData property by getting/setting the text box value without the prompt characters or literals.")>
  Public Property RawData() As String
    Get
      Return txtMaskedTextBoxEx.RawData
    End Get
    Set(value As String)
      txtMaskedTextBoxEx.RawData = value
    End Set
  End Property

  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <DefaultValue(False)>
  <Description("Gets or sets a value indicating whether text in the text box is read-only.")>
  Public Property [ReadOnly]() As Boolean
    Get
      Return txtMaskedTextBoxEx.ReadOnly
    End Get
    Set(value As Boolean)
      txtMaskedTextBoxEx.ReadOnly = value
    End Set
  End Property

  Public Sub ResetReadOnly()
    [ReadOnly] = False
  End Sub

  <Browsable(False)>
  <DefaultValue(True)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Description("Indicates whether a value of zero (0) will be displayed in a numeric control's edit window.")>
  Public Property ShowZero() As Boolean
    Get
      Return mbShowZero
    End Get
    Set(value As Boolean)
      ' The new setting is applied at once, so a box whose value is zero is rewritten to match it.
      mbShowZero = value
      DoShowZeroCheck()
    End Set
  End Property

  Public Sub ResetShowZero()
    ShowZero = True
  End Sub

  ''' <summary>
  ''' Val reads only the leading number and treats blank or non-numeric text as 0, so blank text,
  ''' "000" and "_" all count as zero. In that case RawData is replaced by a single character: "0"
  ''' when ShowZero is on, and the prompt character when it is off. For example, "007" gives Val 7
  ''' and is left alone, while "000" with ShowZero on becomes RawData "0".
  ''' </summary>
  Private Sub DoShowZeroCheck()
    If Val(txtMaskedTextBoxEx.Text) = 0 Then
      Dim AddChar As Char
      If mbShowZero = True Then
        AddChar = "0"c
      Else
        AddChar = txtMaskedTextBoxEx.PromptChar
      End If
      txtMaskedTextBoxEx.RawData = AddChar

    End If
  End Sub

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Browsable(False)>
  <Description("The text associated with the control.")>
  Public Overrides Property Text() As String
    Get
      Return txtMaskedTextBoxEx.Text
    End Get
    Set(value As String)
      txtMaskedTextBoxEx.Text = value
    End Set
  End Property

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.
    FocusSelect = True
    Justification = JustificationType.Right
    FmtIntDigits = 15

    PromptChar = "_"c
    ' ShowZero is set last so the zero check runs on the configured box; text with no leading
    ' digits is turned into "0".
    ShowZero = True

  End Sub

  ''' <summary>
  ''' Both methods are empty; they let the designer's generated BeginInit and EndInit calls run
  ''' without deferring any setup.
  ''' </summary>
  Public Sub BeginInit() Implements ISupportInitialize.BeginInit
  End Sub

  Public Sub EndInit() Implements ISupportInitialize.EndInit
  End Sub


  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property UseUnderline() As Boolean
    Get
      Return mbUseUnderline
    End Get
    Set(value As Boolean)
      mbUseUnderline = value
    End Set
  End Property

  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property CharacterTable() As String
    Get
      Return msCharacterTable
    End Get
    Set(value As String)
      msCharacterTable = value
    End Set
  End Property

  Public Sub SelectAll()
    Call txtMaskedTextBoxEx.SelectAll()
  End Sub

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Browsable(False)>
  Public Property SelectionLength() As Integer
    Get
      Return txtMaskedTextBoxEx.SelectionLength
    End Get
    Set(value As Integer)
      txtMaskedTextBoxEx.SelectionLength = value
    End Set
  End Property

  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <Browsable(False)>
  Public Property SelectionStart() As Integer
    Get
      Return txtMaskedTextBoxEx.SelectionStart
    End Get
    Set(value As Integer)
      txtMaskedTextBoxEx.SelectionStart = value
    End Set
  End Property

  Private Sub txtMaskedTextBoxEx_TextChanged(sender As Object, e As System.EventArgs) Handles txtMaskedTextBoxEx.TextChanged
    Dim bValInRange As Boolean = True

    ' This runs before the checks, so a zero value has already been rewritten to "0" or the prompt
    ' character when the blank test reads the text.
    Call DoShowZeroCheck()

    ' When ShowZero is True, blank text counts as out of range. Without a handler, a message box appears and the box is
    ' filled with MaxValue as text; the default gives "1.67E+308".
    If mbShowZero AndAlso String.IsNullOrEmpty(txtMaskedTextBoxEx.Text.Trim) Then
      bValInRange = False
      If mbOutOfRangeHandled = False Then
        MessageBox.Show("Incorrect MaxValue value.", "Invalid Control Property", MessageBoxButtons.OK, MessageBoxIcon.Error)
        txtMaskedTextBoxEx.Text = mdMaxValue
        Exit Sub
      End If
      RaiseEvent OutOfRange(Me, e)
      Exit Sub
    End If

    ' Val reads only the leading number, so "12_34" counts as 12. For example, with MaxValue 100
    ' the text "250" fails. With no handler, a message appears and the text is set to "100";
    ' otherwise OutOfRange is raised. Either way, Change is not raised for this edit.
    If Val(txtMaskedTextBoxEx.Text) > mdMaxValue Then
      bValInRange = False
      If mbOutOfRangeHandled = False Then
        MessageBox.Show("Incorrect MaxValue value.", "Invalid Control Property", MessageBoxButtons.OK, MessageBoxIcon.Error)
        txtMaskedTextBoxEx.Text = mdMaxValue
        Exit Sub
      End If
      RaiseEvent OutOfRange(Me, e)
      Exit Sub
    End If

    ' Unlike the MaxValue branch, a value below MinValue keeps the typed text after the message is
    ' shown.
    If Val(txtMaskedTextBoxEx.Text) < mdMinValue Then
      bValInRange = False
      If mbOutOfRangeHandled = False Then
        MessageBox.Show("Incorrect MinValue value.", "Invalid Control Property", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Exit Sub
      End If
      RaiseEvent OutOfRange(Me, e)
      Exit Sub
    End If

    ' Raise an event concerning the value in the Numerics
    RaiseEvent Change(Me, e)

  End Sub
  ''' <summary>
  ''' This hides the base Visible behind a stored flag, so the getter returns the last value
  ''' assigned here even when the base would report False because a parent is hidden. Code that
  ''' calls through a Control reference reaches the base property instead.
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

  <Browsable(False)>
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  Public Property Value As Int32
    Get
      ' Blank text returns 0, and so does text that Integer.TryParse rejects, such as "12.5" or
      ' text holding prompt characters, because a failed TryParse leaves IntValue at 0 before the
      ' final Return.
      Dim IntValue As Integer = 0
      If Text.Trim.Length > 0 Then
        If Integer.TryParse(Text, IntValue) Then
          Return IntValue
        End If
      End If
      Return IntValue
    End Get
    Set(value As Int32)
      ' The Integer is converted implicitly to its decimal string, so 42 is written as "42".
      Text = value
    End Set
  End Property

  <DefaultValue(255)>
  <Description("Maximum number of characters can be entered.")>
  Public Property MaxLength As Int32
    Get
      Return txtMaskedTextBoxEx.MaxCharacters
    End Get
    Set(value As Int32)
      txtMaskedTextBoxEx.MaxCharacters = value
    End Set
  End Property
End Class
