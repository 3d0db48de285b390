' Loads one report sheet's CSV output into Excel through a delimited-text query table that begins
' at cell A1 of the active sheet. Sheet 1 also advances the floating progress window, and every
' other sheet instead gets blank rows inserted at the top to hold header data. The Excel version
' decides how the data arrives: version 12 or above (when not silent) opens the CSV as a workbook,
' while older versions or silent mode fill the sheet by refreshing the query table.
Imports System.Security.Cryptography
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Functions
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Excel
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " GLOBAL VARIABLES "
	' Mode the user is operating in

#End Region
#Region " Import Data from Excel to Text "

    ''' <summary>
    ''' The oExcel object is used late-bound, so its members are resolved only at run time. The
    ''' lSheet value selects both the CSV file and the splash or header behaviour.
    ''' </summary>
    Private Sub ImportExcelData(ByVal oExcel As Object, ByVal lSheet As Integer, ByVal sExcelVer As String)

        'Variables
        Dim bSplash As Boolean
        Dim lDCols As Array
        Dim lCtr As Integer

        ' Only sheet 1 drives the progress display, and only later sheets receive the header
        ' block, so each sheet takes exactly one of the two paths.
        bSplash = (lSheet = 1)
        ' Open Output CSV File as workbook
        '-------------------------------------------------

        If Not gcMisc.SilentMode Then
            ' A version string such as "12" or "14" gives 12 or more here, so the CSV opens as its
            ' own workbook; "11" skips this step and relies on the query refresh further down.
            If CDbl(sExcelVer) >= 12 Then
                ' Open New Workbook for CSV Output
                oExcel.Workbooks.Open(moCells.CSVFile(lSheet))
            End If
        End If
        ' Import Data from CSV File into Active Sheet
        '------------------------------------------------------------
        ' Dest is to the A1 cell
        With oExcel.ActiveSheet.QueryTables.Add(Connection:="TEXT;" & moCells.CSVFile(lSheet), _
                                                Destination:=oExcel.ActiveSheet.Range("A1"))

            If bSplash Then
                ' Progress is shown only outside silent mode and outside the four EMR display
                ' modes; this same test guards each progress step, which moves through 20, 40, 60,
                ' 70 and 100.
                If Not (mcMisc.SilentMode OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.MaxRecValue = 0
                    frmFloatingStatus.FloatingCaption = "Finalizing Excel File Creation (Step 3 of 5)..."
                End If
            End If

            'What field data should be used to create fields?
            .FieldNames = False  'Do not use actual field names

            ' No row-number column is added, so imported data keeps starting in column A.
            .RowNumbers = False

            'Just because of the style I want in the output file (change these options at will for different results)
            .FillAdjacentFormulas = False
            .PreserveFormatting = False

            If bSplash Then
                If Not (mcMisc.SilentMode OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.FloatingStatus(20, 0, "", False)
                End If
            End If

            .RefreshOnFileOpen = False
            ' Rows are inserted or deleted to fit the imported data instead of overwriting the
            ' cells below.
            .RefreshStyle = Excel.XlCellInsertionMode.xlInsertDeleteCells
            ' Added to not give "Connection string required message on open"
            .SavePassword = False
            ' The imported rows are saved with the workbook.
            .SaveData = True
            ' Column widths are kept as set rather than resized to the data.
            .AdjustColumnWidth = False
            'Since it is a static dump of data, I do not need to refresh after opening the workbook.
            .RefreshPeriod = 0

            If bSplash Then
                If Not (mcMisc.SilentMode OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.FloatingStatus(40, 0, "", False)
                End If
            End If

            .TextFilePromptOnRefresh = False
            .TextFilePlatform = Excel.XlPlatform.xlWindows
            .TextFileStartRow = 1
            .TextFileParseType = Excel.XlTextParsingType.xlDelimited
            .TextFileTextQualifier = Excel.XlTextQualifier.xlTextQualifierDoubleQuote
            .TextFileConsecutiveDelimiter = False
            If bSplash Then
                If Not (mcMisc.SilentMode OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.FloatingStatus(60, 0, "", False)
                End If
            End If
            .TextFileTabDelimiter = False
            .TextFileSemicolonDelimiter = False
            ' Only commas split fields; double quotes wrap fields that contain commas.
            .TextFileCommaDelimiter = True
            .TextFileSpaceDelimiter = False

            ' Each entry gives one column's Excel data type; Excel has no type 0, so any zero
            ' becomes 1 (general format) before the list is handed to the query table.
            lDCols = VB6.CopyArray(moCells.ColumnDataTypes)
            For lCtr = 0 To lDCols.Length - 1
                If lDCols(lCtr) = 0 Then lDCols(lCtr) = 1
            Next lCtr
            .TextFileColumnDataTypes = lDCols

            If bSplash Then
                If Not (mcMisc.SilentMode OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.FloatingStatus(70, 0, "", False)
                End If
            End If
            ' The query runs synchronously only for versions below 12 or in silent mode. For
            ' example, "11" refreshes here, while "12" outside silent mode does not, because that
            ' file was already opened above.
            If CDbl(sExcelVer) < 12 Or gcMisc.SilentMode Then
                .Refresh(BackgroundQuery:=False)
            End If

            If bSplash Then
                If Not (mcMisc.SilentMode OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP OrElse meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                    frmFloatingStatus.FloatingStatus(100, 0, "", False)
                End If
            End If
        End With

        ' Add Header Data
        '--------------------------------------------------------------------------------
        If Not bSplash Then
            With oExcel

                ' Inserts sprHeader.MaxRows + 1 blank rows at the top, leaving room for the header
                ' grid and one spare row; with MaxRows = 3, rows 1 to 4 are inserted.
                .Rows("1:" & (sprHeader.MaxRows + 1)).Select()
                .Selection.Insert(Shift:=Excel.XlDirection.xlDown)

                ' The row that was first before the insert now sits at MaxRows + 2 (row 5 in the
                ' example above), and its bold formatting is removed.
                .Rows((sprHeader.MaxRows + 2) & ":" & (sprHeader.MaxRows + 2)).Select()
                .Selection.Font.Bold = False
            End With
        End If

    End Sub

#End Region
End Class
