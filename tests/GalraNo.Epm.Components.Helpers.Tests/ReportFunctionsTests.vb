Imports GalraNo.Epm.Components.Reports.Functions

Public Class ReportFunctionsTests

    <Fact>
    Public Sub DateTimeValueIsFormattedByItsDateAndTimeParts()
        Dim sDate As String = Nothing
        Dim sTime As String = Nothing
        Call New MITAREXReportFunctions().MMFormatDateTime("", "2000/01/02 13:05:00", "mm/dd/yyyy^hh:mm", True, sDate, sTime)
        Assert.Equal("01/02/2000", sDate)
        Assert.Equal("13:05", sTime)
    End Sub

    <Fact>
    Public Sub TabSeparatedRowBecomesQuotedInsertValues()
        Dim oFunctions As New MITAREXReportFunctions()
        Assert.Equal("'aa', 'O''Brien', 'ccc'", oFunctions.MMGetTempTableValues("aa" & vbTab & "O'Brien" & vbTab & "ccc", 3))
        ' A missing middle column is filled with "N".
        Assert.Equal("'a', 'N', 'b'", oFunctions.MMGetTempTableValues("a" & vbTab & "b", 3))
    End Sub

End Class
