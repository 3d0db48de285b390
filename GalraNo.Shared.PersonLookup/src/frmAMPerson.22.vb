' Shows and fills the search fields of a person lookup form. FormatSSN checks the length of the
' SSN text box against practice preferences and reports failure as -2. FillClientDefinedCombo
' restores fourteen client-defined search combos and their matching txtSearchUD boxes from the
' msClientDef1 to msClientDef14 strings, so those strings must be set before it runs. Both methods
' work on form-level state: meMode, the combos, the text boxes and the labels.
Imports GalraNo.[Shared].ExternalMpi
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAMPerson
    Inherits Epm.Base.NGEPMBaseForm

#Region "Class Variables"

    ' Client defined Number Searches
#End Region

#Region "Strings"
    'UD Searchlisting

#End Region

    ''' <summary>
    ''' Formats the SSN.
    ''' </summary>
    Private Function FormatSSN() As Short

        ' Which preference decides whether the check runs depends on the mode. In
        ' ngUpdateApptSched mode only preference 1125 matters. In every other mode preference 1775
        ' matters, and only when the source application is not Situator.
        If meMode = ModificationMode.ngUpdateApptSched Then

            If gcODBC.GetPracticePref(CType(1125, Epm.Components.App.PreferenceKeyID), False) Then
                ' The check counts characters only, on the text as returned by RemoveWhitespace.
                ' An 8-character result is rejected and 9 or more passes, whatever the characters
                ' are.
                If Len(RemoveWhitespace(txtSSN.Text)) < 9 Then
                    gcMisc.ShowMessageBox("The SSN number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation, "")
                    ' Label 4 is turned red and bold to point the user at the SSN field that
                    ' failed.
                    lblLabel(4).ForeColor = Color.Red
                    lblLabel(4).Font = Support.FontChangeBold(lblLabel(4).Font, True)
                    FormatSSN = -2
                    ' Clearing the box and moving focus to it makes the user type the SSN again
                    ' instead of keeping the short value.
                    txtSSN.Text = ""
                    txtSSN.Focus()
                    Exit Function
                End If
            End If
        ElseIf gcODBC.GetPracticePref(CType(1775, Epm.Components.App.PreferenceKeyID), False) And
                Not geSource = Epm.Components.Misc.SourceApplication.Situator Then

            ' This branch repeats the same length rule as the appointment-mode branch. The
            ' condition above it uses And, not AndAlso, so the preference lookup and the source
            ' comparison are both evaluated every time.
            If Len(RemoveWhitespace(txtSSN.Text)) < 9 Then

                gcMisc.ShowMessageBox("The SSN number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation, "")

                lblLabel(4).ForeColor = Color.Red
                lblLabel(4).Font = Support.FontChangeBold(lblLabel(4).Font, True)

                ' Same failure code as the other branch, so callers can test for -2 whichever
                ' preference triggered the check.
                FormatSSN = -2

                txtSSN.Text = ""
                txtSSN.Focus()
                Exit Function
            End If

        End If

    End Function

    ''' <summary>
    ''' Fills the client defined combo.
    ''' </summary>
    Private Sub FillClientDefinedCombo()
        ' Holds the index returned by each SearchList call and is reused by all fourteen blocks.
        ' Each block overwrites it before reading it.
        Dim rlResult As Integer
        With mcClientDef1Search
            ' The combo is cleared even when its stored value is empty. An empty msClientDef
            ' string therefore leaves the combo blank and does not touch its text box.
            .Clear()
            If Len(msClientDef1) > 0 Then
                ' AutoDropList and SearchListForceRead are changed only around the SearchList call
                ' and set back right after it. Their changed values therefore apply to this
                ' programmatic lookup alone and not to later user typing.
                .AutoDropList = False
                .SearchListForceRead = True
                ' SearchList takes the stored value as its third argument. A result of 0 or more
                ' is used as a list index, and a negative result is treated as no match.
                rlResult = .SearchList(0, 1, msClientDef1)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    ' On a match, the found row becomes the current index and is also marked
                    ' selected.
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' The text box gets the stored value whether or not the combo found a match. The
                ' user's earlier entry stays visible even when the list has no such row.
                txtSearchUD(0).Text = msClientDef1
            End If
        End With

        ' Each block below repeats the same steps for one more pair. Combo mcClientDefNSearch is
        ' searched with msClientDefN, and the value is copied into txtSearchUD(N - 1).
        With mcClientDef2Search
            .Clear()
            If Len(msClientDef2) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef2)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' The text box index is one less than the number in the combo and string names.
                ' Here pair 2 writes txtSearchUD(1).
                txtSearchUD(1).Text = msClientDef2
            End If
        End With

        With mcClientDef3Search
            .Clear()
            If Len(msClientDef3) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef3)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                txtSearchUD(2).Text = msClientDef3
            End If
        End With

        With mcClientDef4Search
            .Clear()
            If Len(msClientDef4) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef4)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                txtSearchUD(3).Text = msClientDef4
            End If
        End With

        With mcClientDef5Search
            .Clear()
            If Len(msClientDef5) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef5)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' Pair 5 follows the same offset and writes txtSearchUD(4).
                txtSearchUD(4).Text = msClientDef5
            End If
        End With

        With mcClientDef6Search
            .Clear()
            If Len(msClientDef6) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef6)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                txtSearchUD(5).Text = msClientDef6
            End If
        End With

        With mcClientDef7Search
            .Clear()
            If Len(msClientDef7) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef7)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' Pair 7 writes txtSearchUD(6).
                txtSearchUD(6).Text = msClientDef7
            End If
        End With

        With mcClientDef8Search
            .Clear()
            If Len(msClientDef8) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef8)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                txtSearchUD(7).Text = msClientDef8
            End If
        End With

        With mcClientDef9Search
            .Clear()
            If Len(msClientDef9) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef9)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' Pair 9 writes txtSearchUD(8).
                txtSearchUD(8).Text = msClientDef9
            End If
        End With

        With mcClientDef10Search
            .Clear()
            If Len(msClientDef10) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef10)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                txtSearchUD(9).Text = msClientDef10
            End If
        End With

        With mcClientDef11Search
            .Clear()
            If Len(msClientDef11) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef11)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' Pair 11 writes txtSearchUD(10).
                txtSearchUD(10).Text = msClientDef11
            End If
        End With

        With mcClientDef12Search
            .Clear()
            If Len(msClientDef12) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef12)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                txtSearchUD(11).Text = msClientDef12
            End If
        End With

        With mcClientDef13Search
            .Clear()
            If Len(msClientDef13) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef13)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' Pair 13 writes txtSearchUD(12).
                txtSearchUD(12).Text = msClientDef13
            End If
        End With

        With mcClientDef14Search
            .Clear()
            If Len(msClientDef14) > 0 Then
                .AutoDropList = False
                .SearchListForceRead = True
                rlResult = .SearchList(0, 1, msClientDef14)
                .SearchListForceRead = False
                .AutoDropList = True
                If rlResult >= 0 Then
                    .ListIndex = rlResult
                    .Selected(.ListIndex) = True
                End If
                ' Pair 14 is the last one, so txtSearchUD(13) is the highest text box index this
                ' method fills.
                txtSearchUD(13).Text = msClientDef14
            End If
        End With

    End Sub

End Class
