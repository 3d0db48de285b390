Imports GalraNo.Epm.Components.Tasks.Misc

' The task grid's row colour (026) for a user who has no role: a task assigned to others stays black.
Public Class TaskRowColorEmptyRoleTests

    <Fact>
    Public Sub TaskOfOthersStaysBlackForAUserWithoutARole()
        Dim oMisc As New MITAREXTaskMisc
        Dim oGrid As New TaskMiscTests.Grid
        Dim iColor As Integer = Color.Red.ToArgb()

        oMisc.CheckTaskRowColor(iColor, "NURSE; BILLING", "ASMITH01", "", 0, oGrid)
        oMisc.CheckTaskRowColor(iColor, "NURSE; ASMITH", "ASMITH01", "", 1, oGrid)
        For i As Integer = 0 To 2
            Assert.Equal(Color.Black, oGrid.CellForeColor(0, i))
            Assert.Equal(iColor, oGrid.CellForeColor(1, i).ToArgb())
        Next
    End Sub

End Class
