' Enables controls on a form and confirms hide actions with the user. SetEnabledFields picks each
' control's colours and enabled state from its runtime class name and then walks down through its
' child controls. PadString left-pads a string in place. HideList and HideListMulti give
' permission to hide an item, and ask the user first only when both the dirty flag and the check
' setting call for it.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports System.Drawing

Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Walks the whole control tree depth-first. Every control first gets the settings for its
    ''' class name, and then its children are handled the same way, so one call on a form reaches
    ''' every nested control.
    ''' </summary>
    Public Sub SetEnabledFields(ByRef cControl As Control)
        Dim b As Control
        ' TypeName gives only the class name without its namespace, so a class from any namespace
        ' that shares a listed name takes the same branch.
        Select Case TypeName(cControl)
            Case "Label", "MITAREXLabel", "Frame", "CheckBox", "MITAREXCheckBox", "SSFrame", "F1Book", "ListBox", "ListView", "TextBox", "RadioButton", "MITAREXRadioButton", "MMDateCombo", "MITAREXDateCombo"
                cControl.BackColor = Drawing.SystemColors.Control
                cControl.Enabled = True
                cControl.ForeColor = Color.Black
                If TypeOf cControl Is GalraNo.Epm.Components.UI.TextBox Then
                    Dim tb As GalraNo.Epm.Components.UI.TextBox = TryCast(cControl, GalraNo.Epm.Components.UI.TextBox)
                    tb.Enabled = True
                    tb.BackColor = Color.White
                End If
                ' Any class named TextBox ends up with a white background here, which overrides
                ' the Control colour set a few lines above.
                If TypeName(cControl) = "TextBox" Then
                    cControl.BackColor = Color.White
                End If
            Case "Button"
                cControl.BackColor = Drawing.SystemColors.Control
                cControl.Enabled = True
            Case "sitccontrolEdit", "sicrEdit", "silgEdit", "sidbEdit", "sitmEdit"
                cControl.BackColor = Drawing.SystemColors.Control
                cControl.Enabled = True
                cControl.TabStop = True
                cControl.ForeColor = Color.Black
            Case "MITAREXMaskedTextBoxEx", "MITAREXMaskedDoubleBoxEx", "MITAREXMaskedLongBoxEx", "MITAREXMaskedNumericBoxEx", "MITAREXMaskedCurrencyBoxEx"
                cControl.BackColor = Color.White
                cControl.Enabled = True
                cControl.TabStop = True
                cControl.ForeColor = Color.Black
            Case "SSComboBoxEx", "SSSpin", "vsElastic", "MITAREXSpinner", "MITAREXComboEx", "SSDropDownEdit", "MITAREXDropDownEdit"
                cControl.BackColor = Color.White
                cControl.Enabled = True
                cControl.ForeColor = Color.Black
                If TypeOf cControl Is MITAREXComboEx Then
                    Dim tb As MITAREXComboEx = TryCast(cControl, MITAREXComboEx)
                    tb.Enabled = True
                    tb.BackColor = Color.White
                End If
            Case "SftTree", "MITAREXListBox"
                ' things we want to enable (text)
                cControl.BackColor = Color.White
                cControl.Enabled = True
                cControl.ForeColor = Color.Black
            Case "MaskEdBox"
                cControl.BackColor = Color.White
                cControl.Enabled = True
                cControl.ForeColor = Color.Black
            Case "fpBtn", "MITAREXFpBtn"
                ' The button named cmdWhoWhen is left exactly as it was.
                If cControl.Name <> "cmdWhoWhen" Then
                    'not grayed out, so can click on it to get who edited the record when.
                    cControl.Enabled = True
                    cControl.ForeColor = Color.White
                End If
            Case "vaSpread", "MITAREXSpread"
                cControl.BackColor = Color.White
                ' Option Strict Off allows this late-bound call. It fails at run time if the
                ' control has no OperationMode member.
                CObj(cControl).OperationMode = 0
            Case "MITAREXTabControl"
                cControl.Enabled = True
            Case "TALBETRAHelp"
                ' Leaves before the recursion below, so nothing inside the help control is changed.
                Exit Sub
            ' Unlisted types are left unchanged, but the loop below still visits their children.
            Case Else
                'other things we don't care about
        End Select

        For Each b In cControl.Controls
            Call SetEnabledFields(b)
        Next b
    End Sub

    ''' <summary>
    ''' Adds sPadItem to the front until the length reaches iLength. Because the text is passed
    ''' ByRef, the caller's variable changes too. Example: "7", "0", 3 gives "007". A padding item
    ''' longer than one character can go past the target: "7", "ab", 4 gives "abab7", which is 5
    ''' long.
    ''' </summary>
    Public Function PadString(ByRef sPadText As String, ByRef sPadItem As String, ByRef iLength As Short) As String
        Do While Len(sPadText) < iLength
            sPadText = sPadItem & sPadText
        Loop
        Return sPadText
    End Function

    ''' <summary>
    ''' Returns False only when bHideDirtyFlag is True, iCheckHide is 1 and the user answers No. In
    ''' every other case it returns True without showing anything.
    ''' </summary>
    Public Function HideList(ByRef sTemp As String, ByRef bHideDirtyFlag As Boolean, ByRef iCheckHide As Short) As Boolean
        'recieve the item to hide, the dirty flag and if user should be verified using
        HideList = True
        If bHideDirtyFlag = True Then
            If iCheckHide = 1 Then
                ' DefaultButton2 makes No the default answer, so just pressing Enter cancels the
                ' hide.
                If ShowMessageBox("Confirm hide of " & sTemp & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, String.Empty) = MsgBoxResult.No Then
                    HideList = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Uses the same decision rules as HideList. The only difference is that the prompt first warns
    ''' that the item will also be hidden in other practices.
    ''' </summary>
    Public Function HideListMulti(ByRef sTemp As String, ByRef bHideDirtyFlag As Boolean, ByRef iCheckHide As Short) As Boolean
        'recieve the item to hide, the dirty flag and if user should be verified using
        HideListMulti = True
        Dim psMsg As String

        If bHideDirtyFlag = True Then
            If iCheckHide = 1 Then
                psMsg = "This action will hide " & sTemp & " in other practices." & vbCrLf & "Confirm hide of " & sTemp & "?"
                If ShowMessageBox(psMsg, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, String.Empty) = MsgBoxResult.No Then
                    HideListMulti = False
                End If
            End If
        End If
    End Function

End Class
