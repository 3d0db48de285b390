Option Explicit On
''' <summary>
''' Chooses between data rows and headers.
''' </summary>
Public Enum Modes
    mmData
    mmHeader
    ' Another version's names (010 ReportDesigner): the designer's data cells and its header.
    talbeTraExcelDesigner = mmData
    ngShowAllCells = mmData
    ngShowCellsWithData = mmData
    talbeTraExcelHeader = mmHeader
End Enum
