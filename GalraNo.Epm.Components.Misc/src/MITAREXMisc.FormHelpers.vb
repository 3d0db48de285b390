' Members of MITAREXMisc that the database layer (170) calls and no file declares, written from
' that caller: GetCommonStrings(ERROR_MSG, sTitle, sMsg) gives the title and text of the error
' being handled for a message box.
Partial Public Class MITAREXMisc

    Public ReadOnly ERROR_MSG As Short = 1

    Public Sub GetCommonStrings(ByVal iStringType As Short, ByRef sTitle As String, ByRef sMsg As String)
        sTitle = String.Empty
        sMsg = String.Empty
        If iStringType = ERROR_MSG Then
            sTitle = If(String.IsNullOrEmpty(MessageBoxTitle), "Error", MessageBoxTitle)
            sMsg = Err.Number & ": " & Err.Description
        End If
    End Sub

    ' Required-field check of a screen (callers: 180 AuthMaint, 025 Scanner, 235 SystemForms): each
    ' control in aControls needs a value, its label in aLabels at the same index names it. Empty
    ' slots are skipped. With bFlag the first empty control is reported and gets the focus.
    Public Function ValidateForm(ByVal aControls() As Object, ByVal aLabels() As Object, ByVal bFlag As Boolean) As Boolean
        Dim i As Integer
        Dim oCtl As Object
        Dim bFilled As Boolean
        Dim sName As String
        If aControls Is Nothing Then Return True
        For i = LBound(aControls) To UBound(aControls)
            oCtl = aControls(i)
            If oCtl Is Nothing Then Continue For
            If oCtl.GetType().Name.EndsWith("DateCombo") Then
                ' Date combos show a mask ("__/__/____") until a whole date is typed.
                bFilled = IsDate(CallByName(oCtl, "CtlText", CallType.Get))
            Else
                bFilled = Trim(CStr(CallByName(oCtl, "Text", CallType.Get))) <> String.Empty
            End If
            If Not bFilled Then
                If bFlag Then
                    sName = String.Empty
                    If aLabels IsNot Nothing AndAlso i <= UBound(aLabels) AndAlso aLabels(i) IsNot Nothing Then
                        If TypeOf aLabels(i) Is System.Windows.Forms.Control Then
                            sName = CType(aLabels(i), System.Windows.Forms.Control).Text
                        Else
                            sName = CStr(aLabels(i))
                        End If
                    End If
                    sName = Trim(sName).TrimEnd(":"c).Replace("&", "")
                    ShowMessageBox(sName & " must be entered.", MsgBoxStyle.Exclamation, "")
                    If TypeOf oCtl Is System.Windows.Forms.Control AndAlso CType(oCtl, System.Windows.Forms.Control).CanFocus Then
                        CType(oCtl, System.Windows.Forms.Control).Focus()
                    End If
                End If
                Return False
            End If
        Next
        Return True
    End Function

    ' Called by the encounter payer (139) when clipping a label fails: closes a custom message box
    ' (NGCustomMessageBox) still open.
    Public Sub CloseMsgBox()
        Dim i As Integer
        For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
            If TypeOf System.Windows.Forms.Application.OpenForms(i) Is NGCustomMessageBox Then
                System.Windows.Forms.Application.OpenForms(i).Close()
            End If
        Next
    End Sub

End Class
