''' <summary>
''' The spreadsheet program's constants that the report designer (010) passes to the workbook it opens by
''' CreateObject("Excel.Application") (query table import of the exported CSV file); the values are the
''' program's own.
''' </summary>
Public Enum XlCellInsertionMode
    xlInsertDeleteCells = 1
End Enum

Public Enum XlPlatform
    xlWindows = 2
End Enum

Public Enum XlTextParsingType
    xlDelimited = 1
End Enum

Public Enum XlTextQualifier
    xlTextQualifierDoubleQuote = 1
End Enum

Public Enum XlDirection
    xlDown = -4121
End Enum
