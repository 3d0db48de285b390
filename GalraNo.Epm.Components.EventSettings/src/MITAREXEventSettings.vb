' Applies per-event setup and checks to UI controls that callers pass late-bound as Object, so
' Option Strict Off is needed for every member access on them. UseObject picks a branch from the
' control's upper-cased type name, with "MITAREX" rewritten to "NGEPMC", and from the EventAction
' value. Depending on the branch it sets input masks, fills or clears a default area code as phone
' fields gain and lose focus, handles a deselect entry in combo boxes, and checks time editors.
' For a new combo entry it calls HandleNewItemCombo, which can insert a row into mstr_lists after
' an access check and a confirmation. mcODBC must be set before any UseObject call, either through
' a constructor or InitCom. mcMisc and mcSecurity are needed only on the combo and time paths that
' use them.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

''' <summary>
''' The three GUIDs in this attribute give the COM identity of the class, its interface and its
''' events, and they must stay identical to the ClassId, InterfaceId and EventsId constants below.
''' </summary>
<ComClass("bac7f740-dc24-4a12-836f-3f4ba3d8c8ab", "9246cf82-e5e8-4fa6-9335-5b5f6fd2db9c", "d4215f9d-e3eb-4dcc-9f98-2bee46ac472a")>
Public Class MITAREXEventSettings

    Public Const ClassId As String = "bac7f740-dc24-4a12-836f-3f4ba3d8c8ab"
    Public Const InterfaceId As String = "9246cf82-e5e8-4fa6-9335-5b5f6fd2db9c"
    Public Const EventsId As String = "d4215f9d-e3eb-4dcc-9f98-2bee46ac472a"

    ' Private variable and objects
    Private mcMisc As MITAREXMisc
    ''' <summary>
    ''' Every UseObject call touches this object first, to record activity. It also does the combo
    ''' deselect checks and all the database work in HandleNewItemCombo.
    ''' </summary>
    Private mcODBC As NGEPMCDB
    ''' <summary>
    ''' Only the three-argument constructor assigns this. HandleNewItemCombo needs it for the
    ''' add-access check before it offers to insert a master-list item.
    ''' </summary>
    Private mcSecurity As MITAREXSecurity

    ''' <summary>
    ''' UseObject clears this at the start of each call. It becomes True only when the SSCOMBOBOXEX,
    ''' AXSSCOMBOBOXEX or NGEPMCCOMBOEX branch has run HandleNewItemCombo, so callers can read it
    ''' through HandledNewCombo right after the call.
    ''' </summary>
    Private mbHandledNewCombo As Boolean = False

    'Property variables to hold values
    Private msDefAreaCode As String = String.Empty

    ''' <summary>
    ''' Wires up the helpers for an instance built with the parameterless constructor. It leaves
    ''' mcSecurity as it was.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    ''' <summary>
    ''' COM creation of a ComClass needs a public parameterless constructor. An instance made this
    ''' way has no helpers until InitCom runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    ''' <summary>
    ''' This is the only constructor that also supplies the security object used by the master-list
    ''' add path.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oSecurity As MITAREXSecurity)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
    End Sub

    ''' <summary>
    ''' Upper-cases the character just left of the caret when it starts the text or follows a space,
    ''' then writes the text back to the control. With caret 1 in "hello" the result is "Hello". In
    ''' "ab c" with the caret at 4, the character two before the caret is a space, so the result is
    ''' "ab C". The caret position is not restored here; CapitalizeFirstCharacter does that.
    ''' </summary>
    Public Shared Function ConvertToUpperCase(ByVal oCtrl As Object) As String

        Dim lTemp As Short

        Const ksSPACE As String = " "

        Dim sTemp As String
        Dim kbackupTemp As String = String.Empty
        Dim sPrevChar As String
        sTemp = String.Empty
        sPrevChar = String.Empty
        sTemp = oCtrl.Text
        kbackupTemp = oCtrl.Text

        ' SelectionStart counts the characters before the caret. So Mid at 1-based position lTemp
        ' is the character just typed, and lTemp - 1 is the one before it. A caret at 0 returns
        ' the text untouched.
        lTemp = oCtrl.SelectionStart
        If lTemp = 0 Then
            ConvertToUpperCase = kbackupTemp
            Exit Function
        End If
        If Len(sTemp) > 0 Then
            If Len(sTemp) = 1 Then
                ' Single-character text is always upper-cased, whatever the caret position.
                kbackupTemp = UCase(Mid(sTemp, 1, 1))
            ElseIf lTemp > 1 Then
                sPrevChar = Mid(sTemp, lTemp - 1, 1)
                If sPrevChar = ksSPACE Then
                    ' The text is rebuilt from the part before the typed character, that character
                    ' upper-cased, and the Len - lTemp characters after the caret.
                    kbackupTemp = Left(sTemp, lTemp - 1) & UCase(Mid(sTemp, lTemp, 1)) & Right(sTemp, Len(sTemp) - lTemp)
                End If
            Else
                ' Reached only when lTemp is 1, so the first character of the text is the one
                ' upper-cased.
                kbackupTemp = UCase(Mid(sTemp, lTemp, 1)) & Right(sTemp, Len(sTemp) - 1)
            End If
        End If
        ' The text is written back even when nothing changed, which can move the caret. That is
        ' why the caller restores it.
        oCtrl.Text = kbackupTemp

        ConvertToUpperCase = kbackupTemp
    End Function

    ''' <summary>
    ''' On focus, only a value exactly three characters long is filled into an empty phone control.
    ''' Any value is still compared when the phone control loses focus.
    ''' </summary>
    Public WriteOnly Property DefaultAreaCode() As String
        Set(ByVal Value As String)
            msDefAreaCode = Value
        End Set
    End Property

    Public ReadOnly Property HandledNewCombo() As Boolean
        Get
            HandledNewCombo = mbHandledNewCombo
        End Get
    End Property

    ''' <summary>
    ''' Dispatches one UI event for a control. vParam is ByRef. For ngEAKeyPressCurrency it carries
    ''' the key code. For ngEANewItemCombo it carries the list parameter in, and on the way out it
    ''' holds HandleNewItemCombo's Boolean result. Events that a control type does not list are
    ''' ignored.
    ''' </summary>
    Public Sub UseObject(ByVal oCtrl As Object, ByVal eEvent As EventAction, Optional ByRef vParam As Object = Nothing)

        ' A static local in an instance method keeps its value per instance between calls. A
        ' down-arrow that selects the deselect entry sets this flag, so the Click event that
        ' follows skips the deselect check once.
        Static myMouseCheck As Boolean
        Dim sTrimName As String = String.Empty
        Dim sTemp As String = String.Empty
        mbHandledNewCombo = False
        ' Upper-casing happens before the replace, so a type name such as MITAREXComboEx becomes
        ' NGEPMCCOMBOEX and matches the same Case as the NGEPMC controls.
        sTrimName = TypeName(oCtrl).Trim().ToUpper().Replace("MITAREX", "NGEPMC")
        ' Stores seconds since midnight from the VB Timer. Every event, handled or not, therefore
        ' counts as user activity for the logout timer.
        mcODBC.LogoutTimer = CInt(DateAndTime.Timer)

        Select Case sTrimName

            Case "NGEPMCMASKEDTEXTBOXEX", "MASKEDTEXTBOX"
                Select Case eEvent
                    'This case will display the mask for the SSN 
                    'There is code in the Lost and Got focus to 
                    'Manage the display of the Mask
                    Case EventAction.ngEALoadSSN
                        ' With ExcludePromptAndLiterals, Text returns only the typed characters,
                        ' without dashes or prompt spaces. The empty and area-code checks in the
                        ' phone cases rely on this.
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "###-##-####"
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    Case EventAction.ngEALoadAlphaSSN
                        With oCtrl
                            .Text = String.Empty
                            ' The leading '>' upper-cases every following character, and each 'A'
                            ' accepts letters or digits.
                            .Mask = ">AAA-AA-AAAA"
                            .MaxLength = 9
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    Case EventAction.ngEALoadNEIC
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "#########"
                            .MaxLength = 9
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    Case EventAction.ngEALoadZip
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "#####-####"
                            .MaxLength = 9
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    Case EventAction.ngEALoadPhoneWithExt
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "#####"
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    Case EventAction.ngEALoadPhone
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "(###) ###-####"
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    ' Pre-fills the area code only when the field is enabled and either empty or
                    ' still holding just the default area code. A three-character Tag takes
                    ' precedence over DefaultAreaCode. Caret position 4 sits right after the third
                    ' digit inside "(###", so typing continues with the exchange.
                    Case EventAction.ngEAGotFocusPhone
                        'Don't enable if the control is disabled
                        'Don't enable if an entry is present, user is editing
                        If oCtrl.Enabled AndAlso (String.IsNullOrEmpty(oCtrl.Text) _
                            OrElse oCtrl.Text.Trim = msDefAreaCode) Then

                            'check if new data or editing 
                            If Len(Trim(oCtrl.Tag)) = 3 Then
                                oCtrl.Text = oCtrl.Tag
                                oCtrl.SelectionStart = 4
                            ElseIf Len(msDefAreaCode) = 3 Then
                                oCtrl.Text = msDefAreaCode
                                oCtrl.SelectionStart = 4
                            End If
                            oCtrl.Refresh()
                        End If
                    ' Clears the field when it holds nothing beyond the default area code or the
                    ' Tag's area code. This keeps an area code alone from being left as the value.
                    ' Any further digits keep the entry.
                    Case EventAction.ngEALostFocusPhone
                        'Don't disable if the control is disabled
                        'Don't disable if an entry is present, user is editing   
                        If oCtrl.Enabled AndAlso (oCtrl.Text.Trim = msDefAreaCode _
                            OrElse (oCtrl.tag IsNot Nothing AndAlso oCtrl.Text.Trim = oCtrl.Tag.ToString.Trim)) Then

                            'cause a reset to the default phone
                            oCtrl.Text = String.Empty
                            oCtrl.Refresh()
                        End If

                    Case EventAction.ngEALoadCurrency
                        With oCtrl
                            .Text = String.Empty
                            ' Six digit places before the period and two after. MaskedKeypress
                            ' relies on this layout when it finds the period and compares the
                            ' caret with 6.
                            .Mask = "######.##"
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                    Case EventAction.ngEAGotFocusCurrency
                        With oCtrl
                            .SelectAll()
                        End With

                    ' vParam is the key's character code. MaskedKeypress handles the period key
                    ' (46). Enter (13) sends a Tab keystroke so focus moves to the next control.
                    Case EventAction.ngEAKeyPressCurrency
                        With oCtrl
                            Call MaskedKeypress(oCtrl, CShort(vParam))
                            If vParam = 13 Then
                                System.Windows.Forms.SendKeys.Send("{tab}")
                            End If
                        End With

                    ' No mask is set here, only the length limit and the prompt settings.
                    Case EventAction.ngEALoadIPAddress
                        With oCtrl
                            .MaxLength = 15
                            .PromptChar = " "c
                            .AllowPromptAsInput = True
                            .TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                        End With

                End Select ' EventActions

            ' Unlike the masked-box branch, most loads here set only the text and the mask. The
            ' currency mask includes a literal "$".
            Case "SSDROPDOWNEDIT"
                Select Case eEvent
                    Case EventAction.ngEALoadCurrency
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "$#######.##"
                            .PromptChar = " "c
                            .Alignment = 1
                            .MaskClipMode = 0
                            .MaskDataMode = 0
                            .MaskDisplayMode = 1
                        End With

                    Case EventAction.ngEALoadSSN
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "###-##-####"
                        End With
                    Case EventAction.ngEALoadPhone
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "(###)###-####"
                        End With
                    Case EventAction.ngEALoadPhoneWithExt
                        With oCtrl
                            .Text = String.Empty
                            .Mask = "#####"
                        End With
                    Case EventAction.ngEALoadAlphaSSN
                        With oCtrl
                            .Text = String.Empty
                            .Mask = ">AAA-AA-AAAA"
                        End With
                    ' Same pre-fill rule as the masked-box branch. In "(###)###-####", position 4
                    ' is also right after the third area-code digit.
                    Case EventAction.ngEAGotFocusPhone
                        'Don't enable if the control is disabled
                        'Don't enable if an entry is present, user is editing

                        If oCtrl.Enabled AndAlso (String.IsNullOrEmpty(oCtrl.Text) _
                            OrElse oCtrl.Text.Trim = msDefAreaCode) Then

                            'check if new data or editing 
                            If Len(Trim(oCtrl.Tag)) = 3 Then
                                oCtrl.Text = oCtrl.Tag
                                oCtrl.SelectionStart = 4
                            ElseIf Len(msDefAreaCode) = 3 Then
                                oCtrl.Text = msDefAreaCode
                                oCtrl.SelectionStart = 4
                            End If
                        End If

                    ' Same reset rule as the masked-box branch, comparing the trimmed text with
                    ' the default area code and with the trimmed Tag.
                    Case EventAction.ngEALostFocusPhone
                        'Don't disable if the control is disabled
                        'Don't disable if an entry is present, user is editing   
                        If oCtrl.Enabled AndAlso (oCtrl.Text.Trim = msDefAreaCode _
                            OrElse oCtrl.Text.Trim = oCtrl.Tag.Trim) Then

                            'cause a reset to the default phone
                            oCtrl.Text = String.Empty
                        End If
                End Select

            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"

                Select Case eEvent
                    ' When column 2 of the selected row holds "Y", the user is warned that the
                    ' entry is no longer valid. The current value is still kept.
                    Case EventAction.ngEALostFocusStateCombo
                        sTemp = oCtrl.Text

                        If (mcMisc.MMGetCurrentComboValue(oCtrl, 2, oCtrl.ListIndex) = "Y") Then
                            mcMisc.ShowMessageBox(sTemp & " is no longer valid in this list.  You may leave the current value, but a new value will help keep your data current.", MsgBoxStyle.Exclamation, "")
                        End If

                    ' When myMouseCheck is already set, the deselect and multi-select checks are
                    ' skipped. Both jumps to OutOfHere leave the flag False, which it already is
                    ' on that path.
                    Case EventAction.ngEAClickCombo
                        If myMouseCheck = False Then
                            '** Make sure that we aren't DB
                            If mcODBC.DBCheckComboDeselect(oCtrl) Then
                                GoTo OutOfHere
                            End If

                            If oCtrl.MultiSelect = True Then
                                GoTo OutOfHere
                            End If
                        End If
                        myMouseCheck = False

                    Case EventAction.ngEAClickComboMultiAll

                    Case EventAction.ngEADownArrowCombo
                        ' Only when nothing is selected, the list has at least two items and the
                        ' first item's trimmed text equals the deselect text. The flag is set
                        ' before ListIndex changes, so the Click this raises is let through.
                        If oCtrl.ListIndex = -1 And oCtrl.ListCount >= 2 And Trim(oCtrl.List(0).Text) = mcODBC.mmComboDeselectText Then
                            myMouseCheck = True
                            oCtrl.ListIndex = 0
                        End If

                    Case EventAction.ngEANewItemCombo
                        ' The Boolean result is True when the entry was refused: cancelled, no
                        ' access, or a hidden item. It is False when the text was empty, already
                        ' listed, or went through the add and refresh path.
                        vParam = HandleNewItemCombo(oCtrl, CStr(vParam))
                        mbHandledNewCombo = True
                End Select

            ' A standard ComboBox uses SelectedIndex and Items rather than ListIndex and List.
            ' This branch never sets mbHandledNewCombo.
            Case "COMBOBOX"
                Select Case eEvent
                    Case EventAction.ngEALostFocusStateCombo

                    Case EventAction.ngEAClickCombo
                        If myMouseCheck = False Then
                            '** Make sure that we aren't DB
                            If mcODBC.DBCheckComboDeselect(oCtrl) Then
                                ' Leaves the Sub at once, so myMouseCheck is not cleared here.
                                ' That matches the combo-ex branch, since the flag is False on
                                ' this path anyway.
                                Exit Sub
                            End If
                        End If
                        myMouseCheck = False

                    Case EventAction.ngEAClickComboMultiAll

                    Case EventAction.ngEADownArrowCombo
                        If oCtrl.SelectedIndex = -1 AndAlso oCtrl.Items.Count >= 2 Then
                            If oCtrl.Items(0).ToString().Trim() = mcODBC.mmComboDeselectText Then
                                myMouseCheck = True
                                oCtrl.SelectedIndex = 0
                            End If
                        End If

                    Case EventAction.ngEANewItemCombo
                        vParam = HandleNewItemCombo(oCtrl, CStr(vParam))
                End Select
            Case "SIDBEDIT"
                Select Case eEvent
                    Case EventAction.ngEAOutOfRangeCrescent
                        Beep()
                        ' The message shows the rejected value together with the editor's own
                        ' MinValue and MaxValue, so it follows whatever range the control was
                        ' given.
                        mcMisc.ShowMessageBox(oCtrl.Value & " is not a valid value." & vbCrLf &
                        "Please enter a value between " & oCtrl.MinValue & " and " & oCtrl.MaxValue, MsgBoxStyle.Exclamation, "")
                End Select
            Case "SITMEDIT"
                Select Case eEvent

                    ' Sets up the time editor and starts Value at its MinValue.
                    Case EventAction.ngEALoadCrescentTime
                        With oCtrl
                            .DataProperty = 2
                            .EOLTab = True
                            .ErrorBeep = False
                            .FillChar = "_"
                            .FmtControl = 5
                            .FmtSeparator = ":"
                            .FocusSelect = False
                            .Insert = True
                            .Justification = 0
                            .MaxValue = 86399
                            .MinValue = -1
                            .Value = -1
                        End With

                    Case EventAction.ngEAInvalidCrescentTime
                        sTemp = oCtrl.Text
                        mcMisc.ShowMessageBox(sTemp & " is not a valid time.  Please try again. - User Input Error!", MsgBoxStyle.Critical, "")
                        ' After the error message, the text is replaced with the database's
                        ' "24TIME" value. Focus returns only when the control is both visible and
                        ' enabled.
                        oCtrl.Text = mcODBC.DBGetDateTime("24TIME")
                        If oCtrl.Visible And oCtrl.Enabled Then
                            oCtrl.SetFocus()
                        End If
                    Case EventAction.ngEAOutOfRangeCrescent
                        ' The text is checked by character position: 1-2 are the hour, 4-5 the
                        ' minutes and 8 the A/P marker. The comparisons are on two-character
                        ' strings, so "15" fails the first test. Only the first failing test shows
                        ' its message. Hour "07", minutes "30" and marker "A" pass every test.
                        If Mid(oCtrl.Text, 1, 2) < "00" Or Mid(oCtrl.Text, 1, 2) > "12" Then
                            Beep()
                            sTemp = oCtrl.Text
                            mcMisc.ShowMessageBox(sTemp & " is not a valid time.  Please try again. - User Input Error!", MsgBoxStyle.Critical, "")
                            If oCtrl.Visible And oCtrl.Enabled Then
                                oCtrl.SetFocus()
                            End If
                        ElseIf Mid(oCtrl.Text, 1, 2) >= "13" And Mid(oCtrl.Text, 1, 2) <= "24" And UCase(Mid(oCtrl.Text, 8, 1)) = "P" Then
                            'There may be an issue with 12/13 PM.
                            '12 noon = 12 PM
                            '1 PM (in 24 hour time) = 13 PM
                            'Actually this may only be an issue with 12 noon
                            Beep()
                            sTemp = oCtrl.Text
                            mcMisc.ShowMessageBox(sTemp & " is not a valid time.  Please try again. - User Input Error!", MsgBoxStyle.Critical, "")
                            If oCtrl.Visible And oCtrl.Enabled Then
                                oCtrl.SetFocus()
                            End If
                        ElseIf Mid(oCtrl.Text, 4, 2) < "00" Or Mid(oCtrl.Text, 4, 2) > "60" Then
                            Beep()
                            sTemp = oCtrl.Text
                            mcMisc.ShowMessageBox(sTemp & " is not a valid time.  Please try again. - User Input Error!", MsgBoxStyle.Critical, "")
                            If oCtrl.Visible And oCtrl.Enabled Then
                                oCtrl.SetFocus()
                            End If
                        ElseIf UCase(Mid(oCtrl.Text, 8, 1)) <> "P" And UCase(Mid(oCtrl.Text, 8, 1)) <> "A" Then
                            Beep()
                            sTemp = oCtrl.Text
                            mcMisc.ShowMessageBox(sTemp & " is not a valid time.  Please try again. - User Input Error!", MsgBoxStyle.Critical, "")
                            If oCtrl.Visible And oCtrl.Enabled Then
                                oCtrl.SetFocus()
                            End If
                        End If
                End Select
            ' Sets Style and BorderWidth on load and ignores every other event.
            Case "VSELASTIC"

                Select Case eEvent

                    Case EventAction.ngEALoadElastic
                        With oCtrl
                            .Style = 1
                            .BorderWidth = 1
                        End With
                End Select
        End Select

