''' <summary>Form helpers.</summary>
Public NotInheritable Class FormHelper

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Moves ctl to the head of the form's tab order: every control's TabIndex goes up by one, then ctl
    ''' and each of its parents get TabIndex 0 and become tab stops (a radio button gets index 0 but is no
    ''' tab stop itself).
    ''' </summary>
    Public Shared Sub SetToTopTabIndex(ByVal frm As Form, ByVal ctl As Control)
        For Each ctlChild As Control In frm.Controls
            IncrementTabIndexes(ctlChild)
        Next

        ctl.TabStop = Not TypeOf ctl Is RadioButton
        ctl.TabIndex = 0

        Dim ctlParent As Control = ctl.Parent
        Do Until ctlParent Is Nothing
            ctlParent.TabStop = True
            ctlParent.TabIndex = 0
            ctlParent = ctlParent.Parent
        Loop
    End Sub

    Private Shared Sub IncrementTabIndexes(ByVal ctlIn As Control)
        ctlIn.TabIndex += 1
        For Each ctlIncr As Control In ctlIn.Controls
            IncrementTabIndexes(ctlIncr)
        Next
    End Sub

End Class
