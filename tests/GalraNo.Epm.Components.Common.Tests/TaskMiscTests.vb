Imports GalraNo.Epm.Components.Tasks.Misc

Public Class TaskMiscTests

    ' The task grid as CheckTaskRowColor reaches it late bound: Columns() and CellForeColor(row, col).
    Public Class Grid
        Private ReadOnly mColors(1, 2) As Color
        Public Function Columns() As Integer
            Return 3
        End Function
        Public Property CellForeColor(ByVal iRow As Integer, ByVal iCol As Integer) As Color
            Get
                Return mColors(iRow, iCol)
            End Get
            Set(ByVal Value As Color)
                mColors(iRow, iCol) = Value
            End Set
        End Property
    End Class

    <Fact>
    Public Sub RowOfATaskAssignedToTheUserOrRoleIsPaintedAndOthersGoBlack()
        Dim oMisc As New MITAREXTaskMisc
        Dim oGrid As New Grid
        Dim iColor As Integer = Color.Red.ToArgb()

        ' "JDOE01" is user JDOE with a two-character suffix; the role may stand after "; ".
        oMisc.CheckTaskRowColor(iColor, "JDOE", "JDOE01", "BILLING", 0, oGrid)
        oMisc.CheckTaskRowColor(iColor, "NURSE; BILLING", "ASMITH01", "BILLING", 1, oGrid)
        For i As Integer = 0 To 2
            Assert.Equal(iColor, oGrid.CellForeColor(0, i).ToArgb())
            Assert.Equal(iColor, oGrid.CellForeColor(1, i).ToArgb())
        Next

        oMisc.CheckTaskRowColor(iColor, "NURSE", "ASMITH01", "BILLING", 1, oGrid)
        oMisc.CheckTaskRowColor(iColor, "", "ASMITH01", "BILLING", 0, oGrid)
        For i As Integer = 0 To 2
            Assert.Equal(Color.Black, oGrid.CellForeColor(0, i))
            Assert.Equal(Color.Black, oGrid.CellForeColor(1, i))
        Next
    End Sub

    <Fact>
    Public Sub SourceTypesRoundTripThroughTheirCodesAndUnknownCodesMeanWaitlist()
        Dim oMisc As New MITAREXTaskMisc
        For eType As TaskSourceType = TaskSourceType.ngTaskSourceAccount To TaskSourceType.ngTaskSourceTranAppr
            Dim sCode As String = oMisc.TranslateSourceEnumToCodeTbl(eType)
            Assert.Equal(2, sCode.Length)
            Assert.NotEqual(String.Empty, oMisc.TranslateSourceEnumToLiteral(eType))
            Assert.Equal(eType, oMisc.TranslateSourceTypeToEnum(sCode))
        Next
        Assert.Equal("JJ", oMisc.TranslateSourceEnumToCodeTbl(TaskSourceType.ngTaskSourceTranAppr))
        Assert.Equal("Appointment Request", oMisc.TranslateSourceEnumToLiteral(TaskSourceType.ngTaskSourceApptRequest))
        Assert.Equal(TaskSourceType.ngTaskSourceWaitlist, oMisc.TranslateSourceTypeToEnum("ZZ"))
        Assert.Equal(String.Empty, oMisc.TranslateSourceEnumToCodeTbl(CType(0, TaskSourceType)))
    End Sub
End Class