' Target of the GoTo jumps in the combo-ex click handling; it ends the Sub.
OutOfHere:
    End Sub

    ''' <summary>
    ''' Offers to add a typed combo entry to a master list. The steps are: skip empty or
    ''' already-listed text, upper-case the first letter, then, for an "ML" parameter, query
    ''' mstr_lists. A result of -1 leads to a hidden-row check, and -2 leads to the access check and
    ''' the add prompt. The method then refreshes the masters, reloads the control and selects the
    ''' entry. A True result means the entry was refused.
    ''' </summary>
    Private Function HandleNewItemCombo(ByVal oCtrl As Object, Optional ByVal sParam As String = "") As Boolean

        Dim hhParam() As Object
        Dim iError As Short
        Dim iCols As Short
        Dim iRows As Integer
        Dim aRows(,) As String
        Dim oEpmTrans As MITAREXTransType
        Dim sComboText As String = String.Empty
        Dim sDescription As String = String.Empty
        Dim sTemp As String = String.Empty

        sComboText = String.Empty
        sDescription = String.Empty
        hhParam = Nothing
        oEpmTrans = Nothing
        oEpmTrans = New MITAREXTransType
        HandleNewItemCombo = False
        '*** This part of the code handles the case where the user wants to add a new item to the master list

        Dim sMasterName As String = String.Empty


        sComboText = Trim(oCtrl.Text)


        If Len(sComboText) = 0 Then
            Exit Function
        Else
            '*** First check if Entry Exist. If it does, OK
            Call mcMisc.ComboFindString(oCtrl, sComboText, Nothing)

            ' ComboFindString has moved the selection to an existing match, so nothing needs
            ' adding and the result stays False.
            If oCtrl.ListIndex <> -1 Then
                Exit Function
            End If

            '*** Check for Gold List Bypass
            If Not ((Not sComboText = vbNullString) And oCtrl.ListIndex = -1) Then
                Exit Function
            End If

            '*** Set Text Combobox to Described Entry


            oCtrl.Text = sComboText

            ' The lower-cased parameter is kept for the code-list file passed to DBSetMaxLengths
            ' after the refresh.
            sTemp = sParam.Trim.ToLower
            oCtrl.Text = oCtrl.Text.Trim
            If oCtrl.Text.Length = 0 Then
                Exit Function
            End If

            '*** Convert beginning text to Capitals
            sComboText = oCtrl.Text
            If sComboText.Length > 1 Then
                ' Only the first character changes, so "new york" becomes "New york". A single
                ' character is simply upper-cased.
                sDescription = Left(sComboText, 1).ToUpper() & Mid(sComboText, 2, Len(sComboText) - 1)
            Else
                sDescription = sComboText.ToUpper
            End If
            oCtrl.Text = sDescription

            Dim lastSearch As String
            ReDim aRows(0, 0)

            ' Only parameters starting with "ML" are queried. For any other prefix iError stays 0,
            ' so the add prompt and the hidden check are both skipped, and the method goes
            ' straight to the refresh.
            lastSearch = Left(sParam, 2).ToUpper()
            Select Case lastSearch
                Case "ML"
                    ' The list type is everything from the fourth character to the trimmed length.
                    ' In a seven-character parameter that is characters 4 to 7, for example
                    ' "race". Both values pass through DBCheckSingleQuotes before they are placed
                    ' in quotes in the WHERE text.
                    sComboText = sDescription & vbTab & Mid(sParam, 4, Len(Trim(sParam)) - 3)
                    With oEpmTrans
                        .Trans = "SELECT"
                        .Table = "mstr_lists"
                        .VarColumns = "mstr_list_item_desc"
                        .Where = "WHERE mstr_list_type = '" & mcODBC.DBCheckSingleQuotes(Mid(sParam, 4, Len(Trim(sParam)) - 3)) & "' " &
                                 "AND mstr_list_item_desc = '" & mcODBC.DBCheckSingleQuotes(sDescription) & "'"
                    End With
                    iError = mcMisc.Process(mcODBC.DBTransSingle(hhParam, oEpmTrans, Nothing))
                    If iError = -1 Then
                        ' Re-runs the same lookup limited to rows with delete_ind 'Y', loading
                        ' them into aRows. iRows then tells the check further down whether the
                        ' item exists only as a hidden row.
                        oEpmTrans.Where &= " AND (delete_ind = 'Y') "
                        iError = mcMisc.Process(mcODBC.DBLoadArray(oEpmTrans, aRows, iCols, iRows, Nothing))
                    End If
            End Select

            If iError = -2 Then
                ' Known list types get a readable name for the messages. Any other type is shown
                ' as it appears in the parameter.
                sMasterName = Mid(sParam, 4, Len(Trim(sParam)) - 3)
                Select Case sMasterName
                    Case "race"
                        sMasterName = "Race"
                    Case "language"
                        sMasterName = "Language"
                    Case "religion"
                        sMasterName = "Religion"
                    Case "church"
                        sMasterName = "Church"
                    Case "ethnicity"
                        sMasterName = "Ethnicity"
                    Case "as_cancel_reason"
                        sMasterName = "Cancellation Reason"
                    Case "as_resched_reason"
                        sMasterName = "Rescheduling Reason"
                End Select
                ' This needs mcSecurity, which only the three-argument constructor sets.
                If mcSecurity.CheckModuleAddAccess(PermPosModule.ngMasterListsSecure) Then
                    If mcMisc.ShowMessageBox("Add " & sDescription & " to the " & sMasterName & " list?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then
                        With oEpmTrans
                            .Trans = "INSERT"
                            .VarColumns = "mstr_list_type, mstr_list_item_desc, cache_ind, mstr_list_item_id, show_in_emr_ind"
                            ' Vars 1 to 5 follow the order of VarColumns. The item gets a fresh
                            ' GUID from CreateGUID, and both flag columns are set to "Y".
                            .Vars(1) = Mid(sParam, 4, Len(Trim(sParam)) - 3)
                            .Vars(2) = sDescription
                            .Vars(3) = "Y"
                            .Vars(4) = mcODBC.CreateGUID()
                            .Vars(5) = "Y"
                            .Signature = -2
                        End With
                        iError = mcMisc.Process(mcODBC.DBTransSingle(hhParam, oEpmTrans, Nothing))
                    Else
                        ' On Cancel, the typed text stays in the control and focus goes back to
                        ' it, so the user can correct it.
                        If oCtrl.Visible And oCtrl.Enabled Then
                            oCtrl.SetFocus()
                        End If
                        HandleNewItemCombo = True
                        Exit Function
                    End If
                Else
                    mcMisc.ShowMessageBox("You do not have access to Master Lists to add a new " & sMasterName & ".", MsgBoxStyle.Information, "")
                    If oCtrl.Visible And oCtrl.Enabled Then
                        oCtrl.SetFocus()
                        ' The text is cleared only when the control can take focus. Otherwise the
                        ' typed value stays.
                        oCtrl.Text = ""
                    End If
                    HandleNewItemCombo = True
                    Exit Function
                End If
            End If

            If iError = -1 Then
                ' A -1 lookup with hidden rows found means the value exists but is hidden. The
                ' user is told, and the result is True without any insert.
                If iRows > 0 Then
                    sComboText = sDescription
                    mcMisc.ShowMessageBox("The value " & sComboText & " is currently hidden.  Please contact your practice administrator to un-hide this entry if you want to use it.", MsgBoxStyle.Information, "")
                    HandleNewItemCombo = True
                    Exit Function
                End If
            End If

            ' Runs after an insert and on every path that did not return early, so the control's
            ' list is reloaded from current master data.
            iError = mcODBC.DBRefreshMasters("INIT_ML")

            sComboText = sDescription
            ' The control goes at index 1 of a two-slot array, leaving index 0 empty. The array is
            ' released right after DBSetMaxLengths.
            ReDim hhParam(1)
            hhParam(1) = oCtrl
            oEpmTrans.CodeListFile(0) = sTemp

            iError = mcMisc.Process(mcODBC.DBSetMaxLengths(hhParam, oEpmTrans, Nothing))
            hhParam = Nothing

            oCtrl.Refresh()
            ' Selects the new or matching entry in the refreshed list, which makes the added item
            ' the current value.
            Call mcMisc.ComboFindString(oCtrl, sDescription, Nothing)

            '*** Set added item as default
            HandleNewItemCombo = False
        End If
OutOfHere:
        hhParam = Nothing
        oEpmTrans = Nothing
    End Function

    Sub CapitalizeFirstCharacter(ByVal oCtrl As Object)
        '******************************************************************
        'If the the combobox contains an entry then capitalize the first
        'letter of the first word.  This was necessary because the MS
        'property was not working.
        '******************************************************************
        Dim lCaretPos As Short
        ' ConvertToUpperCase rewrites the whole Text, which can move the caret. The position is
        ' saved first and restored afterwards so typing continues where it was.
        lCaretPos = oCtrl.SelectionStart()
        Dim temp As String = ConvertToUpperCase(oCtrl)
        oCtrl.SelectionStart = lCaretPos
    End Sub

    ''' <summary>
    ''' When the period key (46) is pressed with the caret left of position 6, the characters before
    ''' the caret are moved to sit right before the mask's period, and the caret is placed after it.
    ''' With "######.##" and the caret at 2, iPos is 7 and three characters are captured. The six
    ''' places before the period are cleared, and the three characters are written back at positions
    ''' 4 to 6. The caret ends at 7, on the first decimal place.
    ''' </summary>
    Public Shared Shadows Sub MaskedKeypress(ByVal oCtrl As Object, ByVal iKeyAscii As Short)

        Dim iPos As Short
        Dim iLastChar As Short
        Dim iCharsToDelete As Short
        Dim sCharsLeftOfPeriod As String

        sCharsLeftOfPeriod = String.Empty

        ' InStr is 1-based. So iPos is also the 0-based index just after the period, and iLastChar
        ' is the number of places before it.
        iPos = InStr(oCtrl.Mask, ".")
        iLastChar = iPos - 1


        With oCtrl
            '* If there's room to insert a new character, do so
            If iKeyAscii = 46 And .SelectionStart < 6 Then
                '* First remove a character right before the period
                iCharsToDelete = .SelectionStart + 1
                .SelectionStart = 0
                .SelectionLength = iCharsToDelete
                sCharsLeftOfPeriod = .SelectedText
                .SelectionLength = iLastChar
                .SelectedText = ""
                '* Now place the selection before the spot we want to insert
                '* the new char and add the new character
                .SelectionStart = iPos - iCharsToDelete
                .SelectionLength = iCharsToDelete
                .SelectedText = sCharsLeftOfPeriod
                .SelectionStart = iPos
            End If
        End With
    End Sub

    ''' <summary>
    ''' The given percent of a width (094 frmAMEmployer sizes its list columns with it).
    ''' </summary>
    Public Function PercentX(ByVal lWidth As Integer, ByVal dPercent As Double) As Integer
        ' CInt rounds halves to the even integer. For example, a width of 250 at 33 percent gives
        ' 82.5, which becomes 82.
        Return CInt(lWidth * dPercent / 100)
    End Function
End Class
