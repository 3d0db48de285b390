' Utility routines for form controls and strings: marking fields as required, cutting and
' splitting strings, selecting a combo entry that matches a value, bounding money edits, and
' filling a combo with times of day. Controls are passed as Object and used late bound, which
' Option Strict Off allows. Several routines upper-case the control's type name and turn the
' MITAREX prefix into NGEPMC, so prefixed and plain control names share one Select Case. The
' routines keep no state of their own between calls. ComboFindString depends on StringParse to
' read a tab-separated column from an item's TagVariant, and ParseToArray reports failures through
' MMErrorMsg.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI

Partial Public Class MITAREXMisc
    Inherits System.MarshalByRefObject

#Region "Private Subs"

    ''' -------------------------------------------------------------------
    ''' <summary>
    ''' This sub makes fields required or not depending on passed params.
    ''' </summary>
    ''' <param name="acLabels">List of Controls</param>
    ''' <param name="iControlIndex">The index of the control to be made required or not.</param>
    ''' <param name="bIsRequired">Logical var to determine if field is required (true) or not (false).</param>
    ''' -------------------------------------------------------------------
    Private Sub MakeFieldRequired(ByVal acLabels As Object(), ByVal iControlIndex As Short, ByVal bIsRequired As Boolean)

        Dim sType As String = String.Empty

        ' A type name of MITAREXLabel becomes NGEPMCLABEL here, so both prefixes reach the same
        ' case below. Types not listed in either Select Case are left unchanged.
        sType = TypeName(acLabels(iControlIndex)).Trim.ToUpper.Replace("MITAREX", "NGEPMC")

        ' A required field is shown in red, and most kinds are also bold. The new Font is built
        ' from the current one with only the given style, so any italic or underline it had is
        ' dropped.
        If bIsRequired Then
            Select Case sType
                Case "LABEL", "NGEPMCLABEL"
                    acLabels(iControlIndex).AutoSize = True
                    acLabels(iControlIndex).ForeColor = System.Drawing.Color.Red
                    acLabels(iControlIndex).Font = New System.Drawing.Font(CType(acLabels(iControlIndex).Font, System.Drawing.Font), System.Drawing.FontStyle.Bold)
                Case "SSFRAME", "FRAME", "CHECKBOX", "FPBTN", "NGEPMCFPBTN", "GROUPBOX", "NGEPMCCHECKBOX"
                    acLabels(iControlIndex).ForeColor = System.Drawing.Color.Red
                    acLabels(iControlIndex).Font = New System.Drawing.Font(CType(acLabels(iControlIndex).Font, System.Drawing.Font), System.Drawing.FontStyle.Bold)
                ' Panels only change colour; their font is not touched in either direction.
                Case "SSPANEL", "NGEPMCPANEL"
                    acLabels(iControlIndex).ForeColor = System.Drawing.Color.Red
            End Select
        Else
            ' Clearing the flag restores the system WindowText colour and a regular font.
            ' AutoSize, which is set for required labels, is not switched back off.
            Select Case sType
                Case "LABEL", "SSFRAME", "FRAME", "CHECKBOX", "FPBTN", "NGEPMCFPBTN", "GROUPBOX", "NGEPMCLABEL", "NGEPMCCHECKBOX", "NGEPMCLABEL"
                    acLabels(iControlIndex).ForeColor = System.Drawing.SystemColors.WindowText
                    acLabels(iControlIndex).Font = New System.Drawing.Font(CType(acLabels(iControlIndex).Font, System.Drawing.Font), System.Drawing.FontStyle.Regular)
                Case "SSPANEL", "NGEPMCPANEL"
                    acLabels(iControlIndex).ForeColor = System.Drawing.SystemColors.WindowText
            End Select
        End If
    End Sub

#End Region

