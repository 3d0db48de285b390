Imports GalraNo.Epm.Components.Reports.Excel

Public Class ExcelCellsTests
    Implements IDisposable

    Private ReadOnly msDir As String = Path.Combine(Path.GetTempPath(), "xl" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(msDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(msDir, True)
    End Sub

    Private Shared Function NewCell(ByVal vValue As Object) As MITAREXExcelCell
        Dim oCell As New MITAREXExcelCell
        oCell.Value = vValue
        Return oCell
    End Function

    <Fact>
    Public Sub CellsAreWrittenToACsvFile()
        Dim oCells As New MITAREXExcelCells
        oCells.ExcelVersion = 12
        oCells.SetVersionMaxRows()
        oCells.TempDirectory = msDir & Path.DirectorySeparatorChar
        oCells.Dimension(2, 2)
        oCells.ColTitleRow = 1
        oCells.SetLocation(1, 1) : oCells.Add(NewCell("Name"))
        oCells.SetLocation(1, 2) : oCells.Add(NewCell("Amount"))
        oCells.SetLocation(2, 1) : oCells.Add(NewCell("Smith"))
        oCells.SetLocation(2, 2) : oCells.Add(NewCell("12.50"))

        Assert.Equal(1, oCells.Sheets)
        Dim sFile As String = oCells.CSVFile(1)
        Assert.StartsWith(msDir, sFile)
        Assert.Equal(New String() {"""Name"",""Amount"",", """Smith"",""12.50"","}, File.ReadAllText(sFile).TrimEnd(ChrW(13), ChrW(10)).Split(ChrW(10)))
    End Sub

End Class
