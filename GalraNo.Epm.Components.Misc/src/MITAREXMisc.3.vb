Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Security
Imports VB = Microsoft.VisualBasic

Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.Core


Partial Public Class MITAREXMisc
    Inherits System.MarshalByRefObject

    Private Const constDefaultFontName As String = "Microsoft Sans Serif"
    ' *************************************************************************************
    ' retrieves the current string value for the current column and row
    ' *************************************************************************************
    Public Function MMGetCurrentComboValue(ByVal oCtrl As Object,
                                        ByVal iColumn As Integer,
                                        ByVal iRow As Integer) As Object

        ' Any failure in the late-bound calls below jumps to ErrorHandler, so a bad control, row
        ' or column yields an empty string rather than an exception.
        On Error GoTo ErrorHandler

        ' if the row is -1 use the first element that is available; tagVariant should contain
        ' the long information that qualifies the string value; starts with 1
        If iRow <> -1 Then
            If Not oCtrl.ListItems.Item(iRow) Is Nothing Then
                If Not oCtrl.ListItems.Item(iRow).tagvariant Is Nothing Then
                    ' iThru is 1, so StringParse raises it to iColumn and returns that single
                    ' tab-separated column; for a tag "10\tAcme\tX" and iColumn 2 the result is
                    ' "Acme".
                    Return StringParse(oCtrl.ListItems.Item(iRow).TagVariant, vbTab, iColumn, 1)
                End If
            End If
        End If

        ' This check only decides between Nothing and an empty string; the first list item's value
        ' is never returned from here.
        If oCtrl.ListCount > 1 Then
            If Not oCtrl.ListItems.Item(1) Is Nothing Then
                If Not oCtrl.ListItems.Item(1).tagvariant Is Nothing Then
                    If Not TypeOf oCtrl.ListItems.Item(1).tagvariant Is String Then
                        Return Nothing
                    End If
                End If
            End If
        End If