#Region "Public Subs and Functions"

    ''' <summary>
    ''' Trims QuickPick Data
    ''' </summary>
    ''' <param name="sInput">String to trim</param>
    ''' <returns>Trimmed and null posioned string</returns>
    Public Function QPTrim(ByRef sInput As String) As String

        Dim iPos As Short

        If sInput.Length > 0 Then
            ' The text is cut at the first Chr(0), as in a null-padded buffer. For example, "ABC
            ' " & Chr(0) & "xx" gives "ABC". Input with no null is only trimmed.
            iPos = CShort(InStr(1, sInput, Chr(0)))
            If iPos > 0 Then
                QPTrim = Trim(Left(sInput, iPos - 1))
            Else
                QPTrim = Trim(sInput)
            End If
        Else
            QPTrim = String.Empty
        End If

    End Function

    ''' <summary>
    ''' Removes every occurrence of sChar from sInput and returns the result. For example,
    ''' "1,234,567" with "," gives "1234567". sInput itself is not changed.
    ''' </summary>
    Public Function RemoveChar(ByRef sInput As String, ByRef sChar As String) As String

        Dim iPos As Integer
        Dim sTemp As String = String.Empty

        Dim sWork As String = String.Empty

        ' iPos starts at 1 only so that the loop is entered at least once.
        iPos = 1

        sWork = sInput

        Do While iPos > 0

            sTemp = sWork

            iPos = InStr(1, sWork, sChar)

            If iPos > 0 Then
                ' Only one character is removed at the found position. The string is rebuilt, and
                ' the next pass searches it again from the start.
                sWork = Mid(sTemp, 1, iPos - 1) & Mid(sTemp, iPos + 1, Len(sTemp) - iPos)
            End If

        Loop

        ' sTemp holds the last string searched. On the final pass no match was found, so sTemp
        ' equals the fully stripped sWork.
        RemoveChar = sTemp

    End Function

    ''' <summary>
    ''' Splits sWork on sDelim into row 1 of asArray, starting at column 1, and returns the number
    ''' of pieces copied. Column 0 is never written, and the array must have a row 1.
    ''' </summary>
    Public Function ParseToArray(ByRef sWork As String, ByRef sDelim As String, ByRef asArray(,) As String) As Short

        Const sPROC As String = "ParseToArray"

        On Error GoTo PROC_ERR

        Dim index As Integer
        Dim sTemp() As String = Split(sWork, sDelim)
        ' The count is capped by the array's last column index. With asArray(1, 10) and 3 pieces,
        ' 10 > 2 gives 3, so columns 1-3 are filled. With 12 pieces, 10 > 11 is false and the
        ' count is 10, so pieces 0-9 go to columns 1-10.
        Dim iHold As Integer = CInt(IIf(UBound(asArray, 2) > UBound(sTemp), UBound(sTemp) + 1, UBound(asArray, 2)))

        For index = 0 To iHold - 1

            asArray(1, index + 1) = sTemp(index)

        Next index

        ParseToArray = CShort(iHold)

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' On any error the function returns 0, because its return value has not yet been assigned.
        MMErrorMsg(Err, TypeName(Me), sPROC)
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Selects the first item whose tag column (vSearchCol, default 1) or displayed text matches
    ''' sMatch, ignoring case and surrounding blanks. If nothing matches, the selection is cleared.
    ''' </summary>
    Public Sub ComboFindString(ByVal cCtrl As Object, ByVal sMatch As String, Optional ByVal vSearchCol As Object = Nothing)

        ' An empty or Nothing match leaves the current selection untouched.
        If String.IsNullOrEmpty(sMatch) Then Exit Sub

        Dim i As Short, iNumItems As Short, iSearchColumn As Short

        sMatch = sMatch.Trim.ToUpper

        If Not IsNothing(vSearchCol) Then iSearchColumn = CShort(vSearchCol) Else iSearchColumn = 1

        If TypeOf cCtrl Is ComboBox Then

            With cCtrl
                iNumItems = CShort(.Items.Count)

                For i = 0 To iNumItems - 1

                    ' Items whose text is exactly "All" are never matched in this branch, so
                    ' searching for "ALL" cannot select them.
                    If (cCtrl.items(i).ToString = "All") Then Continue For

                    ' The tag column is trimmed and uppercased before it is compared with sMatch,
                    ' as is the text fallback below.
                    If (StringParse(CStr(.Items(i).TagVariant), vbTab, iSearchColumn, iSearchColumn).Trim.ToUpper.Equals(sMatch)) Then

                        'Set the data in the combo box
                        If CBool(.SelectionMode = Windows.Forms.SelectionMode.MultiSimple) Or
                        CBool(.SelectionMode = Windows.Forms.SelectionMode.MultiExtended) Then
                            ' In multi-select mode the match is added to the existing selection,
                            ' and other items stay selected. In single mode it replaces the
                            ' selection.
                            .SetSelected(i, True)
                            Exit For
                        Else
                            .SelectedIndex = i
                        End If
                        'Break and return
                        Exit For
                    Else
                        If (.Items.Item(i).Text.Trim.ToUpper = sMatch) Then
                            'Set the data in the combo box
                            If CBool(.SelectionMode = Windows.Forms.SelectionMode.MultiSimple) Or
                            CBool(.SelectionMode = Windows.Forms.SelectionMode.MultiExtended) Then
                                .SetSelected(i, True)
                                Exit For
                            Else
                                .SelectedIndex = i
                            End If
                            'Break and return
                            Exit For
                        End If
                    End If
                Next i

                ' The loop variable equals iNumItems only when the loop ran to the end without an
                ' Exit For, which means no item matched.
                If i = iNumItems Then .ListIndex = -1
            End With

        Else
            ' The match is on the type's full name, so any type whose name contains MITAREXComboEx
            ' takes this branch, and other controls are left untouched.
            If cCtrl.GetType.FullName.IndexOf("MITAREXComboEx") >= 0 Then
                ' The type check above is on the name, so this cast fails if a type merely
                ' contains that name without being MITAREXComboEx.
                Dim Ctrl As MITAREXComboEx = CType(cCtrl, MITAREXComboEx)

                With Ctrl
                    Dim iMatch As Boolean = False
                    Dim sTagVariant As String
                    Dim iIndex As Integer
                    For iIndex = 0 To .ListCount - 1
                        sTagVariant = StringParse(CStr(.Items.Item(iIndex).TagVariant), vbTab, iSearchColumn, iSearchColumn)

                        ' An item matches on its tag column or on Items text. ListItems text is
                        ' only tried when both of these fail.
                        If (Not String.IsNullOrEmpty(sTagVariant) AndAlso CBool(sTagVariant.Trim.ToUpper = sMatch)) OrElse
                        ((.Items.Item(iIndex).Text IsNot Nothing) AndAlso CBool(.Items.Item(iIndex).Text.Trim.ToUpper = sMatch)) Then
                            'Set the data in the combo box
                            If .MultiSelect AndAlso .Items.Item(iIndex) IsNot Nothing Then
                                .ListItems.Item(iIndex).Selected = True
                                iMatch = True
                                Exit For
                            Else
                                .SelectedIndex = iIndex
                                iMatch = True
                                Exit For
                            End If
                        Else
                            If (.ListItems.Item(iIndex).Text IsNot Nothing) AndAlso CBool(.ListItems.Item(iIndex).Text.Trim.ToUpper = sMatch) Then
                                'Set the data in the combo box
                                If .MultiSelect AndAlso .ListItems.Item(iIndex) IsNot Nothing Then
                                    .ListItems.Item(iIndex).Selected = True
                                    iMatch = True
                                    Exit For
                                Else
                                    .SelectedIndex = iIndex
                                    iMatch = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next iIndex

                    ' Unlike the ComboBox branch, entries with the text "All" are not skipped
                    ' here; in both branches the tag side is trimmed and uppercased.
                    If Not iMatch Then Ctrl.ListIndex = -1
                End With

            End If

        End If

    End Sub

    ''' <summary>
    ''' Validates money or long edits. On LOSTFOCUS, a value outside [vMin, vMax] is reset to 0. On
    ''' CHANGE, ShowZero is turned on. Other controls and other vType values are ignored.
    ''' </summary>
    Public Sub UOTextMoney(ByRef cCtrl As Object, Optional ByRef vType As Object = Nothing, Optional ByRef vMin As Object = Nothing, Optional ByRef vMax As Object = Nothing)

        Select Case UCase(TypeName(cCtrl)).Replace("MITAREX", "NGEPMC")

            Case "SICREDIT", "SIDBEDIT", "NGEPMCMASKEDCURRENCYBOXEX", "NGEPMCMASKEDLONGBOXEX"

                Select Case UCase(vType)

                    ' Each bound is checked only when it is given. For example, with vMin = 0,
                    ' text "-5" sets both Value and Text to 0. Empty text is never checked.
                    Case "LOSTFOCUS"
                        If Not IsNothing(vMin) Then
                            If Len(cCtrl.Text) > 0 Then
                                If CDbl(cCtrl.Text) < vMin Then
                                    cCtrl.Value = 0
                                    cCtrl.Text = 0
                                End If
                            End If
                        End If

                        If Not IsNothing(vMax) Then
                            If Len(cCtrl.Text) > 0 Then
                                If CDbl(cCtrl.Text) > vMax Then
                                    cCtrl.Value = 0
                                    cCtrl.Text = 0
                                End If
                            End If
                        End If

                        ' With no bounds at all, only values above one billion are reset to 0.
                        ' Negative values are kept.
                        If IsNothing(vMin) And IsNothing(vMax) Then
                            If Len(cCtrl.Text) > 0 Then
                                If CDbl(cCtrl.Text) > 1000000000.0 Then
                                    cCtrl.Value = 0
                                    cCtrl.Text = 0
                                End If
                            End If
                        End If

                    ' Turning ShowZero on lets a typed zero be displayed rather than shown as
                    ' blank.
                    Case "CHANGE"
                        'allow zero values

                        If cCtrl.ShowZero = False Then
                            cCtrl.ShowZero = True
                        End If

                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Clears the combo and fills it with one entry per iIncrement minutes from midnight. Each
    ''' entry shows a 12-hour time and carries the 24-hour HHMM value with it.
    ''' </summary>
    Public Sub CreateTimeCombo(ByRef ctrCombo As Object, ByRef iIncrement As Short)

        ctrCombo.Clear()

        Dim i As Short
        Dim iIncrMinutes As Short

        ' This is the last loop index, not a count. With an increment of 30 it gives 1440 / 30 - 1
        ' = 47, so 48 entries run from 12:00 A to 11:30 P.
        iIncrMinutes = CShort(1440 / iIncrement - 1.0#)

        ' combo values are the HHMM portion of the time
        Dim strDate As String
        Dim strDisplayTime As String
        Dim strInternalTime As String

        For i = 0 To iIncrMinutes
            strDate = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Minute, CShort(i * iIncrement), CDate("12:00 AM")))
            ' With A/P the hour is 12-hour and the suffix is a single letter. For example, 90
            ' minutes formats as "01:30 A".
            strDisplayTime = VB6.Format(strDate, "HH:MM A/P")

            ' The leading zero of the hour is dropped, so "01:30 A" is shown as "1:30 A", while
            ' "12:00 A" stays as it is.
            If Left(strDisplayTime, 1) = "0" Then
                strDisplayTime = Right(strDisplayTime, Len(strDisplayTime) - 1)
            End If

            ' Without A/P the hour is 24-hour, so 1:30 PM is stored as "1330".
            strInternalTime = VB6.Format(strDate, "HHMM")

            ctrCombo.ListItems.Add(, , strDisplayTime, , , , , , strInternalTime)

        Next i

    End Sub


#End Region

End Class
