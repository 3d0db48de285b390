Imports System.Reflection
Imports GalraNo.Epm.Components.UI

' 071's control array passes its members' events on as its own, with the member as sender.
Public Class MITAREXControlArrayTests

    <Fact>
    Public Sub OneClickOnAComboMemberIsPassedOnOnce()
        Dim oArray As New MITAREXControlArray(Of ComboBox)()
        Using cbo As New ComboBox()
            oArray.SetIndex(cbo, 0)
            Dim iClicks As Integer = 0
            AddHandler oArray.ClickEvent, Sub(sender, e) iClicks += 1

            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(cbo, {EventArgs.Empty})

            Assert.Equal(1, iClicks)
        End Using
    End Sub

End Class