' Normal flow also falls through to this label, so String.Empty means both "error" and "no value
' found".
ErrorHandler:
        Return String.Empty
    End Function
    ' *************************************************************************************
    ' Returns a string substring of a string delimited or separated by aDelimiter
    '          : same as multimax EGStringParse(text, index)
    '   sText : text to be parsed
    '   sSeparator : parameter separating data; assumed to be '\t\ for multimax
    ' Note that for multimax we have made sure that sSeparator is '\t\ and only a single character
    ' *************************************************************************************
    Public Function StringParse(ByVal sText As String,
                                ByVal sSeparator As String,
                                Optional ByVal iFrom As Integer = 0,
                                Optional ByVal iThru As Integer = 0) As String

        Dim iEndsWithSeparator As Integer
        Dim iPos As Integer = 0
        Dim istart As Integer = 0
        Dim sPart As String = ""
        Dim saArray() As String = Nothing
        Dim i As Integer

        ' assume an error
        StringParse = ""

        ' check for errors
        If String.IsNullOrEmpty(sText) Then Exit Function
        If String.IsNullOrEmpty(sSeparator) Then Exit Function

        ' if iFrom is not a positive number (> 0) then set iFrom to 1
        If iFrom <= 0 Then iFrom = 1
        ' A range that ends before it starts collapses to the single part iFrom, e.g. (3, 1)
        ' becomes (3, 3).
        If iThru < iFrom Then iThru = iFrom

        ' split the input string at the separator string
        saArray = sText.Split(New String() {sSeparator}, StringSplitOptions.None)

        ' Asking for a part beyond the last one returns "", not an error.
        If saArray.Length < iFrom Then Exit Function
        If saArray.Length <= 0 Then Exit Function

        ' index empty string if sText ends with a part separator and
        'is past the last sPartSeparator
        If iFrom = 1 AndAlso iFrom = iThru Then
            If iEndsWithSeparator = 1 Then
                StringParse = ""
            Else
                StringParse = saArray(iFrom - 1)
            End If
        ElseIf iFrom = iThru Then
            StringParse = saArray(iFrom - 1)
        Else
            ' iThru must not exceed the number of parts. For "a\tb\tc" with 2 to 3 the result is
            ' "b\tc\t", because a separator follows every part, including the last one.
            For i = iFrom To iThru
                sPart = sPart & saArray(i - 1) & sSeparator
            Next
            ' return value
            StringParse = sPart
        End If

    End Function
    ' *************************************************************************************
    ' This method is meant to set the fonts in forms that are called from ELBComponents.
    ' The method itself works in both cases. This is accepted design.
    ' *************************************************************************************
    Public Sub SetFormFonts(ByVal Controls As Control.ControlCollection)

        ' One Font instance is shared by every control the call reaches.
        Dim oFont As New System.Drawing.Font(constDefaultFontName, 8.0!)
        Dim ctrl As Control
        Dim bRecurse As Boolean

        For Each ctrl In Controls
            ' set the font
            ctrl.Font = oFont


            bRecurse = True

            ' User controls keep their internal fonts; only the tab control and tab page are
            ' walked into, so their pages and contents get the default font.
            If TypeOf ctrl Is UserControl Then

                bRecurse = False

                If TypeOf ctrl Is MITAREXTabControl Then
                    bRecurse = True
                ElseIf TypeOf ctrl Is MITAREXTabPage Then
                    bRecurse = True
                End If

            End If

            ' get any children
            If ctrl.Controls.Count > 0 Then
                If bRecurse Then SetFormFonts(ctrl.Controls)
            End If


        Next

        oFont = Nothing

    End Sub
    ' *************************************************************************************
    ' Routine to set a number of sane, screen-wide defaults and nothing more.
    '  1. We don't assume any particular form structure or design e.g., the
    '     existence of frames, spread-sheets, panels or other "killer controls".
    '
    '  2. If the names (particularly control names) don't suggest the exact function
    '     of the individual DefaultXXX routines in Sub SetFormDefaults, the object model
    '     and property notes (in the Help function or the Help CHM file) should.
    '     This is of course a matter of a little research before each use.
    '     Simply verify any resources you may wish to Set... against documentation
    '     and/or intellisense and you'll be fine.
    '
    '     *** Use Intellisense ***
    '
    '     Every control in HTSO strongly supports intellisense. Should you find a control
    '     that does not support intellisense to the level you need, upgrade the control
    '     or fix the bug you discover.

    ' *************************************************************************************
    Public Sub SetFormDefaults(ByRef oForm As Object, Optional ByVal bSetFonts As Boolean = True)

        Dim oChildCtrl As Object
        Dim oFont As System.Drawing.Font
        oFont = New System.Drawing.Font(constDefaultFontName, 8.0!)
        Dim bRecurse As Boolean
        ' Do not set the background of a Panel in HTSO:
        If Not TypeOf oForm Is MITAREXPanel Then
            ' Panels keep their own background colour.
            oForm.BackColor = System.Drawing.SystemColors.Control
        End If
        oForm.AccessibleName = oForm.Name
        oForm.AccessibleDescription = oForm.Name
        For Each oChildCtrl In oForm.Controls


            ' Panel in HTSO derives from Label in VB 6; we don't want this
            If TypeOf oChildCtrl Is Label AndAlso Not TypeOf oChildCtrl Is MITAREXPanel Then
                With CType(oChildCtrl, Label)
                    .ForeColor = System.Drawing.SystemColors.ControlText
                    If .FlatStyle = FlatStyle.Standard Then
                        .BackColor = System.Drawing.Color.Transparent
                    End If
                End With
            ElseIf TypeOf oChildCtrl Is MITAREXComboEx Then
                With CType(oChildCtrl, MITAREXComboEx)
                    .BackColor = System.Drawing.SystemColors.Window
                    .ForeColor = System.Drawing.SystemColors.ControlText
                    .Font = oFont
                    If .Font.Size <> oFont.Size Then
                        .Font = oFont
                    End If
                    .MaxListItems = 0
                    .BorderStyle = BorderStyle.None
                End With

            ElseIf TypeOf oChildCtrl Is GroupBox AndAlso CType(oChildCtrl, GroupBox).ForeColor <> System.Drawing.SystemColors.WindowText Then

                CType(oChildCtrl, GroupBox).ForeColor = System.Drawing.SystemColors.WindowText

            ElseIf TypeOf oChildCtrl Is CheckBox Then

                With CType(oChildCtrl, CheckBox)
                    .ForeColor = System.Drawing.SystemColors.ControlText
                    .FlatStyle = FlatStyle.Standard
                    .BackColor = System.Drawing.Color.Transparent
                    ' A check box 13 or 17 pixels high is auto-sized; any other height grows by 4
                    ' pixels (20 becomes 24), and this happens again on every call.
                    If (.Size.Height = 13) Or (.Size.Height = 17) Then
                        .AutoSize = True
                    Else
                        .Size = New System.Drawing.Size(.Size.Width, .Size.Height + 4)
                    End If
                    .UseVisualStyleBackColor = True
                    .UseCompatibleTextRendering = False
                End With

            End If

            bRecurse = False

            ' Only container controls are walked into; the children of other controls keep their
            ' own settings.
            If TypeOf oChildCtrl Is MITAREXTabControl OrElse
               TypeOf oChildCtrl Is MITAREXTabPage OrElse
               TypeOf oChildCtrl Is Panel OrElse
               TypeOf oChildCtrl Is GroupBox OrElse
               TypeOf oChildCtrl Is MITAREXPanel Then

                bRecurse = True

            Else
                bRecurse = False
            End If

            ' Children are handled before the control's own AccessibleName is set.
            If oChildCtrl.Controls.Count > 0 Then
                If bRecurse Then
                    SetFormDefaults(oChildCtrl)
                End If
            End If


            oChildCtrl.AccessibleName = oChildCtrl.Name
        Next

        oChildCtrl = Nothing
    End Sub
    ' *************************************************************************************
    ' Disable all the controls on a form whether or not they are in a frame
    ' and make all the labels black when this is done
    ' *************************************************************************************
    ' Made to be recursive.
    Public Sub SetReadOnlyForm(ByRef cFrm As Object)
        Dim oChildCtrl As Object
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In cFrm.Controls


            ' TypeName matches the exact class name, so a derived class with another name matches
            ' no case here and stays editable.
            Select Case TypeName(ctl)
                Case "Label", "MITAREXLabel", "Frame", "CheckBox", "MITAREXCheckBox", "SSFrame", "F1Book", "ListBox", "ListView", "TextBox", "RadioButton", "MITAREXRadioButton", "MMDateCombo", "MITAREXDateCombo"
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.Enabled = False
                    ctl.ForeColor = System.Drawing.Color.Black
                    If TypeOf ctl Is TextBox Then
                        CType(ctl, TextBox).Enabled = False
                    End If
                Case "Button"
                    Dim sCaption As String
                    ' The comparison ignores case and removes the "&" mnemonic, so "&Close" and
                    ' "CLOSE" both match.
                    sCaption = ctl.Text.ToLower
                    sCaption = sCaption.Replace("&", "")
                    If sCaption.Equals("close") Then
                        ' leave the close button enabled
                        Continue For
                    Else
                        ctl.BackColor = System.Drawing.SystemColors.Control
                        ctl.Enabled = False
                    End If
                Case "sitxEdit", "sicrEdit", "silgEdit", "sidbEdit", "sitmEdit"
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.Enabled = False
                    ctl.TabStop = False
                    ctl.ForeColor = System.Drawing.Color.Black
                Case "MITAREXMaskedTextBoxEx", "MITAREXMaskedDoubleBoxEx", "MITAREXMaskedLongBoxEx", "MITAREXMaskedNumericBoxEx", "MITAREXMaskedCurrencyBoxEx"
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.Enabled = False
                    ctl.TabStop = False
                    ctl.ForeColor = System.Drawing.Color.Black


                Case "MITAREXComboEx", "MITAREXSpinner", "MITAREXDropDownEdit", "vsElastic", "SSSpin", "SSComboBoxEx", "SSDropDownEdit"
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.Enabled = False
                    ctl.ForeColor = System.Drawing.Color.Black
                Case "MITAREXListBox", "SftTree"
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.ForeColor = System.Drawing.SystemColors.GrayText
                    ctl.Enabled = False
                    ctl.ForeColor = System.Drawing.Color.Black
                    ' List boxes and trees are not walked into.
                    Continue For
                Case "MaskEdBox"
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.Enabled = False
                    ctl.ForeColor = System.Drawing.Color.Black
                Case "fpBtn", "MITAREXFpBtn"
                    ' The button named cmdWhoWhen stays enabled on a read-only form.
                    If Not ctl.Name = "cmdWhoWhen" Then
                        ctl.Enabled = False
                        ctl.ForeColor = System.Drawing.Color.Black
                    End If
                ' The spread stays enabled; it is made read-only through OperationMode instead, so
                ' it can still scroll.
                Case "vaSpread", "MITAREXSpread" ' make the spread read-only
                    ctl.BackColor = System.Drawing.SystemColors.Control
                    CObj(ctl).OperationMode = 1 ' read only
                Case "ImGearPageView"

                    ctl.BackColor = System.Drawing.SystemColors.Control
                    ctl.Enabled = False
                    ctl.ForeColor = System.Drawing.Color.Black
            End Select
            ' The help control and the combo control are treated as single units; their inner
            ' controls are not changed.
            If TypeOf ctl Is TALBETRAHelp Then
                ' do not recurse into the help control
            ElseIf TypeOf ctl Is MITAREXComboEx Then
                ' do not recurse into the combo control
            Else
                For Each oChildCtrl In ctl.Controls
                    SetReadOnlyForm(ctl)
                Next
                oChildCtrl = Nothing
            End If


        Next
        ctl = Nothing
    End Sub
End Class
