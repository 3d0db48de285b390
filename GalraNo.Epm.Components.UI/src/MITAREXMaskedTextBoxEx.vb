Imports System.ComponentModel

''' -----------------------------------------------------------------------------
''' Project	 : Components.UI
''' Class	 : MITAREXMaskedTextBoxEx
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Items this control in a derived control because we did not want 
''' to disturb the base control as it was so unique.
''' </summary>
''' <remarks>Any code additions from VB6 to VB.Net should be put in
''' this class.  The idea is to keep the base control as pure as possible.</remarks>
''' -----------------------------------------------------------------------------
Public Class MITAREXMaskedTextBoxEx
    Inherits MITAREXBaseMaskedTextBox
    Implements ISupportInitialize

#Region " Class Level Declarations "

    'As we do not have a fixed length text control we must define a maximum
    'number of characters.  This is a const and not a variable.  The default
    'value is set as large as possible.
    Private Const MAX_CHARS As Integer = 1255
    ''' <summary>
    ''' While True, OnTextChanged returns before calling the base, so no TextChanged handler and no
    ''' Change event runs. The Mask, TextMaskFormat and RawData setters set it around their
    ''' assignment and clear it in Finally, so an exception there cannot leave events switched off.
    ''' </summary>
    Protected mbIgnoreEvent As Boolean = False

#Disable Warning IDE1006 ' Naming Styles
    Private meCasing As CasingType = CasingType.NormalCase
    Private msCharacterTable As String = String.Empty
    Private mbDisplayOnly As Boolean = False
    Private mbFocusSelect As Boolean = False
    ''' <summary>
    ''' Effective limit used by KeyPress and TextChanged; it is MAX_CHARS whenever MaxCharacters is
    ''' zero or negative.
    ''' </summary>
    Private miMaxCharacters As Integer = MAX_CHARS
    Private mbUseUnderline As Boolean = False
    Private mbForceProcess As Boolean = False
    Private miMaxLength As Integer = 0
    Private mbCapitilizeFirstCharacter As Boolean = True
    ''' <summary>
    ''' Used only by ClipText and not added to any control collection.
    ''' </summary>
    Private mtxtTemp As New MaskedTextBox()
    Private miJustification As Integer = 0
    Private msFillChar As String
    Private miCharacters As Integer = 0
    Private mkeyLastDown As Keys
    Private mbProcessing As Boolean = False
    Private mbVisible As Boolean = True
    Private mtxtToolTip As New ToolTip()
#Enable Warning IDE1006 ' Naming Styles

#End Region

#Region " Enumerations "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''	A type safe way to define a what casing style is applied to the text typed into the control.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Enum CasingType
        ''' <summary>
        ''' CasingInt converts by the underlying value, so the declaration order fixes 0 = Normal, 1
        ''' = Upper, 2 = Lower, 3 = Title.
        ''' </summary>
        NormalCase
        UpperCase
        LowerCase
        TitleCase
    End Enum

    ''' <summary>Values of Justification: 0 = Left, 1 = Center, 2 = Right.</summary>
    Public Enum JustificationType
        Left
        Center
        Right
    End Enum

    ''' <summary>Values of the legacy Characters property.</summary>
    Public Enum CharactersType
        Original
    End Enum

    ''' <summary>Values of the legacy BorderEffect property.</summary>
    Public Enum BorderEffectType
        [Default]
    End Enum

#End Region

#Region " Public Events "

    'Event declarations; this is mostly for converted code so we don't have to 
    'change uses of Change event to TextChanged
#Disable Warning IDE1006 ' Naming Styles
    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)
    Public Event KeyPressEvent(ByVal sender As Object, ByVal e As KeyEventArgs)
    ' ReSharper disable once InconsistentNaming
    Public Event KeyDownEvent As KeyEventHandler
#Enable Warning IDE1006 ' Naming Styles

#End Region

#Region " Event Overrides "
    ''' <summary>
    ''' OnTextChanged
    ''' </summary>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Added mbIgnoreEvent Flag to turnoff events like VBControlExtender.Updateproperty, which causes Multiple firing and setting Properties Dirty</remarks>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        If mbIgnoreEvent Then
            Return
        End If
        'Set the flag to True
        mbIgnoreEvent = True
        ' The base call raises TextChanged, which runs TextBox_TextChanged while mbIgnoreEvent is
        ' still True. Any Text it assigns comes back here and returns at once, so Change is raised
        ' once per outer edit and not again for casing or truncation rewrites.
        MyBase.OnTextChanged(e)
        'raises the Change Event
        RaiseEvent Change(Me, e)
        'Reset the flag to False
        mbIgnoreEvent = False
    End Sub

