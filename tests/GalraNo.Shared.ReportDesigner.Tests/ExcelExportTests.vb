Imports System.IO
Imports GalraNo.Epm.Components.Reports.Excel
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

' The Excel export's staging (161) as the designer's export runs it on the report server (silent mode,
' version 12 or later): the report's cells go into the cells collection, which writes them as a CSV
' file; the spreadsheet program made by CreateObject("Excel.Application") imports that file through a
' text query table with the collection's column types and saves the workbook as .xlsx. The export from
' a report on the screen is ReportDesignerRunTests.
Public Class ExcelExportTests

    Private Shared Sub Put(ByVal oCells As MITAREXExcelCells, ByVal lRow As Integer, ByVal lCol As Integer, ByVal sValue As String,
                           Optional ByVal sFormat As String = Nothing, Optional ByVal bHidden As Boolean = False)
        oCells.SetLocation(lRow, lCol)
        oCells.Add(New MITAREXExcelCell With {.Value = sValue, .ColumnFormat = sFormat, .Hidden = bHidden})
    End Sub

    ' The title row and a shown data row reach the workbook; the row whose cells are all hidden does not.
    ' The text column ("@") keeps its leading zeros and the general column's figures become numbers.
    <Fact>
    Public Sub ReportCellsReachTheSavedWorkbook()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sDir)
        Dim sFile As String = sDir & "export.xlsx"

        Dim oCells As New MITAREXExcelCells()
        oCells.Dimension(3, 2)
        oCells.ColTitleRow = 1
        oCells.TempDirectory = sDir
        oCells.ExcelVersion = 16
        oCells.SetVersionMaxRows()
        Put(oCells, 1, 1, "Account")
        Put(oCells, 1, 2, "Balance")
        Put(oCells, 2, 1, "007", "@")
        Put(oCells, 2, 2, "12.5")
        Put(oCells, 3, 1, "008", "@", True)
        Put(oCells, 3, 2, "3", Nothing, True)

        Dim oExcel As Object = CreateObject("Excel.Application")
        Assert.Equal(1, oCells.Sheets)
        oExcel.SheetsInNewWorkbook = 1
        oExcel.Workbooks.Add()
        oExcel.WorkSheets(1).Select()
        With oExcel.ActiveSheet.QueryTables.Add(Connection:="TEXT;" & oCells.CSVFile(1), Destination:=oExcel.ActiveSheet.Range("A1"))
            .RefreshStyle = XlCellInsertionMode.xlInsertDeleteCells
            .TextFileStartRow = 1
            .TextFileParseType = XlTextParsingType.xlDelimited
            .TextFileTextQualifier = XlTextQualifier.xlTextQualifierDoubleQuote
            .TextFileConsecutiveDelimiter = False
            .TextFileTabDelimiter = False
            .TextFileCommaDelimiter = True
            .TextFileColumnDataTypes = oCells.ColumnDataTypes
            .Refresh(BackgroundQuery:=False)
        End With
        oExcel.Sheets(1).Name = "Page 1"
        oExcel.ActiveWorkbook.Sheets(1).SaveAs(FileName:=sFile, FileFormat:=CShort(51))
        oExcel.ActiveWorkbook.Close(False)
        oExcel.Application.Quit()

        Using oDoc = SpreadsheetDocument.Open(sFile, False)
            Dim oPart = oDoc.WorkbookPart
            Assert.Equal("Page 1", oPart.Workbook.Descendants(Of X.Sheet)().Single().Name.Value)
            Dim aoRows = oPart.WorksheetParts.Single().Worksheet.Descendants(Of X.Row)().ToList()
            Assert.Equal(2, aoRows.Count)
            Dim aoCells = aoRows(1).Elements(Of X.Cell)().ToList()
            Assert.Equal("007", aoCells(0).InnerText)
            Assert.Equal(X.CellValues.InlineString, aoCells(0).DataType.Value)
            Assert.Equal("12.5", aoCells(1).CellValue.Text)
            Assert.Null(aoCells(1).DataType)
        End Using
    End Sub

End Class