#End Region

#Region " ISupportInitialize Implementation "

    ''' -----------------------------------------------------------------------------
    '''	<summary>
    '''	Signals the object that initialization is starting.
    '''	</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit

    End Sub

    ''' -----------------------------------------------------------------------------
    '''	<summary>
    '''	Signals the object that initialization is complete.
    '''	</summary>
    ''' -----------------------------------------------------------------------------
    Public Sub EndInit() Implements ISupportInitialize.EndInit

    End Sub

#End Region

#Region " Methods and Properties "

    ''' -----------------------------------------------------------------------------
    '''	<summary>
    ''' Resets the FocusSelect property to it's default value of True.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub ResetFocusSelect()
        FocusSelect = True
    End Sub

    ''' <summary>
    ''' Indicates the capitalization style of the words in the text box.
    ''' </summary>
    ''' <value>A <see cref="CasingType"/> that represents the capitalization style of the words in the text box. The default for this property is Normal.</value>
    ''' <remarks>
    ''' The <b>Casing</b> property allows the current text to be forced into uppercase, lowercase, or be left in its normal capitalization. 
    ''' When this property is set to values other than Normal, all keyboard input will be converted to the appropriate case.
    ''' </remarks>
    <Browsable(False), Description("Indicates the capitalization style of the words in the text box."), DefaultValue(CasingType.NormalCase)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Casing As CasingType
        Get
            Return meCasing
        End Get
        Set
            meCasing = Value
        End Set
    End Property

    ''' <value>This property is overridden to enforce an uneditable mask.</value><remarks>Derived only to disallow edits. This is NOT an inherited item from the
    ''' VB6 control.</remarks>
    Public Overloads Property Mask As String
        Get
            Return MyBase.Mask
        End Get
        Set
            mbIgnoreEvent = True
            Try
                MyBase.Mask = Value
            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property

    ''' <value>This property is overridden to enforce an uneditable mask.</value><remarks>Derived only to disallow edits. This is NOT an inherited item from the
    ''' VB6 control.</remarks>
    Public Overloads Property TextMaskFormat As MaskFormat
        Get
            Return MyBase.TextMaskFormat
        End Get
        Set
            mbIgnoreEvent = True
            Try
                MyBase.TextMaskFormat = Value
            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property


    ''' <summary>
    ''' Specifies whether data may be entered by the user into a custom edit control.
    ''' </summary>
    ''' <value>Boolean: The default is <b>false</b>.</value>
    ''' <remarks>The property taken from the previously defined ReadOnly in this code.</remarks>
    <Description("Specifies whether data may be entered by the user into a custom edit control."),
    Browsable(False), DefaultValue(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DisplayOnly() As Boolean
        Get
            Return mbDisplayOnly
        End Get
        Set
            mbDisplayOnly = Value
            ' Also sets the base ReadOnly, so the user cannot edit while DisplayOnly is True.
            ' Setting ReadOnly directly does not update DisplayOnly.
            [ReadOnly] = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies a string of acceptable characters for entry into a custom edit control.
    ''' </summary>
    ''' <value>String: Operates similarly to a validation table</value><remarks>
    ''' CharacterTable property was migrated forward from previous version...use with caution.
    ''' Must be Hidden in the designer to meet the VB6 behavior.</remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    DefaultValue("")>
    <Description("Specifies a string of acceptable characters for entry into a custom edit control.")>
    Public Property CharacterTable As String
        Get
            Return msCharacterTable
        End Get
        Set
            msCharacterTable = Value
        End Set
    End Property

    ''' <summary>
    ''' The Maximum number of characters allowed as a user entry.
    ''' </summary>
    ''' <value>Integer</value><remarks>VB6 required the specification of a fixed number of characters an entry element 
    ''' would accept.  VB.Net does not require a fixed length.  We wanted to use the property in the previous version
    ''' so we added this property as an artificial limitor.
    ''' Must be Hidden in the designer to meet VB6 control behavior.
    ''' Default MaxCharacters to a 0 value instead of a maximum limit.
    ''' This property helps but NOT completely emulate VB6 behavior. 
    ''' </remarks>
    <Description("Specifies the maximum number of characters that may be entered into a custom edit control."),
    Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(0)>
    Public Property MaxCharacters() As Integer
        Get
            Return miMaxLength
        End Get
        Set
            ' The getter returns the value exactly as set, while the effective limit falls back.
            ' MaxCharacters = 0 reads back 0 but allows 1255 characters; MaxCharacters = 10 allows
            ' 10.
            miMaxLength = Value
            If (Value > 0) Then
                miMaxCharacters = Value
            Else
                miMaxCharacters = MAX_CHARS
            End If
        End Set
    End Property

    ''' <summary>
    ''' The maximum number of characters allowed to be entered into the control (Using MaxLength to emulate ASPSIMPLE control) 
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks>Should be hidden in designer because the maxlength of control is obtained from the metadata and will be set  accordingly.
    ''' </remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Overloads Property MaxLength() As Integer
        Get
            ' MaxLength is routed through MaxCharacters, so the base MaxLength is not changed by
            ' this property.
            Return MaxCharacters
        End Get
        Set
            MaxCharacters = Value
        End Set
    End Property

    ''' <value>Boolean: Default is False</value><remarks>Was dropped as a legacy property.  
    ''' It is available in this class for future conversions.
    ''' Must be Hidden in the designer to meet VB6 control behavior.</remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Overloads Property UseUnderline() As Boolean
        Get
            Return mbUseUnderline
        End Get
        Set
            mbUseUnderline = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates the capitalization style of the words in the text box; 0 = Normal, 1 = Upper, 2 = Lower, 3 = Title.
    ''' </summary>
    ''' <value>One of the MITAREXMaskedTextBoxEx.CasingType values.</value>
    <Description("Indicates the capitalization style of the words in the text box; 0 = Normal, 1 = Upper, 2 = Lower, 3 = Title."),
    DefaultValue(MITAREXMaskedTextBoxEx.CasingType.NormalCase)>
    <Browsable(False)>
    Public Overloads Property CasingInt() As Integer
        Get
            Return Convert.ToInt32(meCasing)
        End Get
        Set
            ' An integer outside 0 to 3 is stored as an undefined value, and TextChanged then
            ' falls to Case Else with no case conversion.
            meCasing = CType(value, MITAREXMaskedTextBoxEx.CasingType)
        End Set
    End Property

    ''' <remarks>Added CasingInt property rather than expanding the property in the base class.
    ''' Any specialty control like this should only be added to the new class.</remarks>
    Public Shadows Sub ResetCasing()
        Casing = CasingType.NormalCase
    End Sub

    ''' <value>Boolean: always returns False.</value><remarks>Property does not work at all in the VB6 control
    ''' and never worked in the previous control, so it is kept only for compatibility.</remarks>
    <Browsable(False), DefaultValue(True), Description("If True, the contents of the text box will be selected when the text box receives focus."),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property FocusSelect As Boolean
        Get
            Return False
        End Get
        Set
            mbFocusSelect = False
        End Set
    End Property

    ''' <remarks>The alpha byte of the color is always forced to be opaque.
    ''' </remarks><exclude/>
    Public Overloads Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set
            ' Color.FromArgb(255, Value) keeps the red, green and blue parts and makes the color
            ' opaque, so (128, 255, 0, 0) becomes (255, 255, 0, 0). Any exception from the
            ' assignment is discarded.
            Try
                'The property does not allow us to explicitely expose the alpha byte...drop it
                MyBase.BackColor = Color.FromArgb(255, Value)

            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <remarks>Implied property in VB6.</remarks><exclude/>
    Public Overloads Property AnyCharacter() As Boolean
        Get

        End Get
        Set

        End Set
    End Property

    ''' <remarks>Properties are not part of the VB6 control.</remarks><exclude/>
    Public Overloads Property AllowSpaces() As Boolean
        Get

        End Get
        Set

        End Set
    End Property

    ''' <remarks>Similar to a MaskEdit VB6 setting.
    ''' </remarks><exclude/>
    Public Overloads Property Numeric0thru9() As Boolean
        Get

        End Get
        Set

        End Set
    End Property

    ''' <remarks>another implied property.</remarks><exclude/>
    Public Overloads Property UpperCaseAthruZ() As Boolean
        Get

        End Get
        Set

        End Set
    End Property

    ''' <remarks>another implied property.</remarks><exclude/>
    Public Overloads Property LowerCaseathruz() As Boolean
        Get

        End Get
        Set

        End Set
    End Property

    ''' <remarks>Multiline property that was removed in the VB6 control.
    '''  </remarks><exclude/>
    Public Overloads Property AcceptsReturn() As Boolean
        Get
            Return True
        End Get
        Set

        End Set
    End Property

    ''' <remarks> Not a property of the VB6 control.</remarks><exclude/>
    Public Overloads Property ScrollBars() As Integer
        Get
            Return 0
        End Get
        Set

        End Set
    End Property

    ''' <remarks>If True converts the first characters of each word in the text to uppercase.</remarks><exclude/>
    Public Property CapitalizeFirsCharacterofWords() As Boolean
        Get
            Return mbCapitilizeFirstCharacter

        End Get
        Set
            mbCapitilizeFirstCharacter = Value
        End Set
    End Property

    ''' <remarks>This property was made explicit to the class.</remarks><exclude/>
    Public Overloads Property AllowCharacterTableCharacters() As Boolean
        Get

        End Get
        Set

        End Set
    End Property

    ''' <summary>
    ''' Emulates the VB6 MaskEdit control <b>ClipText</b> property by returning the text box value without the prompt characters or literals.
    ''' </summary>
    ''' <value>A <see cref="String"/>.</value>
    ''' <remarks>This returns the text box value without the prompt characters or literals. 
    ''' The default for this property is an empty string. This property is read-only and usable only at run time (it is unavailable in the Properties window).</remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
    Description("Emulates the VB6 MaskEdit control ClipText property by returning the text box value without the prompt characters or literals.")>
    Public ReadOnly Property ClipText() As String
        Get
            Dim sReturn As String = String.Empty
            ' A separate MaskedTextBox is used so this control's TextMaskFormat stays as it is and
            ' no TextChanged is raised here. The mask is set before the text so the text is parsed
            ' against it. With mask "(###) ###-####" and text "(555) 123-4567" the result is
            ' "5551234567".
            mtxtTemp.Mask = Mask
            mtxtTemp.Text = Text
            mtxtTemp.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
            sReturn = mtxtTemp.Text
            Return sReturn
        End Get
    End Property

    ''' <summary>
    ''' Emulates the Sheridan/Infragistics SITXEDIT control <b>RawData</b> property by getting/setting the text box value without the prompt characters or literals.
    ''' </summary>
    ''' <remarks>This returns the text box value without the prompt characters or literals.
    ''' The default for this property is an empty string. Setting this property is available at both design time and run time.</remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False),
    Description("Emulates the Sheridan/Infragistics SITXEDIT control RawData property by getting/setting the text box value without the prompt characters or literals.")>
    Public Property RawData() As String
        Get
            Return ClipText
        End Get
        Set
            ' With mbIgnoreEvent set, neither Change nor TextChanged is raised, so
            ' TextBox_TextChanged does not run and the value keeps its case and length as given.
            ' Reading RawData back returns ClipText, so a value given with literals comes back
            ' without them.
            mbIgnoreEvent = True
            Try
                Text = Value
            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property


#End Region

#Region " Class Methods "

    ''' <summary>
    ''' New
    ''' </summary>
    ''' <remarks>Initializes the class for some default values.</remarks>
    Public Sub New()

        MyBase.New()

        'define defaults
        Casing = CasingType.NormalCase
        ' Prompt characters are hidden when the control loses focus.
        HidePromptOnLeave = True

    End Sub

    ''' <remarks>Legacy property kept for conversion; always returns 0.</remarks><exclude/>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BorderEffect() As Integer
        Get

        End Get
        Set

        End Set
    End Property

    ''' <summary>
    ''' Text alignment: 0 = Left, 1 = Center, any other value = Right.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Justification() As Integer
        Get
            Return miJustification
        End Get
        Set
            miJustification = Value
            ' Any value other than 0 or 1, negatives included, aligns right, and the getter
            ' returns the raw value.
            If Value = 0 Then
                TextAlign = HorizontalAlignment.Left
            ElseIf Value = 1 Then
                TextAlign = HorizontalAlignment.Center
            Else
                TextAlign = HorizontalAlignment.Right
            End If
        End Set
    End Property

    ''' <remarks>Legacy property kept for conversion.</remarks><exclude/>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property FillChar() As String
        Get
            Return msFillChar
        End Get
        Set
            msFillChar = Value
        End Set
    End Property

    ''' <remarks>Legacy property kept for conversion.</remarks><exclude/>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property Characters() As Integer
        Get
            Return miCharacters
        End Get
        Set
            miCharacters = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects the whole text on entry when focus selection is enabled.
    ''' </summary>
    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Enter

        If mbFocusSelect Then SelectAll()

    End Sub

    ''' <summary>
    ''' The handler may elect to forward the key pressed allowing the keypress to the proper handler.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">KeyEventArgs</param>
    ''' <remarks>Allows the keypress be moved from the underlying base control to the outer antecedent control.</remarks>
    Private Sub MITAREXMaskedTextBoxEx_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        mkeyLastDown = e.KeyCode

        ' KeyDown comes before KeyPress for the same keystroke, so this flag lets Backspace and
        ' Ctrl+C past the length check when the box is full. Modifiers must be exactly Control, so
        ' Ctrl+Shift+C does not count.
        If (e.KeyCode = Keys.Back) Or (e.KeyCode = Keys.C And e.Modifiers = Keys.Control) Then
            mbForceProcess = True
        Else
            mbForceProcess = False
        End If

        RaiseEvent KeyDownEvent(Me, e)

    End Sub

    ''' <summary>
    ''' Trap the keypress to a KeyPressEvent
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">KeyPressEventArgs</param>
    ''' <remarks>Blocks the key when the maximum number of characters is reached, otherwise
    ''' forwards it as a KeyPressEvent and takes back its Handled flag.</remarks>
    Private Sub MITAREXMaskedTextBoxEx_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
        ' Blocks only when the length equals the limit exactly, and marking the key handled stops
        ' the character from being inserted.
        If (Me.Text.Length = miMaxCharacters) And Not (mbForceProcess) Then
            e.Handled = True
            Exit Sub
        End If

        ' The character code is cast straight to Keys, so subscribers get a code rather than the
        ' typed character, and no modifiers. "A" (65) becomes Keys.A, but "a" (97) becomes
        ' Keys.NumPad1 and a backspace (8) becomes Keys.Back.
        Dim keyev As New KeyEventArgs(CType(Asc(e.KeyChar), Keys))

        RaiseEvent KeyPressEvent(sender, keyev)

        ' A subscriber that sets Handled on the forwarded arguments suppresses the character.
        e.Handled = keyev.Handled
    End Sub

    ''' <summary>
    ''' Allow mouse control to click and activate the control.
    ''' </summary>
    Private Sub MITAREXMaskedTextBoxEx_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        Focus()
    End Sub


    ''' <remarks>mbProcessing controls the input into the textchanged event
    ''' so that setting the text here does not re-enter the routine.
    ''' 1 - flag guarding access into the textchanged event
    ''' 2 - Identifies the Maxlength condition
    ''' 3 - Forces proper case alphanumeric entries.
    ''' 4 - Restores the original selection start after any overwrites during processing.
    ''' </remarks>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.TextChanged

        Dim intSelectionStart As Integer

        'if already processing then don't re-enter the routine (e.g. when we setting the new text)
        If mbProcessing Then Return
        ' Guards against re-entry when this routine assigns Text. Entered through OnTextChanged,
        ' mbIgnoreEvent also blocks the nested event.
        mbProcessing = True

        'if over max length then truncate it
        'if the maxlength is set (not the mask length) then set the base
        '(false to accept special chars)
        If Mask.Length <= 0 Then
            If Text.Length > miMaxCharacters Then
                mbProcessing = True
                Text = Text.Substring(0, miMaxCharacters)
                SelectionStart = miMaxCharacters
                mbProcessing = False
            End If
        End If

        'Convert the case if needed
        Select Case meCasing

            ' ToTitleCase follows the current culture, lowercases the rest of each word and leaves
            ' words that are entirely uppercase as they are, so "hELLO WORLD" becomes "Hello
            ' WORLD".
            Case CasingType.TitleCase
                'Save the current selection start position in case we need to put it back.
                intSelectionStart = CType(sender, MITAREXMaskedTextBoxEx).SelectionStart
                'Convert to a proper case and restore the selection start position.
                CType(sender, MITAREXMaskedTextBoxEx).Text = Threading.Thread.CurrentThread.CurrentCulture.TextInfo.ToTitleCase(
                    CType(sender, MITAREXMaskedTextBoxEx).Text)
                ' Assigning Text moves the caret, so it is put back where the user was typing.
                CType(sender, MITAREXMaskedTextBoxEx).SelectionStart = intSelectionStart

            Case CasingType.UpperCase
                'Save the current selection start position in case we need to put it back.
                intSelectionStart = CType(sender, MITAREXMaskedTextBoxEx).SelectionStart
                'Convert to uppercase and restore the selection start position.
                CType(sender, MITAREXMaskedTextBoxEx).Text = CType(sender, MITAREXMaskedTextBoxEx).Text.ToUpper()
                CType(sender, MITAREXMaskedTextBoxEx).SelectionStart = intSelectionStart

            Case CasingType.LowerCase
                'Save the current selection start position in case we need to put it back.
                intSelectionStart = CType(sender, MITAREXMaskedTextBoxEx).SelectionStart
                'Convert to lowercase and restore the selection start position.
                CType(sender, MITAREXMaskedTextBoxEx).Text = CType(sender, MITAREXMaskedTextBoxEx).Text.ToLower()
                CType(sender, MITAREXMaskedTextBoxEx).SelectionStart = intSelectionStart

            Case Else
                'do nothing
        End Select

        ' This runs after the Casing conversion and defaults to True, so LowerCase alone turns
        ' "HELLO WORLD" into "Hello World" unless this property is turned off.
        If CapitalizeFirsCharacterofWords AndAlso Text.Length > 0 Then 'if there is no text nothing to capitalize
            Dim intSelStart As Integer = SelectionStart
            Dim strSplitArray() As String
            Dim strElem As String
            Dim i As Integer
            Dim strOut As String

            ' Only the space character separates words. Consecutive spaces give empty elements,
            ' which are kept so Join restores the spacing: "ab  cd" becomes "Ab  Cd".
            strSplitArray = Text.Split(New Char() {" "c})
            For i = 0 To strSplitArray.Length - 1
                'Get the current element of the array to process
                strElem = strSplitArray(i)
                strOut = String.Empty
                'Make sure that the element has some length
                If strElem.Length > 0 Then
                    'Capitalize the first letter
                    strOut = Char.ToUpper(strElem.Chars(0))
                    'If the element has more that one character
                    'then add the remaining characters
                    If strElem.Length > 1 Then
                        strOut = String.Concat(strOut, strElem.Substring(1))
                    End If
                    'Put back in the array
                    strSplitArray(i) = strOut
                End If
            Next

            'Reset the text
            Text = (String.Join(" ", strSplitArray))
            'Set the Selection Start back to where the user was working
            SelectionStart = intSelStart
        End If
        mbProcessing = False

    End Sub

    ''' <summary>
    ''' Adjusts the selection when the control is clicked.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Overridden to emulate the VB6 control behavior.</remarks>
    Private Sub MITAREXMaskedTextBoxEx_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click

        If SelectionStart > Text.Length Then
            'VB6 Case
            SelectionLength = 0
            'Check for a text without a prompt character
            If (StrComp(Text.ToString, "(", CompareMethod.Binary) > 0) Then
                If (Text.Length <= 3) Then
                    SelectionStart = Text.Length + 2
                End If
            Else
                'DOn't put past end
                SelectionStart = Text.Length
            End If
        ElseIf Mask.Equals("(###) ###-####") Then
            'Don't address SelectionStart because the mask prevents access to the SelectionStart
            SelectionLength = SelectionLength
        ElseIf (SelectionStart < Text.Length) And (SelectionLength > 0) And (SelectionStart + SelectionLength > Text.Length) Then
            'Requirement to account for a larger text to be superseded.
            SelectionLength = Text.Length - SelectionStart
        End If

    End Sub

    ''' <summary>
    ''' Access to update the control visibility
    ''' </summary>
    ''' <value>True or False</value>
    ''' <remarks>Keeps the last visibility that was set and passes it on to the base control.</remarks>
    Public Shadows Property Visible() As Boolean
        Get
            ' Returns the last value set rather than the base Visible, so it can read True while a
            ' hidden parent keeps the control off screen.
            Return mbVisible
        End Get
        Set
            mbVisible = Value
            MyBase.Visible = value
        End Set
    End Property

#End Region

#Region " Obsolete "

    Private Sub Me_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        ' The tooltip repeats the text only when it is not shown as a password. A PasswordChar of
        ' Nothing is the null character, meaning no password character is set.
        If Not Text = String.Empty And (Not UseSystemPasswordChar And PasswordChar = Nothing) Then
            mtxtToolTip.SetToolTip(Me, Text)
        End If
    End Sub

    Private Sub Me_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        If Not Text = String.Empty Then
            mtxtToolTip.SetToolTip(Me, String.Empty)
        End If
    End Sub
#End Region

End Class
