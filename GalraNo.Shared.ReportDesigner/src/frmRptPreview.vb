' Turns a report held in a grid (mcSpread, plus mcSpreadHeader for title fonts) into a paged
' document on the vsPrinter control, then either shows it in this form as a preview or prints it
' directly. Callers set the public properties, the two grid sources, the header, footer and
' addendum objects, then call Go, which resets per-run state and calls DoLoad. DoLoad prepares the
' printer, toolbar and status window and calls MMCreateReport. MMCreateReport samples fonts,
' builds the column format strings, sends each grid row through MMCheckReportRow according to the
' marker in the grid's last column, and then overlays titles and column headings on the pages.
' Toolbar clicks can change printer settings and run DoLoad again, so every per-run field is reset
' at the start of DoLoad.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Utilities
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Preview and print form for grid-based reports. The helper objects passed to the constructor go
''' to the base form, and mcMisc and mcODBC are used throughout from there.
''' </summary>
Friend Class frmRptPreview
    Inherits NGEPMBaseForm
	
	'  Report Constants
	Const mmColSep As String = "|"
	
	''' <summary>
	''' 480 is also the first-column width that MMBuildReportTable tests for, written there as a
	''' literal.
	''' </summary>
	Const mmReportGroupByWidth As Short = 480
	
	'  Repeat Format Rows
	Const mmColHeading As Short = 1
	Const mmBody As Short = 2
	
	'  Header Line Type
	Const mmDefaultHeading As Short = 3
	''' <summary>
	''' The header line codes 3 to 5 are also the iArea values that MMGetItemFont and MMSetRowFont
	''' use for the sub title, main title and report title fonts.
	''' </summary>
	Const mmMainTitle As Short = 4
	Const mmReportTitle As Short = 5
	
	'  Report Font Types
	Const mmDefaultBody As Short = 6
	''' <summary>
	''' mmDefaultBody (6) selects the body font in MMSetRowFont, and mmSpecialBody (7) sends it on
	''' to the indent, subtotal or report-total font according to the row marker. Values 8 to 10 are
	''' what miCurrFont records once one of those special fonts is applied.
	''' </summary>
	Const mmSpecialBody As Short = 7
	Const mmIndentFont As Short = 8
	Const mmSubTtlFont As Short = 9
	Const mmRptTtlFont As Short = 10
	
	'  Min Preview form size
	Const mmMinHeight As Short = 5025
	''' <summary>
	''' Both minimums are in twips. frmRptPreview_Resize enforces the same 5025 and 6000 values as
	''' literals.
	''' </summary>
	Const mmMinWidth As Short = 6000
	
	'  Tools
	Const mmToolPrint As Short = 0
	Const mmToolQuickPrint As Short = 1
	Const mmToolPageSetup As Short = 2
	Const mmToolClose As Short = 3
	''' <summary>
	''' This is the highest button index, not a count: CreateReportToolbar loops 0 To
	''' mmNumToolButtons and so builds four buttons (Print, Quick Print, Page Setup, Close).
	''' </summary>
	Const mmNumToolButtons As Short = 3
	
	' Zoom Amount
	Const mmZoomAmount As Short = 20
	
	'  Report Variables
	Private miCurrFont As Short
	''' <summary>
	''' Row terminator for every vsPrinter table string. Go assigns it before DoLoad, and
	''' MMInitVSPrinter passes mmColSep &amp; mmRowSep to the control as TableSep, so both
	''' characters must stay out of the report text.
	''' </summary>
	Private mmRowSep As String
	''' <summary>
	''' Set to 1 when a document starts and incremented by the EndPage handler.
	''' </summary>
	Private miPageNum As Short
	''' <summary>
	''' Set by the printer ErrorEvent handler to a readable message for driver-feature errors. Any
	''' other error leaves it empty.
	''' </summary>
	Private msError As String
	''' <summary>
	''' True while DoLoad runs, so that the Resize handler leaves the size alone while DoLoad sets
	''' the form size and toolbar.
	''' </summary>
	Private mbLoading As Boolean
	Private mbNewItem As Boolean
	Private miStartPg As Short
	Private miEndPg As Short
	Private msDevice As String
	''' <summary>
	''' When True, MMSetRowFont changes only the name and style of the body, heading and special
	''' fonts and keeps the current size. Title fonts always take their own size. DoLoad resets it
	''' to False.
	''' </summary>
	Private mbFontSizeChanged As Boolean
	
	''' <summary>
	''' vsPrinter table format built by MMBuildReportTable. It holds a leading first-column cell,
	''' then alignment and width for each even grid column, for example "17|&lt;-105|&gt;-85" plus
	''' mmRowSep.
	''' </summary>
	Private msRptFormat As String
	''' <summary>
	''' Same layout as msRptFormat, with a "~" added before each width.
	''' </summary>
	Private msRptLineFormat As String
	''' <summary>
	''' Column heading line, with one cell per report column taken from grid row 1 and an empty
	''' first cell matching the format's leading cell.
	''' </summary>
	Private msRptColumns As String
	''' <summary>
	''' Set to MaxCols - 1. The last grid column (mlSpreadCols + 1) holds the row-type marker and is
	''' never printed.
	''' </summary>
	Private mlSpreadCols As Integer
	Private mlSpreadRows As Integer
	Private msPracticeName As String
	''' <summary>
	''' Grid column that holds the practice name for multi-practice reports. MMCheckReportRow skips
	''' the lookup when it is -1.
	''' </summary>
	Private miPracticeCol As Short
	Private msPracticeID As String
	''' <summary>
	''' Abort flag. It is set when the user chooses to go back from the page-width prompt, when the
	''' user cancels the status window outside preview, or when no printer is installed. Go then
	''' skips printing and closes the form.
	''' </summary>
	Private mbStopLoad As Boolean
	''' <summary>
	''' Set when MMCheckReportRow meets the end-of-report marker. MMCreateReport's row loop stops on
	''' it.
	''' </summary>
	Private mbReportEnd As Boolean
	''' <summary>
	''' The three flags make MMGetSpecialFont sample each special-row font once per DoLoad. DoLoad
	''' and Go reset them.
	''' </summary>
	Private mbIndentFont As Boolean
	Private mbSubTotalFont As Boolean
	Private mbRptTotalFont As Boolean
	''' <summary>
	''' Empty row with one cell per report column, built in MMCreateReport and printed for
	''' blank-line markers when the report is double spaced.
	''' </summary>
	Private msBlankRow As String
	''' <summary>
	''' Printable width for each grid column, indexed by grid column number. Only the even indices
	''' are filled. A value of zero or less prints that column as an empty cell.
	''' </summary>
	Private maiColWidths() As Short
	
	' Report Addendum
	Private miAddendumRow As Short
	''' <summary>
	''' Chooses between truncating cell text with an ellipsis and measuring how many lines it wraps
	''' to (MMPrintDetailLine). It is also passed to vsPrinter.TextWrap.
	''' </summary>
	Private mbTextWrapping As Boolean
	Private mlEndRow As Integer
	'Report Header Variables
	Private msHeaderPractice As String
	Private msHdrMainTitle As String
	Private msHdrReportTitle As String
	''' <summary>
	''' Top margin used for the page header area (101). The BeforeHeader handler restores it before
	''' the control draws each header.
	''' </summary>
	Private mlMarginTopSave As Integer
	''' <summary>
	''' Y position just below the first page's column headings. It serves as the body top margin,
	''' and the AfterHeader handler restores it after each header.
	''' </summary>
	Private mlCurrentYSave As Integer
	
	'Footer Variables
	
	Private msReportFilters As String
	Private msOrigReportName As String
    Private mbPrintRptDefinitions As Boolean

    'used to hide the form when silent printing
    Private mbHideForm As Boolean

    'Report Object Variables
	Private mcHeader As MITAREXReportHeader
	Private mcFooter As MITAREXReportFooter
    ''' <summary>
    ''' Supplies the row marker strings (mmIndentRow, mmSubTotalRow and others) compared against the
    ''' grid's last column, and the date-splitting routine used for the "date prepared" text.
    ''' </summary>
    Private mcReportFunctions As New MITAREXReportFunctions
    ''' <summary>
    ''' Addendum entries start at index 1. Index 0 stays empty, and an array whose upper bound is 0
    ''' means there is no addendum (see MMPrintReportFilterRow).
    ''' </summary>
    Private macAddendum() As MITAREXRptAddendum
	''' <summary>
	''' Body grid whose rows become report lines.
	''' </summary>
	Private mcSpread As MITAREXSpread
	''' <summary>
	''' Header grid: rows 1, 2 and 3, column 2 are sampled for the main title, report title and sub
	''' title fonts.
	''' </summary>
	Private mcSpreadHeader As MITAREXSpread
	
	''' <summary>
	''' Working fonts. MMGetItemFont replaces the heading, body and title fonts with samples from
	''' grid cells, so their initial sizes hold only until the first report is built. The indent,
	''' subtotal and report-total fonts change only through MMGetSpecialFont.
	''' </summary>
	Private moTempFont As System.Drawing.Font = CType(System.Windows.Forms.Control.DefaultFont.Clone(), System.Drawing.Font)
	Private moColHeadFont As New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.FontFamily, 8, FontStyle.Bold)
	Private moBodyFont As System.Drawing.Font = CType(System.Windows.Forms.Control.DefaultFont.Clone(), System.Drawing.Font)
	Private moSubTitleFont As New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.FontFamily, 10, FontStyle.Bold)
	Private moMainTitleFont As System.Drawing.Font = CType(System.Windows.Forms.Control.DefaultFont.Clone(), System.Drawing.Font)
	Private moRptTitleFont As New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.FontFamily, 12, FontStyle.Bold)
	Private moIndentFont As System.Drawing.Font = CType(System.Windows.Forms.Control.DefaultFont.Clone(), System.Drawing.Font)
	Private moSubTotalFont As New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.FontFamily, 8, FontStyle.Bold)
	Private moRptTotalFont As New System.Drawing.Font(System.Windows.Forms.Control.DefaultFont.FontFamily, 9, FontStyle.Bold)
    'Simulating option to turn group by into Totals Only
	Private miGroups As Short
	''' <summary>
	''' When True, MMCheckReportRow prints no detail rows. Only marker rows (totals, indents,
	''' breaks, addenda) are printed.
	''' </summary>
	Private mbTotalsOnly As Boolean
	''' <summary>
	''' With multi-practice on, the header practice name comes from the grid (first non-empty value
	''' in miPracticeCol) instead of mcMisc.PracticeName.
	''' </summary>
	Private mbMultiPrac As Boolean
	''' <summary>
	''' 1 centers the table and the column headings on the page. Any other value aligns them left.
	''' </summary>
	Private miReportAlign As Short
	Private mbAlwaysPrintHdr As Boolean
	Private mbAlwaysPrintFoot As Boolean
	''' <summary>
	''' 1 means landscape for MMInitVSPrinter. Any other value means portrait.
	''' </summary>
	Private miOrientation As Short
	Private msReportName As String
	''' <summary>
	''' True builds the report into this form for viewing. False prints it directly without showing
	''' the form and then closes the form.
	''' </summary>
	Private mbPreview As Boolean
	Private mbReportDoubleSpace As Boolean
	''' <summary>
	''' Passed to MMFormatDateTime together with the header or footer date format when the "date
	''' prepared" text is built.
	''' </summary>
	Private msDateTime As String
	''' <summary>
	''' First grid row that MMCreateReport's body loop visits. When it is never set it stays 0.
	''' </summary>
	Private mlStartRow As Integer
	Private msReportTotalText As String
	''' <summary>
	''' Document type used to load saved printer settings. Go and LoadPrinterControl both set it to
	''' 6 before use.
	''' </summary>
	Private miDocTypeId As Short
	''' <summary>
	''' Set when printer settings were already chosen (batch printer or toolbar dialog).
	''' MMInitVSPrinter then leaves orientation alone and clears the flag, so it applies to one
	''' build only.
	''' </summary>
	Private mbOverrideSavedSettings As Boolean
	''' <summary>
	''' Batch printer settings apply only in silent mode with a non-blank printer name
	''' (LoadPrinterControl).
	''' </summary>
	Private msBatchPrinterName As String
	Private miBatchPrinterOrientation As Short
	Private miBatchPrinterTray As Short
	Private miBatchPrinterSize As Short
	Private miBatchPrinterCopies As Short
    ''' <summary>
    ''' Changes the wording of the "columns will not fit" prompt in MMBuildReportTable from
    ''' returning to the report to cancelling printing.
    ''' </summary>
    Private mbIsReportSnapshot As Boolean = False
	''' <summary>
	''' Designer mode. The four EMR modes tested in DoLoad and MMCreateReport skip the floating
	''' status window, and several modes change how Go shows the form and what filter details print.
	''' </summary>
	Dim meRDMode As SydeNia.ReportDesignerMode

    ''' <summary>
    ''' Passes the shared helpers to the base form, then wraps the form's existing button as index 0
    ''' of cmdSmallTool. CreateReportToolbar loads the other indices.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, Optional ByVal oODBCRS As NGEPMCDB = Nothing, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        InitializeComponent()
        Me.cmdSmallTool = New MITAREXToolButtonArray
        Me.cmdSmallTool.SetIndex(Me._cmdSmallTool_0, 0)
    End Sub
    ''' <summary>
    ''' Leaves a single empty slot, so UBound is 0. MMPrintReportFilterRow treats that as "no
    ''' addendum" and pads five blank lines before the filters.
    ''' </summary>
    Public Sub SetDefaults()
        macAddendum = Nothing
        'Set Addendum
        ReDim macAddendum(0)
    End Sub
    ''' <summary>
    ''' Copies entries 1 to UBound of the caller's array into macAddendum, keeping the caller's
    ''' indexes. For example, an array with upper bound 3 fills macAddendum(1) to (3), and index 0
    ''' stays empty as MMPrintAddendumRow expects.
    ''' </summary>
    Public Sub ReportAddendum(ByVal acAddendum() As MITAREXRptAddendum)
        Dim iCtr As Short

        macAddendum = Nothing
        'Set Addendum
        ReDim macAddendum(UBound(acAddendum))
        ' Starts at 1 because index 0 is never used as an addendum entry.
        For iCtr = 1 To UBound(acAddendum)
            macAddendum(iCtr) = New MITAREXRptAddendum
            macAddendum(iCtr) = acAddendum(iCtr)
        Next iCtr
    End Sub
    ''' <summary>
    ''' Only read when the page-width check fails in MMBuildReportTable.
    ''' </summary>
    Public WriteOnly Property IsReportSnapshot() As Boolean
        Set(value As Boolean)
            mbIsReportSnapshot = value
        End Set
    End Property
    ''' <summary>
    ''' When True, MMCreateReport appends the filter block after the body (see
    ''' MMPrintReportFilterRow).
    ''' </summary>
    Public WriteOnly Property PrintRptDefinitions() As Boolean
        Set(value As Boolean)
            mbPrintRptDefinitions = value
        End Set
    End Property
	''' <summary>
	''' Raw filter text, printed verbatim after "FILTERS - " and before "[Report Name]:".
	''' </summary>
	Public Property ReportFilters() As String
		Get
			ReportFilters = msReportFilters
		End Get
		Set(ByVal Value As String)
			msReportFilters = Value
		End Set
	End Property
	Public WriteOnly Property RptDesignerMode() As SydeNia.ReportDesignerMode
		Set(ByVal Value As SydeNia.ReportDesignerMode)
			meRDMode = Value
		End Set
	End Property
	''' <summary>
	''' Printed after "[Report Name]:" in the filter line.
	''' </summary>
	Public WriteOnly Property OrigReportName() As String
		Set(ByVal Value As String)
			msOrigReportName = Value
		End Set
	End Property
	''' <summary>
	''' Used only when mcMisc.SilentMode is on. LoadPrinterControl trims it and raises an error if
	''' the printer it names is not valid.
	''' </summary>
	Public Property BatchPrinterName() As String
		Get
			BatchPrinterName = msBatchPrinterName
		End Get
		Set(ByVal Value As String)
			msBatchPrinterName = Value
		End Set
	End Property
	''' <summary>
	''' 1 selects landscape for the batch printer. Any other value selects portrait.
	''' </summary>
	Public Property BatchPrinterOrientation() As Short
		Get
			BatchPrinterOrientation = miBatchPrinterOrientation
		End Get
		Set(ByVal Value As Short)
			miBatchPrinterOrientation = Value
		End Set
	End Property
	''' <summary>
	''' Nonzero values become the RawKind of the paper source. Zero keeps the printer default.
	''' </summary>
	Public Property BatchPrinterTray() As Short
		Get
			BatchPrinterTray = miBatchPrinterTray
		End Get
		Set(ByVal Value As Short)
			miBatchPrinterTray = Value
		End Set
	End Property
	''' <summary>
	''' Nonzero values are matched against the RawKind of the printer's paper sizes. With no match
	''' the default size stays.
	''' </summary>
	Public Property BatchPrinterSize() As Short
		Get
			BatchPrinterSize = miBatchPrinterSize
		End Get
		Set(ByVal Value As Short)
			miBatchPrinterSize = Value
		End Set
	End Property
	''' <summary>
	''' Values above 0 set the copy count. 0 keeps the printer default.
	''' </summary>
	Public Property BatchPrinterCopies() As Short
		Get
			BatchPrinterCopies = miBatchPrinterCopies
		End Get
		Set(ByVal Value As Short)
			miBatchPrinterCopies = Value
		End Set
	End Property
	''' <summary>
	''' Go and LoadPrinterControl overwrite this with 6, so a value set by a caller does not last
	''' into the build.
	''' </summary>
	Public Property DocTypeId() As Short
		Get
			DocTypeId = miDocTypeId
		End Get
		Set(ByVal Value As Short)
			miDocTypeId = Value
		End Set
	End Property
	''' <summary>
	''' Same meaning as miReportAlign: 1 centers, anything else left-aligns.
	''' </summary>
	Public Property ReportAlignment() As Short
		Get
			ReportAlignment = miReportAlign
		End Get
		Set(ByVal Value As Short)
			miReportAlign = Value
		End Set
	End Property
	Public Property ReportGroupByCols() As Short
		Get
			ReportGroupByCols = miGroups
		End Get
		Set(ByVal Value As Short)
			miGroups = Value
		End Set
	End Property
	''' <summary>
	''' See mbTotalsOnly: detail rows are dropped and marker rows are kept.
	''' </summary>
	Public Property ReportTotalsOnly() As Boolean
		Get
			ReportTotalsOnly = mbTotalsOnly
		End Get
		Set(ByVal Value As Boolean)
			mbTotalsOnly = Value
		End Set
	End Property
	''' <summary>
	''' See mbTextWrapping.
	''' </summary>
	Public Property ReportTextWrapping() As Boolean
		Get
			ReportTextWrapping = mbTextWrapping
		End Get
		Set(ByVal Value As Boolean)
			mbTextWrapping = Value
		End Set
	End Property
	''' <summary>
	''' When False, the EndPage handler clears the footer after the first page, so only page 1
	''' carries it.
	''' </summary>
	Public Property ReportAlwaysPrintFooter() As Boolean
		Get
			ReportAlwaysPrintFooter = mbAlwaysPrintFoot
		End Get
		Set(ByVal Value As Boolean)
			mbAlwaysPrintFoot = Value
		End Set
	End Property
	Public WriteOnly Property ReportTotalText() As String
		Set(ByVal Value As String)
			msReportTotalText = Value
		End Set
	End Property
	''' <summary>
	''' First grid row to print. Rows above it, including the frozen heading rows, must be skipped
	''' through this value.
	''' </summary>
	Public WriteOnly Property ReportStartingRow() As Integer
		Set(ByVal Value As Integer)
			mlStartRow = Value
		End Set
	End Property
	''' <summary>
	''' Read by Go to choose between showing the form and printing directly. The Print and Quick
	''' Print buttons set it False.
	''' </summary>
	Public Property ReportPreview() As Boolean
		Get
			ReportPreview = mbPreview
		End Get
		Set(ByVal Value As Boolean)
			mbPreview = Value
		End Set
	End Property
	''' <summary>
	''' When False, the overlay loop in MMCreateReport stops after page 1, so later pages get
	''' neither titles nor repeated column headings.
	''' </summary>
	Public Property ReportAlwaysPrintHeader() As Boolean
		Get
			ReportAlwaysPrintHeader = mbAlwaysPrintHdr
		End Get
		Set(ByVal Value As Boolean)
			mbAlwaysPrintHdr = Value
		End Set
	End Property
    ' Report Header variable
    Public WriteOnly Property ReportHeader() As MITAREXReportHeader
        Set(ByVal Value As MITAREXReportHeader)
            ' Must be set before Go. MMGetHeader, MMGetHeaderString and MMGetHeaderAlign all read
            ' it.
            mcHeader = Value
        End Set
    End Property

    ' Report Footer variable
    Public WriteOnly Property ReportFooter() As MITAREXReportFooter
        Set(ByVal Value As MITAREXReportFooter)
            ' Must be set before Go. MMGetFooterString reads it.
            mcFooter = Value
        End Set
    End Property

    ''' <summary>
    ''' Go refuses to run with an empty name. In preview the name is also the window caption.
    ''' </summary>
    Public Property ReportName() As String
        Get
            ReportName = msReportName
        End Get
        Set(ByVal Value As String)
            msReportName = Value
        End Set
    End Property

    ''' <summary>
    ''' See mbMultiPrac.
    ''' </summary>
    Public Property ReportMultiPractice() As Boolean
        Get
            ReportMultiPractice = mbMultiPrac
        End Get
        Set(ByVal Value As Boolean)
            mbMultiPrac = Value
        End Set
    End Property

    ''' <summary>
    ''' -1 turns off reading the practice name from the grid.
    ''' </summary>
    Public Property ReportPracticeCol() As Short
        Get
            ReportPracticeCol = miPracticeCol
        End Get
        Set(ByVal Value As Short)
            miPracticeCol = Value
        End Set
    End Property

    ''' <summary>
    ''' See miOrientation.
    ''' </summary>
    Public Property ReportOrientation() As Short
        Get
            ReportOrientation = miOrientation
        End Get
        Set(ByVal Value As Short)
            miOrientation = Value
        End Set
    End Property

    ''' <summary>
    ''' Double spacing gives a wider line spacing per row and turns blank-line marker rows into
    ''' printed blank rows.
    ''' </summary>
    Public Property ReportDoubleSpace() As Boolean
        Get
            ReportDoubleSpace = mbReportDoubleSpace
        End Get
        Set(ByVal Value As Boolean)
            mbReportDoubleSpace = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to MMFormatDateTime when the prepared-date text is built.
    ''' </summary>
    Public WriteOnly Property ReportDateTime() As String
        Set(ByVal Value As String)
            msDateTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs from FormClosed. It drops the grids, fonts, header/footer objects and helpers, clears
    ''' mbHideForm and empties the addendum. The font fields are Nothing afterwards, so this
    ''' instance cannot build another report unless they are reassigned.
    ''' </summary>
    Private Sub MMClearModVars()

        ' Only the references held by this form are cleared. The grids themselves belong to the
        ' caller.
        mcSpread = Nothing
        mcSpreadHeader = Nothing
        moColHeadFont = Nothing
        moBodyFont = Nothing
        moSubTitleFont = Nothing
        moMainTitleFont = Nothing
        moRptTitleFont = Nothing
        moIndentFont = Nothing
        moSubTotalFont = Nothing
        moRptTotalFont = Nothing
        moTempFont = Nothing
        'Object Variables
        mcHeader = Nothing
        mcFooter = Nothing
        mcReportFunctions = Nothing
        'Silent printing is complete so reset the hide form flag
        mbHideForm = False
        macAddendum = Nothing

    End Sub

    ''' <summary>
    ''' Sets the grid printed as the report body. Even columns 2, 4, ... are the report columns, and
    ''' the last column holds the row markers MMCheckReportRow reads.
    ''' </summary>
    Public Sub SetReportSource(ByVal cSpread As MITAREXSpread)

        'Set report object variable
        mcSpread = Nothing
        mcSpread = cSpread

    End Sub

    ''' <summary>
    ''' Sets the grid sampled for title fonts. Its rows 1 to 3 must exist, because MMGetItemFont
    ''' reads them.
    ''' </summary>
    Public Sub SetHeaderSource(ByVal cSpread As MITAREXSpread)

        'Set report object variable
        mcSpreadHeader = Nothing
        mcSpreadHeader = cSpread

    End Sub

    ''' <summary>
    ''' Builds the page header as "left|center|right" for vsPrinter.Header. The sub title, prepared
    ''' date and page number each go into one of the three slots by their 0/1/2 alignment, and a
    ''' later item replaces an earlier one in the same slot. Example: sub title centered, date
    ''' right, page number right gives "|SubTitle|Page %d", so the date is lost.
    ''' </summary>
    Private Function MMGetHeader() As String

        Dim sLeft As String
        Dim sCenter As String
        Dim sRight As String
        Dim sPrepared As String
        Dim sPrepDay As String
        Dim sPrepDate As String
        Dim sHeader As String
        Dim oServerName As Object = Nothing

        sLeft = String.Empty
        sCenter = String.Empty
        sRight = String.Empty
        sPrepDay = String.Empty
        sPrepDate = String.Empty
        sPrepared = String.Empty

        sHeader = Nothing

        '-- Get the Sub Title
        If mcMisc.IsReportServer Then
            oServerName = " - Report Server"
        End If

        ' An empty sub title leaves all three slots empty for the date and page number below.
        If mcHeader.SubTitle <> vbNullString Then
            Select Case mcHeader.SubTitleAlign
                Case 0 'Left
                    sLeft = mcHeader.SubTitle
                Case 1 'Center
                    sCenter = mcHeader.SubTitle
                Case 2 'Right
                    sRight = mcHeader.SubTitle
            End Select
        End If

        '-- Get the Date Prepared
        If mcHeader.DatePreparedFormat <> vbNullString Then
            ' The database date is formatted with the header pattern. MMFormatDateTime then
            ' supplies the day and date parts, which are joined with a space and trimmed, so an
            ' empty day part leaves only the date.
            sPrepared = VB6.Format(mcODBC.DBGetDateTime("MM/DD/YY"), mcHeader.DatePreparedFormat)
            mcReportFunctions.MMFormatDateTime(sPrepared, msDateTime, mcHeader.DatePreparedFormat, True, sPrepDay, sPrepDate)

            ' On the report server, " - Report Server" is added to whichever slot holds the date.
            Select Case mcHeader.DatePreparedAlign
                Case 0 'Left
                    If Not mcMisc.IsReportServer Then
                        sLeft = Trim(sPrepDay & " " & sPrepDate)
                    Else
                        sLeft = Trim(sPrepDay & " " & sPrepDate & oServerName)
                    End If
                Case 1 'Center
                    If Not mcMisc.IsReportServer Then
                        sCenter = Trim(sPrepDay & " " & sPrepDate)
                    Else
                        sCenter = Trim(sPrepDay & " " & sPrepDate & oServerName)
                    End If
                Case 2 'Right
                    If Not mcMisc.IsReportServer Then
                        sRight = Trim(sPrepDay & " " & sPrepDate)
                    Else
                        sRight = Trim(sPrepDay & " " & sPrepDate & oServerName)
                    End If
            End Select
        End If

        '-- Get the Page Number
        If mcHeader.PageNumFormat <> vbNullString Then
            Select Case mcHeader.PageNumAlign
                Case 0 'Left
                    sLeft = MMGetPageNumFormat(mcHeader.PageNumFormat)
                Case 1 'Center
                    sCenter = MMGetPageNumFormat(mcHeader.PageNumFormat)
                Case 2 'Right
                    sRight = MMGetPageNumFormat(mcHeader.PageNumFormat)
            End Select
        End If

        ' Always three fields even when all are empty ("||"), so the header keeps its three-column
        ' layout.
        sHeader = sLeft & mmColSep & sCenter & mmColSep & sRight
        MMGetHeader = sHeader

    End Function
    ''' <summary>
    ''' Removes every toolbar button except index 0 and every Label on the panel, which includes the
    ''' separators CreateReportToolbar adds. It runs before each rebuild so repeated DoLoad calls do
    ''' not stack buttons or separators, and again on close.
    ''' </summary>
    Private Sub DestroyToolbar()
        Dim iCtr As Integer
        Dim oControl As ArrayList
        Dim oVariant As Object
        Dim oLabel As System.Windows.Forms.Label
        Dim oButton As MITAREXToolButton

        Me.pnlSmallTool.BackgroundImage = Nothing
        ' Index 0 belongs to the form, so only indices from 1 up are unloaded.
        For iCtr = 1 To Me.cmdSmallTool.Count - 1
            Me.cmdSmallTool.Unload(iCtr)
        Next

        ' The labels are collected first and removed in a second loop, so the panel's Controls
        ' collection is not changed while it is being enumerated.
        oControl = New ArrayList
        For Each oVariant In Me.pnlSmallTool.Controls
            If TypeOf oVariant Is System.Windows.Forms.Label Then
                oControl.Add(oVariant)
            End If
        Next oVariant

        oVariant = Nothing
        ' Removes the labels one by one from the panel.
        For Each oVariant In oControl
            Me.pnlSmallTool.Controls.Remove(CType(oVariant, System.Windows.Forms.Label))
        Next oVariant
        oVariant = Nothing
        oLabel = Nothing
        oButton = Nothing
    End Sub
    ''' <summary>
    ''' Builds the four toolbar buttons in a row on pnlSmallTool, gives each its image and tooltip,
    ''' and adds a thin separator before the Close button.
    ''' </summary>
    Private Sub CreateReportToolbar()


        Dim iCtr As Short

        Dim oGap As System.Windows.Forms.Label

        ' Clears any earlier buttons and separators first, because DoLoad, and so this routine,
        ' can run several times on one form.
        DestroyToolbar()

        ' On low-resolution displays the tiled toolbar background is left off.
        If gbLowRes = False Then
            Me.pnlSmallTool.BackgroundImage = MITAREXImages.GetImage("TRANSACTIONS", "TOOLBAR", "BACKGROUND")
            Me.pnlSmallTool.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.pnlSmallTool.BackgroundImage = Nothing
        End If

        With Me

            '-- Create the Toolbars
            For iCtr = 0 To mmNumToolButtons
                ' Index 0 already exists, so only the higher indices are loaded.
                If iCtr > 0 Then
                    Me.cmdSmallTool.Load(iCtr)
                End If

                With Me.cmdSmallTool.Item(iCtr)

                    .Visible = True
                    .Top = CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(60), Integer)
                    If iCtr > 0 Then
                        ' Each button sits 30 twips to the right of the previous one. The sum is
                        ' worked out in twips and converted back to pixels.
                        .Left = CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(CSng(Me.cmdSmallTool.Item(iCtr - 1).Left)) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(CSng(Me.cmdSmallTool.Item(iCtr - 1).Width)) + 30), Integer)
                    End If

                    Select Case iCtr
                        Case mmToolPageSetup
                            .Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PAGE SETUP")
                            ToolTip1.SetToolTip(Me.cmdSmallTool.Item(iCtr), "Page Setup")
                        Case mmToolQuickPrint
                            .Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "QUICK PRINT")
                            ToolTip1.SetToolTip(Me.cmdSmallTool.Item(iCtr), "Quick Print")
                        Case mmToolPrint
                            .Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT")
                            ToolTip1.SetToolTip(Me.cmdSmallTool.Item(iCtr), "Print")
                        Case mmToolClose
                            .Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "CLOSE ENABLED")
                            ToolTip1.SetToolTip(Me.cmdSmallTool.Item(iCtr), "Close Preview")

                    End Select

                    ' With Print = 0, Quick Print = 1 and Close = 3, only Close passes both tests.
                    ' It moves 6 pixels further right, and a 1-pixel light-gray divider is drawn 3
                    ' pixels left of it.
                    If (iCtr = mmToolPrint Or iCtr = mmToolClose) And iCtr > mmToolQuickPrint Then
                        .Left = CType(.Left + 6, Integer)
                        oGap = New System.Windows.Forms.Label
                        oGap.Width = 1
                        oGap.BorderStyle = System.Windows.Forms.BorderStyle.None
                        oGap.Text = ""
                        oGap.BackColor = Color.LightGray
                        ' The divider leaves 4 pixels top and bottom: its height is the panel
                        ' height minus 8 and its top is 4.
                        oGap.Height = Me.pnlSmallTool.Height - 8
                        oGap.Top = 4
                        Me.pnlSmallTool.Controls.Add(oGap)
                        oGap.Left = (.Left) - 3
                        oGap.BringToFront()
                    End If

                End With

            Next iCtr

        End With

    End Sub

    ''' <summary>
    ''' Builds the footer string as "left|center|right", in the same way as MMGetHeader but with the
    ''' free-form footer text in place of the sub title. Later items take over earlier ones in the
    ''' same slot, so a page number aligned like the free text replaces it.
    ''' </summary>
    Private Function MMGetFooterString() As String

        Dim sLeft As String
        Dim sCenter As String
        Dim sRight As String
        Dim sPrepared As String
        Dim sPrepDay As String
        Dim sPrepDate As String
        Dim sFooter As String
        Dim oServerName As Object = Nothing
        sLeft = String.Empty
        sCenter = String.Empty
        sRight = String.Empty
        sPrepDay = String.Empty
        sPrepDate = String.Empty
        sPrepared = String.Empty

        sFooter = Nothing
        ' On the report server this marker is added to the date text below.
        If mcMisc.IsReportServer Then
            oServerName = " - Report Server"
        End If

        '-- Get the Footer
        If mcFooter.FreeForm <> vbNullString Then
            Select Case mcFooter.FreeFormAlign
                Case 0 'Left
                    sLeft = mcFooter.FreeForm
                Case 1 'Center
                    sCenter = mcFooter.FreeForm
                Case 2 'Right
                    sRight = mcFooter.FreeForm
            End Select
        End If

        '-- Get the Date Prepared
        If mcFooter.DatePreparedFormat <> vbNullString Then
            ' Same date steps as the header, but with the footer's own format and alignment.
            sPrepared = VB6.Format(mcODBC.DBGetDateTime("MM/DD/YY"), mcFooter.DatePreparedFormat)
            mcReportFunctions.MMFormatDateTime(sPrepared, msDateTime, mcFooter.DatePreparedFormat, True, sPrepDay, sPrepDate)

            Select Case mcFooter.DatePreparedAlign
                Case 0 'Left
                    If Not mcMisc.IsReportServer Then
                        sLeft = Trim(sPrepDay & " " & sPrepDate)
                    Else
                        sLeft = Trim(sPrepDay & " " & sPrepDate & oServerName)
                    End If
                Case 1 'Center
                    If Not mcMisc.IsReportServer Then
                        sCenter = Trim(sPrepDay & " " & sPrepDate)
                    Else
                        sCenter = Trim(sPrepDay & " " & sPrepDate & oServerName)
                    End If
                Case 2 'Right
                    If Not mcMisc.IsReportServer Then
                        sRight = Trim(sPrepDay & " " & sPrepDate)
                    Else
                        sRight = Trim(sPrepDay & " " & sPrepDate & oServerName)
                    End If
            End Select
        End If

        '-- Get the Page Number
        If mcFooter.PageNumFormat <> vbNullString Then
            Select Case mcFooter.PageNumAlign
                Case 0 'Left
                    sLeft = MMGetPageNumFormat(mcFooter.PageNumFormat)
                Case 1 'Center
                    sCenter = MMGetPageNumFormat(mcFooter.PageNumFormat)
                Case 2 'Right
                    sRight = MMGetPageNumFormat(mcFooter.PageNumFormat)
            End Select
        End If

        ' The three slots are always joined, even when all are empty.
        sFooter = sLeft & mmColSep & sCenter & mmColSep & sRight
        MMGetFooterString = sFooter

    End Function

    Private Function MMGetHeaderAlign(ByVal iTitleLine As Short) As Short

        Dim iAlign As Short

        ' Default used when the title is empty or its alignment is outside 0 to 2.
        iAlign = 2

        Select Case iTitleLine

            Case 1  '-- Main Title
                If mcHeader.MainTitle <> vbNullString Then
                    Select Case mcHeader.MainTitleAlign
                        Case 0  '-- Left
                            iAlign = 1
                        Case 1  '-- Center
                            iAlign = 2
                        Case 2  '-- Right
                            iAlign = 4
                    End Select
                End If

            Case 2  '-- Report Title
                If mcHeader.ReportTitle <> vbNullString Then
                    Select Case mcHeader.ReportTitleAlign
                        Case 0  '-- Left
                            iAlign = 1
                        Case 1  '-- Center
                            iAlign = 2
                        Case 2  '-- Right
                            iAlign = 4
                    End Select
                End If

            Case 6  '-- practice name
                ' PracticeName is a Boolean switch here. The text itself comes from
                ' MMGetHeaderString.
                If mcHeader.PracticeName Then
                    Select Case mcHeader.PracticeNameAlign
                        Case 0  '-- Left
                            iAlign = 1
                        Case 1  '-- Center
                            iAlign = 2
                        Case 2  '-- Right
                            iAlign = 4
                    End Select
                End If


        End Select

        MMGetHeaderAlign = iAlign

    End Function
    Private Function MMGetHeaderString(ByVal iTitleLine As Short) As String


        Select Case iTitleLine

            Case 1  '-- Main Title
                If mcHeader.MainTitle = vbNullString Then
                    MMGetHeaderString = String.Empty
                Else
                    MMGetHeaderString = mcHeader.MainTitle
                    ' The font change is a side effect: the overlay loop in MMCreateReport sets
                    ' the fonts again before drawing anyway.
                    Call MMSetRowFont(mmMainTitle)
                End If

            Case 2  '-- Report Title
                If mcHeader.ReportTitle = vbNullString Then
                    MMGetHeaderString = String.Empty
                Else
                    MMGetHeaderString = mcHeader.ReportTitle
                    Call MMSetRowFont(mmReportTitle)
                End If

            Case 6  '-- practice name
                If mcHeader.PracticeName = False Then
                    MMGetHeaderString = String.Empty
                Else
                    Dim sPracName As String
                    ' Single-practice reports take the signed-in practice. Multi-practice reports
                    ' use the first practice found in the grid by MMCheckReportRow, which
                    ' MMCreateReport replaces with mcMisc.PracticeName in two EMR modes.
                    If mbMultiPrac = False Then
                        sPracName = mcMisc.PracticeName
                    Else
                        sPracName = msPracticeName
                    End If

                    MMGetHeaderString = sPracName
                End If

            Case Else
                MMGetHeaderString = String.Empty

        End Select

    End Function
    ''' <summary>
    ''' Turns the page-number style picked in the header or footer settings into vsPrinter's page
    ''' tokens. By the sample strings, %d stands for the page number and %t for the page total.
    ''' Unknown styles fall back to "Page %d".
    ''' </summary>
    Private Function MMGetPageNumFormat(ByVal sFormat As String) As String

        Select Case sFormat
            Case "Page 1 of 5"
                MMGetPageNumFormat = "Page %d of %t"
            Case "Page 1"
                MMGetPageNumFormat = "Page %d"
            Case "pg 1"
                MMGetPageNumFormat = "pg %d"
            Case "p1"
                MMGetPageNumFormat = "p%d"
            Case "<1>"
                MMGetPageNumFormat = "<%d>"
            Case Else
                MMGetPageNumFormat = "Page %d"
        End Select

    End Function

    ''' <summary>
    ''' Copies the font of grid cell (lRow, iCol) into the indent, subtotal or report-total font,
    ''' chosen by the row marker in sArea. Each kind is sampled at most once per DoLoad, so the
    ''' first row of that kind sets the font for every later row of it.
    ''' </summary>
    Private Sub MMGetSpecialFont(ByVal lRow As Integer, ByVal iCol As Short, ByVal sArea As String)

        'Used to get the font for a particular row
        'If the font has the same name, style, and size
        'as the body font then it isn't used

        Select Case sArea

            '-- Indent Font
            Case mcReportFunctions.mmIndentRow
                ' The flag keeps the first sample. DoLoad clears it for the next build.
                If Not mbIndentFont Then
                    With mcSpread
                        .Row = lRow
                        .Col = iCol
                        moIndentFont = VB6.FontChangeName(moIndentFont, .Font.Name)
                        moIndentFont = VB6.FontChangeSize(moIndentFont, .Font.SizeInPoints)
                        moIndentFont = VB6.FontChangeBold(moIndentFont, .Font.Bold)
                        moIndentFont = VB6.FontChangeUnderline(moIndentFont, .Font.Underline)
                        moIndentFont = VB6.FontChangeStrikeout(moIndentFont, .Font.Strikeout)
                        moIndentFont = VB6.FontChangeItalic(moIndentFont, .Font.Italic)
                    End With
                    mbIndentFont = True
                End If

                '-- SubTotal Font
            Case mcReportFunctions.mmSubTotalRow
                If Not mbSubTotalFont Then
                    With mcSpread
                        .Row = lRow
                        .Col = iCol
                        moSubTotalFont = VB6.FontChangeName(moSubTotalFont, .Font.Name)
                        moSubTotalFont = VB6.FontChangeSize(moSubTotalFont, .Font.SizeInPoints)
                        moSubTotalFont = VB6.FontChangeBold(moSubTotalFont, .Font.Bold)
                        moSubTotalFont = VB6.FontChangeUnderline(moSubTotalFont, .Font.Underline)
                        moSubTotalFont = VB6.FontChangeStrikeout(moSubTotalFont, .Font.Strikeout)
                        moSubTotalFont = VB6.FontChangeItalic(moSubTotalFont, .Font.Italic)
                    End With
                    mbSubTotalFont = True
                End If

                '-- Report Total Font
            Case mcReportFunctions.mmRptTotalRow
                If Not mbRptTotalFont Then
                    With mcSpread
                        .Row = lRow
                        .Col = iCol
                        moRptTotalFont = VB6.FontChangeName(moRptTotalFont, .Font.Name)
                        moRptTotalFont = VB6.FontChangeSize(moRptTotalFont, .Font.SizeInPoints)
                        moRptTotalFont = VB6.FontChangeBold(moRptTotalFont, .Font.Bold)
                        moRptTotalFont = VB6.FontChangeUnderline(moRptTotalFont, .Font.Underline)
                        moRptTotalFont = VB6.FontChangeStrikeout(moRptTotalFont, .Font.Strikeout)
                        moRptTotalFont = VB6.FontChangeItalic(moRptTotalFont, .Font.Italic)
                    End With
                    mbRptTotalFont = True
                End If

        End Select

    End Sub
    Private Sub MMGetItemFont(ByVal iArea As Short)

        'Called by MMInitVSPrinter this procedure is used to get the font used in the
        'spreadsheet.  The System.Drawing.Font used to display the spreadsheet does not
        'match the System.Drawing.Font used within the VS Printer control accurately also,
        'we do not want to change the spreadsheet font because this will
        'change what the user sees
        'This function finds a sample of a given font in the spreadsheet
        'and maps the name, size, and style to the become the the same
        'as the font being used by the report

        Dim iCtr As Short

        Select Case iArea

            Case 1  '-- Column Heading
                With mcSpread
                    ' RowsFrozen is taken as the last heading row, and column 2 is the first
                    ' printed column, because odd columns are skipped. Underline and strikeout are
                    ' forced off for headings whatever the cell shows.
                    .Row = .RowsFrozen
                    .Col = 2
                    moColHeadFont = VB6.FontChangeName(moColHeadFont, .Font.Name)
                    moColHeadFont = VB6.FontChangeSize(moColHeadFont, .Font.SizeInPoints)
                    moColHeadFont = VB6.FontChangeBold(moColHeadFont, .Font.Bold)
                    moColHeadFont = VB6.FontChangeUnderline(moColHeadFont, False)
                    moColHeadFont = VB6.FontChangeStrikeout(moColHeadFont, False)
                    moColHeadFont = VB6.FontChangeItalic(moColHeadFont, .Font.Italic)
                End With

            Case 2  '-- Body
                With mcSpread
                    Dim sText As Object
                    ' The seed "1" only lets the loop start. The scan begins at the first row
                    ' below the frozen rows.
                    sText = "1"
                    iCtr = 0
                    iCtr = iCtr + 1
                    Do While sText <> vbNullString
                        .GetText(.MaxCols, .RowsFrozen + iCtr, sText)
                        ' Rows marked as subtotal, indent or report total are skipped. The first
                        ' other row whose column 1 is empty ends the scan. Example with one frozen
                        ' row: row 2 indent, row 3 subtotal, row 4 plain with an empty column 1,
                        ' so the body font comes from row 4, column 2.
                        If sText <> mcReportFunctions.mmSubTotalRow And sText <> mcReportFunctions.mmIndentRow And sText <> mcReportFunctions.mmRptTotalRow Then
                            .GetText(1, .RowsFrozen + iCtr, sText)
                            If sText = vbNullString Then
                                Exit Do
                            End If
                        End If
                        iCtr = iCtr + 1
                    Loop
                    ' The row found above is sampled in column 2, the first printed column.
                    .Row = .RowsFrozen + iCtr
                    .Col = 2
                    moBodyFont = VB6.FontChangeName(moBodyFont, .Font.Name)
                    moBodyFont = VB6.FontChangeSize(moBodyFont, .Font.SizeInPoints)
                    moBodyFont = VB6.FontChangeBold(moBodyFont, .Font.Bold)
                    moBodyFont = VB6.FontChangeUnderline(moBodyFont, .Font.Underline)
                    moBodyFont = VB6.FontChangeStrikeout(moBodyFont, .Font.Strikeout)
                    moBodyFont = VB6.FontChangeItalic(moBodyFont, .Font.Italic)
                End With

            Case 3  '-- Sub Title
                With mcSpreadHeader
                    ' The header grid's rows 3, 1 and 2 hold the sub title, main title and report
                    ' title styles in its column 2.
                    .Row = 3 'mmSubTitleLine
                    .Col = 2
                    moSubTitleFont = VB6.FontChangeName(moSubTitleFont, .Font.Name)
                    moSubTitleFont = VB6.FontChangeSize(moSubTitleFont, .Font.SizeInPoints)
                    moSubTitleFont = VB6.FontChangeBold(moSubTitleFont, .Font.Bold)
                    moSubTitleFont = VB6.FontChangeUnderline(moSubTitleFont, .Font.Underline)
                    moSubTitleFont = VB6.FontChangeStrikeout(moSubTitleFont, .Font.Strikeout)
                    moSubTitleFont = VB6.FontChangeItalic(moSubTitleFont, .Font.Italic)
                End With

            Case 4  '-- Main Title
                With mcSpreadHeader
                    .Row = 1 'mmMainTitleLine
                    .Col = 2
                    moMainTitleFont = VB6.FontChangeName(moMainTitleFont, .Font.Name)
                    moMainTitleFont = VB6.FontChangeSize(moMainTitleFont, .Font.SizeInPoints)
                    moMainTitleFont = VB6.FontChangeBold(moMainTitleFont, .Font.Bold)
                    moMainTitleFont = VB6.FontChangeUnderline(moMainTitleFont, .Font.Underline)
                    moMainTitleFont = VB6.FontChangeStrikeout(moMainTitleFont, .Font.Strikeout)
                    moMainTitleFont = VB6.FontChangeItalic(moMainTitleFont, .Font.Italic)
                End With

            Case 5  '-- Report Title
                With mcSpreadHeader
                    .Row = 2 'mmReportTitleLine
                    .Col = 2
                    moRptTitleFont = VB6.FontChangeName(moRptTitleFont, .Font.Name)
                    moRptTitleFont = VB6.FontChangeSize(moRptTitleFont, .Font.SizeInPoints)
                    moRptTitleFont = VB6.FontChangeBold(moRptTitleFont, .Font.Bold)
                    moRptTitleFont = VB6.FontChangeUnderline(moRptTitleFont, .Font.Underline)
                    moRptTitleFont = VB6.FontChangeStrikeout(moRptTitleFont, .Font.Strikeout)
                    moRptTitleFont = VB6.FontChangeItalic(moRptTitleFont, .Font.Italic)
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Applies one of the sampled fonts to vsPrinter. Codes are 6 body, 1 column heading, 3 sub
    ''' title, 4 main title, 5 report title, and 7 for special rows, where sArea's marker picks
    ''' indent, subtotal or report total. miCurrFont remembers what was last applied so repeated
    ''' calls for the same kind do nothing. Go and DoLoad reset it to 0, so the first call of a
    ''' build always applies its font.
    ''' </summary>
    Private Sub MMSetRowFont(ByVal iArea As Short, Optional ByVal sArea As String = "")

        Select Case iArea

            Case 6  '-- Body
                ' The cache only compares codes. Anything else that changes vsPrinter.Font
                ' directly (for example the size change in MMBuildReportTable) is not reflected in
                ' miCurrFont.
                If miCurrFont = 6 Then Exit Sub
                With vsPrinter
                    .Font = VB6.FontChangeName(.Font, moBodyFont.Name)
                    ' When mbFontSizeChanged is set the current size is kept, and only the name
                    ' and style follow the sampled font.
                    If Not (mbFontSizeChanged) Then
                        .Font = VB6.FontChangeSize(.Font, moBodyFont.SizeInPoints)
                    End If
                    .Font = VB6.FontChangeBold(.Font, moBodyFont.Bold)
                    .Font = VB6.FontChangeItalic(.Font, moBodyFont.Italic)
                    .Font = VB6.FontChangeUnderline(.Font, moBodyFont.Underline)
                    .Font = VB6.FontChangeStrikeout(.Font, moBodyFont.Strikeout)
                End With
                miCurrFont = 6

            Case 1  '-- Column Heading
                If miCurrFont = 1 Then Exit Sub
                With vsPrinter
                    .Font = VB6.FontChangeName(.Font, moColHeadFont.Name)
                    If Not (mbFontSizeChanged) Then
                        .Font = VB6.FontChangeSize(.Font, moColHeadFont.SizeInPoints)
                    End If
                    .Font = VB6.FontChangeBold(.Font, moColHeadFont.Bold)
                    .Font = VB6.FontChangeItalic(.Font, moColHeadFont.Italic)
                    .Font = VB6.FontChangeUnderline(.Font, moColHeadFont.Underline)
                    .Font = VB6.FontChangeStrikeout(.Font, moColHeadFont.Strikeout)
                End With
                miCurrFont = 1

            Case 3  '-- Sub Title
                If miCurrFont = 3 Then Exit Sub
                ' Title fonts always set their size, ignoring mbFontSizeChanged.
                With vsPrinter
                    .Font = VB6.FontChangeName(.Font, moSubTitleFont.Name)
                    .Font = VB6.FontChangeSize(.Font, moSubTitleFont.SizeInPoints)
                    .Font = VB6.FontChangeBold(.Font, moSubTitleFont.Bold)
                    .Font = VB6.FontChangeItalic(.Font, moSubTitleFont.Italic)
                    .Font = VB6.FontChangeUnderline(.Font, moSubTitleFont.Underline)
                    .Font = VB6.FontChangeStrikeout(.Font, moSubTitleFont.Strikeout)
                End With
                miCurrFont = 3

            Case 4  '-- Main Title
                If miCurrFont = 4 Then Exit Sub
                With vsPrinter
                    .Font = VB6.FontChangeName(.Font, moMainTitleFont.Name)
                    .Font = VB6.FontChangeSize(.Font, moMainTitleFont.SizeInPoints)
                    .Font = VB6.FontChangeBold(.Font, moMainTitleFont.Bold)
                    .Font = VB6.FontChangeItalic(.Font, moMainTitleFont.Italic)
                    .Font = VB6.FontChangeUnderline(.Font, moMainTitleFont.Underline)
                    .Font = VB6.FontChangeStrikeout(.Font, moMainTitleFont.Strikeout)
                End With
                miCurrFont = 4

            Case 5  '-- Report Title
                If miCurrFont = 5 Then Exit Sub
                With vsPrinter
                    .Font = VB6.FontChangeName(.Font, moRptTitleFont.Name)
                    .Font = VB6.FontChangeSize(.Font, moRptTitleFont.SizeInPoints)
                    .Font = VB6.FontChangeBold(.Font, moRptTitleFont.Bold)
                    .Font = VB6.FontChangeItalic(.Font, moRptTitleFont.Italic)
                    .Font = VB6.FontChangeUnderline(.Font, moRptTitleFont.Underline)
                    .Font = VB6.FontChangeStrikeout(.Font, moRptTitleFont.Strikeout)
                End With
                miCurrFont = 5

                '-- Special Rows
            Case 7
                ' Special rows record 8, 9 or 10 in miCurrFont, so switching between indent,
                ' subtotal and report-total rows reapplies the font even though all pass iArea 7.
                Select Case sArea

                    '-- Indent Font
                    Case mcReportFunctions.mmIndentRow
                        If miCurrFont = 8 Then Exit Sub
                        With vsPrinter
                            .Font = VB6.FontChangeName(.Font, moIndentFont.Name)
                            If Not (mbFontSizeChanged) Then
                                .Font = VB6.FontChangeSize(.Font, moIndentFont.SizeInPoints)
                            End If
                            .Font = VB6.FontChangeBold(.Font, moIndentFont.Bold)
                            .Font = VB6.FontChangeItalic(.Font, moIndentFont.Italic)
                            .Font = VB6.FontChangeUnderline(.Font, moIndentFont.Underline)
                            .Font = VB6.FontChangeStrikeout(.Font, moIndentFont.Strikeout)
                        End With
                        miCurrFont = 8

                        '-- SubTotal Font
                    Case mcReportFunctions.mmSubTotalRow
                        If miCurrFont = 9 Then Exit Sub
                        With vsPrinter
                            .Font = VB6.FontChangeName(.Font, moSubTotalFont.Name)
                            If Not (mbFontSizeChanged) Then
                                .Font = VB6.FontChangeSize(.Font, moSubTotalFont.SizeInPoints)
                            End If
                            .Font = VB6.FontChangeBold(.Font, moSubTotalFont.Bold)
                            .Font = VB6.FontChangeItalic(.Font, moSubTotalFont.Italic)
                            .Font = VB6.FontChangeUnderline(.Font, moSubTotalFont.Underline)
                            .Font = VB6.FontChangeStrikeout(.Font, moSubTotalFont.Strikeout)
                        End With
                        miCurrFont = 9

                        '-- Report Total Font
                    Case mcReportFunctions.mmRptTotalRow
                        If miCurrFont = 10 Then Exit Sub
                        With vsPrinter
                            .Font = VB6.FontChangeName(.Font, moRptTotalFont.Name)
                            If Not (mbFontSizeChanged) Then
                                .Font = VB6.FontChangeSize(.Font, moRptTotalFont.SizeInPoints)
                            End If
                            .Font = VB6.FontChangeBold(.Font, moRptTotalFont.Bold)
                            .Font = VB6.FontChangeItalic(.Font, moRptTotalFont.Italic)
                            .Font = VB6.FontChangeUnderline(.Font, moRptTotalFont.Underline)
                            .Font = VB6.FontChangeStrikeout(.Font, moRptTotalFont.Strikeout)
                        End With
                        miCurrFont = 10

                End Select

        End Select

    End Sub
    ''' <summary>
    ''' Returns the vsPrinter table format character for a grid cell's horizontal alignment code: 0
    ''' gives "&lt;", 1 gives "&gt;", 2 gives "^", anything else "&lt;". MMBuildReportTable places
    ''' it before each column width.
    ''' </summary>
    Private Function MMGetColAlignment(ByVal iAlign As Short) As String


        MMGetColAlignment = "<"
        Select Case iAlign
            Case 0
                MMGetColAlignment = "<"

            Case 1
                MMGetColAlignment = ">"

            Case 2
                MMGetColAlignment = "^"

        End Select

    End Function

    ''' <summary>
    ''' Runs for a page-break marker row. The heading overlay pass in MMCreateReport later draws
    ''' column headings on the new page, but only when mbAlwaysPrintHdr is set.
    ''' </summary>
    Private Sub MMPageBreak()

        'Causes a page eject

        With vsPrinter
            .NewPage()
        End With

    End Sub

    ''' <summary>
    ''' Called by MMCheckReportRow for a subtotal or report total row (sRowType is the row's marker):
    ''' prints the row's cells, laid out as a detail line's, in that total's font.
    ''' </summary>
    Private Sub MMPrintTotalLine(ByVal lSpreadRow As Integer, ByVal sRowType As String)

        ' mmSpecialBody routes MMSetRowFont to the font named by the marker string, so the same
        ' call handles both subtotal and report-total rows.
        Call MMSetRowFont(mmSpecialBody, sRowType)
        Call MMPrintSpecialLine(lSpreadRow)

    End Sub

    ''' <summary>
    ''' Called by MMCheckReportRow for an indent (group heading) row: prints the row's cells, laid out
    ''' as a detail line's, in the indent font.
    ''' </summary>
    Private Sub MMPrintIndentedLine(ByVal lSpreadRow As Integer)

        ' Uses the indent marker to select the indent font, then lays the row out exactly like a
        ' total row.
        Call MMSetRowFont(mmSpecialBody, mcReportFunctions.mmIndentRow)
        Call MMPrintSpecialLine(lSpreadRow)

    End Sub

    ''' <summary>
    ''' Prints one total or indent row in the font already set: each visible report column's text, cut
    ''' to fit its width, and an empty cell for each zero-width column.
    ''' </summary>
    Private Sub MMPrintSpecialLine(ByVal lSpreadRow As Integer)

        Dim iCurrCol As Short
        Dim sOutput As String
        Dim vText As Object

        vText = Nothing
        ' The leading separator leaves the format's first cell empty. Example: with mlSpreadCols =
        ' 5 and texts A and B in columns 2 and 4, the row becomes "|A|B" plus mmRowSep, three
        ' cells matching "17|<-w|<-w".
        sOutput = mmColSep
        For iCurrCol = 2 To mlSpreadCols
            ' Only even grid columns are report columns. The odd columns between them are skipped
            ' here, as in MMBuildReportTable and the blank row.
            If iCurrCol Mod 2 <> 1 Then
                If maiColWidths(iCurrCol) > 0 Then
                    mcSpread.GetText(iCurrCol, lSpreadRow, vText)
                    ' Total and indent rows are always cut to fit with an ellipsis, even when text
                    ' wrapping is on for detail rows.
                    Call MMCheckForOverflow(vText, maiColWidths(iCurrCol))
                    sOutput = sOutput & vText & mmColSep
                Else
                    sOutput = sOutput & vbNullString & mmColSep
                End If
            End If
        Next iCurrCol

        ' Drops the trailing column separator before the row terminator is added, so the cell
        ' count matches the format string.
        sOutput = Microsoft.VisualBasic.Left(sOutput, Len(sOutput) - 1) & mmRowSep

        With vsPrinter
            ' Double-spaced reports use the wider spacing value (13) instead of the normal 7.
            If mbReportDoubleSpace Then
                .LineSpacing = 13
            Else
                .LineSpacing = 7
            End If
            .AddTable(msRptFormat, vbNullString, sOutput, Color.Black, Color.Black, True)
        End With

    End Sub

    Private Sub MMPrintDetailLine(ByVal lSpreadRow As Integer)

        'Called by MMCheckReportRow this procedure prints the
        'detail line into the report.

        Dim iCurrCol As Short
        Dim lHeight As Integer
        Dim lHeightMax As Integer
        Dim sOutput As String
        Dim vText As Object

        vText = Nothing
        sOutput = String.Empty

        ' Becomes True as soon as any column of this row needs more than one line. Only then does
        ' the row spacing follow the wrap count.
        Dim bLinesWrapped As Boolean = False
        Call MMSetRowFont(mmDefaultBody)
        sOutput = mmColSep
        For iCurrCol = 2 To mlSpreadCols
            If iCurrCol Mod 2 <> 1 Then
                If maiColWidths(iCurrCol) > 0 Then
                    mcSpread.GetText(iCurrCol, lSpreadRow, vText)
                    ' Spaces are normalised first (see MMGetFormatText), so runs of spaces do not
                    ' inflate the measured width.
                    vText = MMGetFormatText(vText)
                    If mbTextWrapping = False Then
                        Call MMCheckForOverflow(vText, maiColWidths(iCurrCol))
                    Else
                        ' lHeightMax keeps the largest line count across all columns of the row.
                        ' Example: columns that need 1, 3 and 2 lines give 3.
                        lHeight = MMGetLinesWrapped(vText, maiColWidths(iCurrCol))
                        lHeightMax = IIf(lHeightMax > lHeight, lHeightMax, lHeight)
                        If bLinesWrapped = False Then
                            bLinesWrapped = lHeightMax > 1
                        End If
                    End If
                    sOutput = sOutput & vText & mmColSep
                Else
                    sOutput = sOutput & vbNullString & mmColSep
                End If
            End If
        Next iCurrCol

        sOutput = Microsoft.VisualBasic.Left(sOutput, Len(sOutput) - 1) & mmRowSep

        With vsPrinter
            ' Double spacing gives 13 only when nothing wraps. Once a cell wraps, the wrap count
            ' decides the spacing even for double-spaced reports.
            If mbReportDoubleSpace Or bLinesWrapped Then
                If mbReportDoubleSpace And Not bLinesWrapped Then
                    .LineSpacing = 13
                Else
                    ' Spacing grows with the tallest cell: 3 lines gives 3 * 100 / 15 = 20, and 2
                    ' lines gives about 13.3.
                    .LineSpacing = lHeightMax * 100 / 15
                End If
            Else
                .LineSpacing = 7
            End If

            .AddTable(msRptFormat, vbNullString, sOutput, Color.Black, Color.Black, True)
        End With

    End Sub
    ''' <summary>
    ''' Rebuilds the text with single spaces between words. Leading spaces are dropped and trailing
    ''' ones shrink to one. Example: "  x   y " becomes "x y ". Texts of length 0 or 1 are returned
    ''' unchanged.
    ''' </summary>
    Private Function MMGetFormatText(ByVal sText As String) As String
        Dim i As Integer
        Dim lines() As String
        Dim delimStr As String = " "
        Dim delimiter As Char() = delimStr.ToCharArray()
        Dim wrappedText As String = String.Empty
        ' Splitting on spaces gives empty pieces for each extra space. The loop below adds a space
        ' only when the text built so far does not already end in one, which merges runs of
        ' spaces.
        If sText.Length > 1 Then

            lines = sText.Split(delimiter)
            For i = 0 To lines.GetUpperBound(0)
                ' Nothing is added before the first non-empty piece, so leading spaces disappear.
                If Not wrappedText = String.Empty Then
                    If Not (wrappedText.Substring(wrappedText.Length - 1) = delimStr) Then
                        wrappedText = wrappedText + delimStr
                    End If
                End If
                wrappedText = wrappedText + lines(i)
            Next
            Return wrappedText
        Else
            Return sText
        End If

    End Function
    ''' <summary>
    ''' Estimates how many printed lines sText needs in a column lColWidth wide, using vsPrinter's
    ''' text measurement. Text that fits counts as 1 line. Otherwise words are added one at a time
    ''' and each time the running text is too wide, (width \ column) + 1 lines are added and the
    ''' running text starts over.
    ''' </summary>
    Private Function MMGetLinesWrapped(ByVal sText As String, ByVal lColWidth As Integer) As Integer
        Dim i As Integer
        Dim lines() As String
        Dim intNumWrappedLines As Integer = 1
		Dim delimStr As String = " "
		Dim delimiter As Char() = delimStr.ToCharArray()
		Dim wrappedText As String = String.Empty
		With vsPrinter
			.Measure = sText
			' Assigning Measure makes TextWid report the width of that string in the current
			' printer font, so the result depends on the font MMSetRowFont last applied.
			If .TextWid > lColWidth Then
                lines = sText.Split(delimiter)
                For i = 0 To lines.GetUpperBound(0)
                    If Not wrappedText = String.Empty Then
                        If Not (wrappedText.Substring(wrappedText.Length - 1) = delimStr) Then
                            wrappedText = wrappedText + delimStr
                        End If
                    End If
                    wrappedText = wrappedText + lines(i)
                    .Measure = wrappedText
                    If .TextWid > lColWidth Then
                        ' Example: column 100 and running text 130 wide adds 130 \ 100 + 1 = 2 to
                        ' the count, which started at 1, giving 3.
                        intNumWrappedLines = intNumWrappedLines + ((.TextWid \ lColWidth) + 1)
                        wrappedText = String.Empty
                    End If
                Next
                ' Measures whatever is left after the last reset, so trailing words still count
                ' when they overflow.
                .Measure = wrappedText
                If .TextWid > lColWidth Then
                    intNumWrappedLines = intNumWrappedLines + ((.TextWid \ lColWidth) + 1)
                End If
            End If
        End With
        Return intNumWrappedLines
    End Function
    Private Sub MMCheckForOverflow(ByRef vText As Object, ByVal lColWidth As Integer)

        'Called by MMPrintDetailLine and MMBuildReportTable this procedure truncates the
        'text in vText so that it will fit inside the column width.
        With vsPrinter
            '-- See if the text will overflow into the the next field.
            .Measure = vText
            If .TextWid > lColWidth Then
                ' Example: "ABCDEFGH" too wide becomes "ABCDE", then "ABCDE...", "ABCD...", and so
                ' on until it fits. MMPrintSpecialLine uses this routine too. Because vText is
                ' passed ByRef, the caller's value is replaced.
                If lColWidth > 0 And Len(vText) > 3 Then
                    vText = Microsoft.VisualBasic.Left(vText, Len(vText) - 3)
                    ' Each pass removes one more character before the ellipsis is measured again.
                    Do
                        .Measure = vText & "..."
                        If .TextWid <= lColWidth Then
                            vText = vText & "..."

                            Exit Do
                        Else
                            '-- Overflow is still occurring.
                            If Len(vText) <= 1 Then
                                ' Even a single character plus "..." does not fit, so a lone "."
                                ' marks the cut cell.
                                vText = "."
                                Exit Do
                            Else
                                vText = Microsoft.VisualBasic.Left(vText, Len(vText) - 1)
                            End If
                        End If
                    Loop
                Else
                    '-- No room for ellipses
                    vText = "."
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Starts a new vsPrinter document. It sets the table separators and the control's place below
    ''' the toolbar, applies the saved orientation unless it was overridden, and samples every item
    ''' font from the grids before any text is added.
    ''' </summary>
    Private Sub MMInitVSPrinter()

        Try
            With vsPrinter

                ' Every table string built later uses these two characters as cell and row
                ' separators, so mmRowSep must already be set (Go does this).
                .TableSep = mmColSep & mmRowSep

                '-- Make the vsPrinter visible properly.
                .SetBounds(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(120), CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(CType(Me.pnlSmallTool.Height, Single)) + 75), Integer), Me.ClientRectangle.Width, Me.ClientRectangle.Height)


                '-- Set the printer orientation
                If Not mbOverrideSavedSettings Then
                    ' Sets both the control and the active print document, so preview and printed
                    ' output share one orientation.
                    If ReportOrientation = 1 Then
                        .Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orLandscape
                        ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = True
                    Else
                        .Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orPortrait
                        ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = False
                    End If
                End If

                ' Must come before MMBuildReportTable and any AddTable call, because they all
                ' write into this document.
                .StartDoc()

                .TableBorder = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TableBorderSettings.tbNone

                '-- Get the Body Font
                Call MMGetItemFont(2)

                '-- Get the Sub Title Font
                Call MMGetItemFont(3)

                '-- Get the Main Title Font
                Call MMGetItemFont(4)

                '-- Get the Report Title Font
                Call MMGetItemFont(5)

                '-- Get the Column Heading Font
                Call MMGetItemFont(1)

                ' The override only lasts for one build, so the next plain DoLoad uses the saved
                ' orientation again.
                .TextWrap = mbTextWrapping
                ' Clears the override set by LoadPrinterControl or a toolbar dialog, so it applies
                ' to this build only.
                mbOverrideSavedSettings = False

            End With
        Catch ex As Exception
            mcMisc.MMErrorMsgAndReRaise(ex)
        End Try

    End Sub
    Private Function MMBuildReportTable() As Boolean

        'Called by MMCreateReport this procedure builds the vsPrinter table string
        'that is needed to print the spreadsheet.

        Dim iCtr As Integer
        Dim rMarginLeft As Single
        Dim rMarginRight As Single
        Dim rOnePercent As Single
        Dim lRow As Short
        Dim vText As Object
        Dim lColWidth As Short
        Dim lColWidthDefault As Short

        MMBuildReportTable = True
        With mcSpread

            '-- Get the Spread Grid information
            mlSpreadCols = .MaxCols - 1
            mlSpreadRows = .MaxRows
            ' The grid's first column becomes the format's leading, always-empty cell. Its width
            ' is copied unless it is exactly 480, in which case the fixed value 17 is used.
            lColWidthDefault = CShort(.ColWidth(1) * 1)

            If lColWidthDefault = 480 Then
                msRptFormat = "17|"
                msRptLineFormat = "17|"
            Else
                msRptFormat = .ColWidth(1) & mmColSep
                msRptLineFormat = .ColWidth(1) & mmColSep
            End If

            msRptColumns = mmColSep

            '-- Get the report start
            vText = "0"
            ' Scans down from the first row below the frozen rows, past indent, page-break,
            ' subtotal, total and end markers. Any other value, including an empty marker, ends
            ' the scan.
            lRow = 1

            Do While vText <> vbNullString

                .GetText(mlSpreadCols + 1, .RowsFrozen + lRow, vText)

                ' The scan stops at the first row whose marker is not one of the listed special
                ' types.
                If vText <> mcReportFunctions.mmIndentRow And vText <> mcReportFunctions.mmPageBreakRow And vText <> mcReportFunctions.mmSubTotalRow And vText <> mcReportFunctions.mmRptTotalRow And vText <> mcReportFunctions.mmEndOfReport Then
                    Exit Do
                End If

                lRow = lRow + 1

            Loop


            ' Each column's TypeHAlign below is read from this current row. With one frozen row it
            ' is the first body row after the leading marker rows.
            .Row = lRow + 1

            '-- Set up the columns
            maiColWidths = Nothing
            ' Indexed by grid column, so only even indices up to mlSpreadCols get values.
            ReDim maiColWidths(mlSpreadCols)

            For iCtr = 2 To mlSpreadCols
                If iCtr Mod 2 <> 1 Then

                    .Col = iCtr
                    ' Default width. It is replaced by MMSetColWidth's width + 5 only for visible
                    ' columns with a nonzero width.
                    lColWidth = CShort(.ColWidth(iCtr) * 1)
                    .GetText(iCtr, 1, vText)

                    '-- Set the column width
                    If mcSpread.ColWidth(iCtr) > 0 Then
                        If .ColHidden = False Then
                            ' Visible columns get 5 added here, and 5 is taken off again when
                            ' maiColWidths is filled below.
                            lColWidth = MMSetColWidth(CShort(.ColWidth(iCtr)), iCtr, vText)
                        End If
                    End If

                    ' Headings are cut to the column width unless wrapping is on.
                    If vText <> vbNullString And mcSpread.ColWidth(iCtr) > 0 Then
                        If mbTextWrapping = False Then
                            MMCheckForOverflow(vText, lColWidth)
                        End If
                    End If

                    '-- Set the format string
                    msRptFormat = msRptFormat & MMGetColAlignment(.TypeHAlign) & "-" & CStr(lColWidth) & mmColSep
                    ' Example: a visible column of width 100 adds "<-105" to msRptFormat, and
                    ' maiColWidths gets 100. A hidden column of width 100 adds "-100" and stores
                    ' 95. A zero-width column stores -5, so the print routines print it empty.
                    msRptLineFormat = msRptLineFormat & MMGetColAlignment(.TypeHAlign) & "-~" & CStr(lColWidth) & mmColSep

                    '-- Set up column the heading line
                    msRptColumns = msRptColumns & CStr(vText) & mmColSep

                    '-- Get the column widths
                    maiColWidths(iCtr) = lColWidth - 5

                End If
            Next iCtr

            '-- Remove the last separator character and add the row operator
            msRptFormat = Microsoft.VisualBasic.Left(msRptFormat, Len(msRptFormat) - 1) & mmRowSep
            ' Both format strings and the heading line lose their final column separator and gain
            ' the row terminator, so their cell counts match the data rows.
            msRptLineFormat = Microsoft.VisualBasic.Left(msRptLineFormat, Len(msRptLineFormat) - 1) & mmRowSep
            msRptColumns = Microsoft.VisualBasic.Left(msRptColumns, Len(msRptColumns) - 1) & mmRowSep

        End With

        '-- Allow for margins
        With vsPrinter
            ' Uses the heading size for measuring, because the column headings are the first row
            ' printed with this format.
            .Font = VB6.FontChangeSize(.Font, moColHeadFont.SizeInPoints)
            ' Assigning CalcTable makes TextWid report the width of the table the format
            ' describes, which the loop below compares against the page.
            .CalcTable = msRptFormat
            rMarginLeft = .MarginLeft
            rMarginRight = .MarginRight
            ' Each step takes one eighth of the starting left margin off both margins.
            rOnePercent = .MarginLeft / 8

            ' Example: a left margin of 720 gives a step of 90. After six steps the left margin is
            ' 180, a quarter of 720, and if the table still does not fit the user is asked.
            Do While .TextWid + .MarginLeft + .MarginRight > .PageWidth
                If .MarginLeft <= rMarginLeft / 4 Then

                    ' Silent runs skip the question and continue with the table as it is.
                    If Not mcMisc.SilentMode Then
                        If Not mbIsReportSnapshot Then
                            If (mcMisc.ShowMessageBox("All columns of this report will not fit on one page." _
                                & vbNewLine & "Please remove one or more columns and/or resize columns." _
                                & vbNewLine & "Would you like to return to the report to make any changes?" _
                                , MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")) = MsgBoxResult.Yes Then
                                ' "Yes" means going back to the report. The document is abandoned,
                                ' and mbStopLoad makes Go close the form instead of printing.
                                mbPreview = False
                                mbStopLoad = True
                                MMBuildReportTable = False
                                Exit Function
                            End If
                        Else
                            If (mcMisc.ShowMessageBox("All columns of this report will not fit on one page." _
                                & vbNewLine & "Would you like to Cancel Printing?" _
                                , MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")) = MsgBoxResult.Yes Then
                                mbPreview = False
                                mbStopLoad = True
                                MMBuildReportTable = False
                                Exit Function
                            End If

                        End If

                    End If
                    ' Reached when the user answers No or in silent mode, and the build continues
                    ' with the overflowing table.
                    Exit Do
                Else
                    'this line of code is why scroll stops
                    .MarginLeft = .MarginLeft - rOnePercent
                    .MarginRight = .MarginRight - rOnePercent
                    .CalcTable = msRptFormat
                End If
            Loop

            If miReportAlign = 1 Then
                .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taCenter
            Else
                .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taLeft
            End If

        End With
        ' The original margins are put back once the loop ends, whatever it changed.
        vsPrinter.MarginLeft = CInt(rMarginLeft)
        vsPrinter.MarginRight = CInt(rMarginRight)

    End Function

    ''' <summary>
    ''' Returns the column width plus 5. For example, 100 gives 105. MMBuildReportTable later takes
    ''' the 5 off again for the text width.
    ''' </summary>
    Private Function MMSetColWidth(ByVal iColWidth As Short, ByVal lCol As Integer, ByVal vText As Object) As Short

        'Called by MMBuildReportTable this procedure sets the column width for
        'all columns in the report.

        Dim vWidth As Object

        vWidth = iColWidth

        ' Arithmetic on an Object holding the Short width.
        vWidth = vWidth + 5

        MMSetColWidth = CShort(vWidth)

    End Function

    ''' <summary>
    ''' Handles one grid row. It may capture the practice name, then acts on the row marker in the
    ''' last grid column: blank line, subtotal or total, indent, page break, end of report,
    ''' addendum, or a plain detail line.
    ''' </summary>
    Private Sub MMCheckReportRow(ByVal lSpreadRow As Integer)

        ' This procedure gets the current spreadsheet row
        ' and determines if it is a regular, subtotal, or total row
        ' The format for the row is not changed, only the font

        ' Check for a practice name change

        Dim vSpreadText As Object = Nothing

        ' Only the first non-empty practice value is kept, because msPracticeName is filled only
        ' while empty. DoLoad clears it for each build.
        If mbMultiPrac = True And miPracticeCol <> -1 Then
            mcSpread.GetText(miPracticeCol, lSpreadRow, vSpreadText)
            If CStr(vSpreadText) <> vbNullString And msPracticeName = vbNullString Then
                msPracticeName = CStr(vSpreadText)
            End If
        End If

        'check for end-of-the-report marker
        mcSpread.GetText(mlSpreadCols + 1, lSpreadRow, vSpreadText)

        Select Case vSpreadText

            ' Blank-line markers print an empty row only in double-spaced reports. Otherwise they
            ' are skipped.
            Case mcReportFunctions.mmBlankLineRow
                If mbReportDoubleSpace Then
                    vsPrinter.AddTable(msRptFormat, vbNullString, msBlankRow, Color.Black, Color.Black, True)
                End If
            Case mcReportFunctions.mmSubTotalRow, mcReportFunctions.mmRptTotalRow
                MMPrintTotalLine(lSpreadRow, CStr(vSpreadText))

            Case mcReportFunctions.mmIndentRow
                MMPrintIndentedLine(lSpreadRow)

            Case mcReportFunctions.mmPageBreakRow
                MMPageBreak()

            ' Only sets the flag. MMCreateReport's loop checks it after this call and stops there.
            Case mcReportFunctions.mmEndOfReport
                mbReportEnd = True

            ' Each addendum marker uses the next macAddendum entry in order.
            Case mcReportFunctions.mmAddendumRow
                MMPrintAddendumRow()

            Case Else
                ' Rows with no recognised marker are detail lines and are dropped in totals-only
                ' mode.
                If Not mbTotalsOnly Then
                    MMPrintDetailLine(lSpreadRow)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Prints the column heading row at the current Y position with the heading font, and draws a
    ''' rule under it across the table.
    ''' </summary>
    Private Sub MMPrintColHeaders()

        'Called by MMCreateReport this procedure print the report column headings.

        Dim lCurrentY As Integer

        With vsPrinter

            '-- Set the X-Position of the Report Title
            If miReportAlign = 1 Then
                .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taCenter
            Else
                .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taLeft
            End If

            '-- Print the Column Title line
            Call MMSetRowFont(mmColHeading)

            If .MarginLeft <> .CurrentX Then
                .CurrentX = .MarginLeft
            End If

            ' If the headings pushed CurrentY down, the printer's top margin is moved to the new
            ' Y, below the headings.
            lCurrentY = .CurrentY
            .AddTable(msRptFormat, vbNullString, msRptColumns, Nothing, Nothing, False)
            If lCurrentY <> .CurrentY Then
                .PrinterMarginTop = .CurrentY
            End If

            ' Recalculates the table with the body format so the rule below spans the table's
            ' width, ending at X2.
            .CalcTable = msRptFormat

            If .MarginLeft <> .CurrentX Then
                .CurrentX = .MarginLeft
            End If

            ' Draws the horizontal line under the headings from the left margin to the table's
            ' right edge.
            .DrawLine(.CurrentX, .CurrentY, .X2, .CurrentY)

            '-- Set the default font
            Call MMSetRowFont(mmDefaultBody)

        End With

    End Sub

    ''' <summary>
    ''' Lays out the whole report. It starts the document, builds the column format, prints the
    ''' first page's headings, prints each grid row from mlStartRow on, adds the optional filter
    ''' block, then overlays practice name, titles and later-page column headings. It ends the
    ''' document. Errors are reported and raised again, and the cursor is always reset.
    ''' </summary>
    Private Sub MMCreateReport()

        Dim iPage As Integer
        Dim lRow As Integer
        Dim sFooter As String
        Dim lFooterPos As Integer

        Try


            With vsPrinter

                ' Must run first: it starts the document and samples the fonts that
                ' MMBuildReportTable and the heading routines use.
                MMInitVSPrinter()

                '-- Initialize Batch Mode Dialog Box
                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) And Not mcMisc.SilentMode Then
                    ' The status window is shown only outside the EMR modes and outside silent
                    ' mode. The same test guards every status update below.
                    frmFloatingStatus.FloatingStatus(20, 0, "", False)
                End If

                '-- Build the vsPrinter table string
                If Not MMBuildReportTable() Then
                    ' A rejected layout stops quietly when a user answered the prompt, but raises
                    ' an error in silent mode so batch callers see the failure.
                    If mcMisc.SilentMode Then
                        Err.Raise(vbObjectError, TypeName(Me) & ".MMCreateReport", "Call to MMBuildReportTable() returned with a value of FALSE.  Unable to continue processing.", Nothing, Nothing)
                    Else
                        Exit Sub
                    End If
                End If


                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) And Not mcMisc.SilentMode Then
                    frmFloatingStatus.FloatingStatus(25, 0, "", True)
                End If

                '-- Set the mouse pointer.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                '-- Set the page number
                miPageNum = 1

                '-- Set the caption for the "Printing" dialog.
                .AbortCaption = "Printing " & mcMisc.MessageBoxTitle & " Report"

                '-- Set the header font and margin
                .HdrFont = VB6.FontChangeName(.HdrFont, moSubTitleFont.Name)
                .HdrFont = VB6.FontChangeSize(.HdrFont, moSubTitleFont.SizeInPoints)
                .HdrFont = VB6.FontChangeBold(.HdrFont, moSubTitleFont.Bold)
                .HdrFont = VB6.FontChangeItalic(.HdrFont, moSubTitleFont.Italic)
                .HdrFont = VB6.FontChangeUnderline(.HdrFont, moSubTitleFont.Underline)
                .HdrFont = VB6.FontChangeStrikeout(.HdrFont, moSubTitleFont.Strikeout)

                .MarginTop = 101 'mmSubTitleLine * 25
                mlMarginTopSave = .MarginTop

                '-- Set the header and footer
                .Header = MMGetHeader()
                .Footer = MMGetFooterString()
                ' Column headings for page 1 start at Y 88. The overlay loop uses the same Y for
                ' later pages.
                .CurrentY = 88

                '-- Print the column headings
                Call MMPrintColHeaders()

                '-- Create the blank row line to be printed if necessary
                msBlankRow = mmColSep
                ' Builds one empty cell per even grid column so blank rows match the body format's
                ' cell count.
                For lCol As Integer = 2 To mlSpreadCols
                    'NOTE: Excluding every other column allows the blank rows between the
                    'groups created by the SummarizeRowsByColumn method to contain only
                    'the export delimiter...preventing unwanted border lines from
                    'extending into then columns that will not be in the client report.
                    If lCol Mod 2 <> 1 Then
                        msBlankRow = msBlankRow & vbNullString & mmColSep
                    End If
                Next lCol
                msBlankRow = Microsoft.VisualBasic.Left(msBlankRow, Len(msBlankRow) - 1) & mmRowSep

                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) And Not mcMisc.SilentMode Then
                    frmFloatingStatus.MaxRecValue = mlSpreadRows
                End If

                '-- Print all the rows in the spreadsheet
                .MarginTop = .CurrentY 'mmSubTitleLine * 25
                ' The body top margin becomes the Y just below the page-1 headings. New pages
                ' start their body there, and the AfterHeader handler resets it after each header.
                mlCurrentYSave = .CurrentY
                For lRow = mlStartRow To mlSpreadRows

                    ' Reset before every row so each row's page break places body text below the
                    ' heading area.
                    .MarginTop = mlCurrentYSave

                    Call MMCheckReportRow(lRow)

                    '-- Check to see if the end of the report was reached
                    If mbReportEnd Then Exit For

                    If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                     Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) And Not mcMisc.SilentMode Then
                        ' The status window is refreshed every 10 rows. The progress value runs
                        ' from 25 to 95: row 500 of 1000 gives 25 + 500 * 70 / 1000 = 60.
                        If lRow Mod 10 = 0 Then
                            '-- Update the status form object.
                            frmFloatingStatus.FloatingStatus(25 + ((lRow * 70) / mlSpreadRows), lRow, "", False)
                            If frmFloatingStatus.FloatingUserCancelled Then
                                ' A cancel in preview keeps the partly built document on screen. A
                                ' cancel before a direct print sets mbStopLoad, so Go does not
                                ' print.
                                If Not mbPreview Then
                                    mbStopLoad = True
                                End If
                                Exit For
                            End If

                            If lRow Mod 50 = 0 Then
                                frmFloatingStatus.FloatingStatus(25 + ((lRow * 70) / mlSpreadRows), lRow, "", True)
                                If frmFloatingStatus.FloatingUserCancelled Then
                                    If Not mbPreview Then
                                        mbStopLoad = True
                                    End If
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next

                ' In these two EMR modes the filter block prints whenever it is enabled, even with
                ' empty filter text. Other modes also require filter text.
                If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then 'if BBP and AutoSave - skip this code
                    If mbPrintRptDefinitions Then
                        Call MMPrintReportFilterRow()
                    End If
                    ' These modes use the signed-in practice for the header, replacing any
                    ' practice found in the grid.
                    msPracticeName = mcMisc.PracticeName
                Else
                    If msReportFilters <> vbNullString And mbPrintRptDefinitions Then
                        Call MMPrintReportFilterRow()
                    End If
                End If


                '-- Restore the margin top
                .MarginTop = mlMarginTopSave

                .BackColor = System.Drawing.Color.White
                .EmptyColor = SystemColors.AppWorkspace

                '-- Get the header field strings for the first page
                msHeaderPractice = MMGetHeaderString(6)
                ' The titles are read after the body so the practice name reflects what
                ' MMCheckReportRow found. MMGetHeaderString also switches fonts as it goes.
                msHdrMainTitle = MMGetHeaderString(1)
                msHdrReportTitle = MMGetHeaderString(2)

                '-- Loop through each page of the report in order to repeat the headings
                For iPage = 1 To .PageCount
                    ' Redraws onto each finished page. Page 1 already has its column headings, so
                    ' only later pages print them here. Without mbAlwaysPrintHdr the loop ends
                    ' after page 1, so later pages get no titles or column headings.
                    .StartOverlay(iPage, True)
                    .CurrentX = .MarginLeft
                    ' Later pages start their headings at the same Y 88 used on page 1.
                    If iPage > 1 Then
                        .CurrentY = 88
                        Call MMPrintColHeaders()
                    End If


                    '-- Get first line of footer in order to set the justification of the center block
                    If .Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orLandscape Then
                        ' Width of the single-cell title format: page width (1056 in landscape,
                        ' 816 in portrait) minus both margins. For example, margins of 72 each in
                        ' portrait leave 672.
                        lFooterPos = 1056 - .MarginLeft - .MarginRight
                    Else
                        lFooterPos = 816 - .MarginLeft - .MarginRight
                    End If

                    ' One-cell format used for each title line, so the text can be aligned across
                    ' the full printable width.
                    sFooter = "*~"
                    sFooter = sFooter & VB6.Format(lFooterPos, "")

                    '-- Reset line spacing
                    .LineSpacing = 7

                    '-- Print the Name of the Practice for the Header
                    If msHeaderPractice <> vbNullString Then
                        ' With a practice name the titles start at Y 19. Without one they start
                        ' lower, at Y 36.
                        .CurrentY = 19
                        Call MMSetRowFont(mmMainTitle)
                        .TextAlign = CType(MMGetHeaderAlign(6), GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings)
                        If .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taLeftTop Then
                            .CurrentX = .MarginLeft
                        End If
                        .AddTable(sFooter, vbNullString, msHeaderPractice, Nothing, Nothing, False)
                    Else
                        .CurrentY = 36
                    End If

                    '-- Print the Main Title
                    If msHdrMainTitle <> vbNullString Then
                        Call MMSetRowFont(mmMainTitle)
                        .TextAlign = CType(MMGetHeaderAlign(1), GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings)
                        If .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taLeftTop Then
                            .CurrentX = .MarginLeft
                        End If
                        .AddTable(sFooter, vbNullString, msHdrMainTitle, Nothing, Nothing, False)
                    End If

                    '-- Print the Report Title
                    If msHdrReportTitle <> vbNullString Then
                        Call MMSetRowFont(mmReportTitle)
                        .TextAlign = CType(MMGetHeaderAlign(2), GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings)
                        If .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taLeftTop Then
                            .CurrentX = .MarginLeft
                        End If
                        .AddTable(sFooter, vbNullString, msHdrReportTitle, Nothing, Nothing, False)
                    End If
                    .EndOverlay()

                    '-- If this is an always print header on every page
                    '-- do so, otherwise the header will be printed
                    '-- on the first page only.
                    If Not mbAlwaysPrintHdr Then Exit For
                Next iPage

                '-- End the report
                .EndDoc()

            End With

        Catch ex As Exception
            mcMisc.MMErrorMsgAndReRaise(ex)
        Finally
            '-- Reset the default pointer.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Entry point after the properties are set. It checks the report name, resets the per-run
    ''' fields, runs DoLoad, then shows the preview or prints directly, and closes the form
    ''' afterwards in the direct-print case.
    ''' </summary>
    Public Sub Go()
        '*** reset the form for DoLoad set to hide - when silent printing
        Try

            ' A missing report name is treated as an invalid request and nothing is built.
            If msReportName = vbNullString Then
                mcMisc.ShowMessageBox("Invalid report request." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            ' Must be set before DoLoad, because every table string and the control's TableSep use
            ' it.
            mmRowSep = Chr(230)
            miCurrFont = 0
            mbReportEnd = False
            mbIndentFont = False
            mbSubTotalFont = False
            mbRptTotalFont = False

            ' Forces the document type used to load saved printer settings to 6, whatever the
            ' caller set.
            DocTypeId = 6

            Call DoLoad()


            If mbPreview Then

                ' The app-wide active print document becomes this control's document, so the
                ' toolbar's printer dialogs act on what is previewed.
                ActivePrinter.ActivePrintDocument = vsPrinter.PrintControlDocument
                If (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR) Then
                    ' For the memorized EMR modes, report-server runs show the form without
                    ' waiting. Otherwise the form is modal.
                    If gcMisc.IsReportServer Then
                        Me.Show()  'if reportserver, then always going into here
                    Else
                        Me.ShowDialog()
                    End If
                Else
                    ' After an aborted build the form is shown without blocking and closed
                    ' straight away below.
                    If mbStopLoad Then
                        Me.Show()
                    Else
                        Me.ShowDialog()
                    End If
                End If
                ' Closes the form when the build was aborted, whichever way it was shown.
                If mbStopLoad Then Me.Close()
            Else

                Application.DoEvents()
                mcMisc.WriteToDebugLogFile("      In frmReportPreview::Go -- CALLING Me.Hide (which calls Form_Load)")
                'hide form in silent mode - handles if silent printing
                'else press print displays the ui form instead of silent printing
                If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                    Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR) Then
                    ' In the direct-print path the form stays hidden, except in the two memorized
                    ' EMR modes.
                    Me.Hide()
                End If
                mcMisc.WriteToDebugLogFile("      In frmReportPreview::Go -- BACK FROM Me.Hide (which calls Form_Load)")

                If mcMisc.SilentMode Then mcMisc.ReRaiseError()

                Application.DoEvents()
                ' Prints only when the build was not stopped by a prompt, a cancel or a missing
                ' printer.
                If Not mbStopLoad Then
                    vsPrinter.PrintDoc(False, 0, 0)
                End If

                ' In the EMR modes a successful print is recorded through
                ' AdvancedAuditingReportPrintedByUser for the current user.
                If Not mbStopLoad And (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
                                 Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRTypeIDReportID) Then

                    'Notify AdvancedAuditing Report was printed, execute this after the report is printed in BBP
                    Dim ReportName As String

                    ' "Patient" is used as the recorded report name when the top report has none.
                    If String.IsNullOrEmpty(gcEMRReportGlobal.TopReport.TopReportName) Then
                        ReportName = "Patient"
                    Else
                        ReportName = gcEMRReportGlobal.TopReport.TopReportName
                    End If

                    gcEMRReportGlobal.TopReport.AdvancedAuditingReportPrintedByUser(CInt(gcMisc.User), ReportName)

                End If

            End If

            ' In the direct-print path the form is closed once printing is done.
            If Not mbPreview Then
                Me.Close()
            End If

        Catch ex As Exception
            mcMisc.MMErrorMsgAndReRaise(ex)
        End Try

    End Sub

    Private Sub LoadPrinterControl()

        'Called by DoLoad this procedure initializes the
        'printer control object's default values

        Dim sTraceMessage As String

        Try
            'set printer preferences here to enforce use of VBPRINT/VSPRINT
            If PrinterPreferences.ODBC Is Nothing Then
                PrinterPreferences.ODBC = gcODBC
            End If
            If PrinterPreferences.Misc Is Nothing Then
                PrinterPreferences.Misc = gcMisc
            End If

            ' Batch path: only silent runs with a non-blank batch printer name use the batch
            ' settings. Otherwise the saved settings for the document type are used.
            If mcMisc.SilentMode And Len(Trim(Me.BatchPrinterName)) > 0 Then
                sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- mcMisc.SilentMode is TRUE; Trim$(Me.BatchPrinterName) = " & Trim(Me.BatchPrinterName)
                mcMisc.WriteToDebugLogFile(sTraceMessage)

                ActivePrinter.ActivePrintDocument.PrinterSettings.PrinterName = Trim(Me.BatchPrinterName)

                ' A printer name that is not valid on this machine raises an error instead of
                ' falling back to the default printer.
                If ActivePrinter.ActivePrintDocument.PrinterSettings.IsValid Then
                    sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.Device = Trim$(Me.BatchPrinterName); Trim$(Me.BatchPrinterName) = " & Trim(Me.BatchPrinterName)
                    mcMisc.WriteToDebugLogFile(sTraceMessage)

                    ActivePrinter.ActivePrintDocument.PrinterSettings.PrinterName = Trim(Me.BatchPrinterName)

                    If Me.BatchPrinterOrientation = 1 Then
                        ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = True
                    Else
                        ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = False
                    End If

                    ' A tray value of 0 keeps the printer's current paper source, and only the
                    ' current value is logged.
                    If Me.BatchPrinterTray Then
                        sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.PaperBin = Me.BatchPrinterTray; Me.BatchPrinterTray = " & Trim(CStr(Me.BatchPrinterTray))
                        mcMisc.WriteToDebugLogFile(sTraceMessage)
                        Dim papSource As New System.Drawing.Printing.PaperSource
                        papSource.RawKind = Convert.ToInt32(Me.BatchPrinterTray)
                        ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSource = papSource
                    Else
                        sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.PaperBin = " & Trim(CStr(vsPrinter.PaperBin))
                        mcMisc.WriteToDebugLogFile(sTraceMessage)
                    End If

                    ' The loop searches the printer's paper sizes for a matching RawKind. With no
                    ' match the default size stays.
                    If Me.BatchPrinterSize Then
                        sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.PaperSize = Me.BatchPrinterSize; Me.BatchPrinterSize = " & Trim(CStr(Me.BatchPrinterSize))
                        Dim PaperSize As Integer = Convert.ToInt32(Me.BatchPrinterSize)
                        For Each size As System.Drawing.Printing.PaperSize In ActivePrinter.ActivePrintDocument.PrinterSettings.PaperSizes

                            If size.RawKind = PaperSize Then
                                ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSize = size
                                Exit For
                            End If
                        Next
                        mcMisc.WriteToDebugLogFile(sTraceMessage)

                    Else
                        sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.PaperSize = " & Trim(CStr(vsPrinter.PaperSize))
                        mcMisc.WriteToDebugLogFile(sTraceMessage)
                    End If

                    ' Copies are set only for positive values.
                    If Me.BatchPrinterCopies > 0 Then
                        sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.Copies = Me.BatchPrinterCopies; Me.BatchPrinterCopies = " & Trim(CStr(Me.BatchPrinterCopies))
                        mcMisc.WriteToDebugLogFile(sTraceMessage)
                        ActivePrinter.ActivePrintDocument.PrinterSettings.Copies = miBatchPrinterCopies
                    Else
                        sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- vsPrinter.Copies = " & Trim(CStr(vsPrinter.Copies))
                        mcMisc.WriteToDebugLogFile(sTraceMessage)
                    End If

                    sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- setting mbOverrideSavedSettings = True"
                    mcMisc.WriteToDebugLogFile(sTraceMessage)
                    ' Tells MMInitVSPrinter to keep this orientation instead of reapplying
                    ' ReportOrientation.
                    mbOverrideSavedSettings = True

                    ' The batch settings are complete, so the saved-settings setup below is
                    ' skipped.
                    Exit Sub

                Else
                    sTraceMessage = Nothing
                    ' Clears the trace first, so the error text does not repeat an earlier step.
                    Err.Raise(vbObjectError, TypeName(Me), "Printer '" & Me.BatchPrinterName & "' is not installed on this machine.", Nothing, Nothing)

                End If

            End If

            sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- DocTypeId = ngReports"
            mcMisc.WriteToDebugLogFile(sTraceMessage)
            DocTypeId = 6
            sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- mcPrinter.Init"
            mcMisc.WriteToDebugLogFile(sTraceMessage)

            sTraceMessage = "      In frmReportPreview::LoadPrinterControl -- If mcPrinter.AnyPrinterInstalled Then"
            mcMisc.WriteToDebugLogFile(sTraceMessage)
            ' Saved settings are loaded only when at least one printer exists and the user has not
            ' already changed settings in a dialog.
            If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                If Not ActivePrinter.PrinterSettingsDirty Then
                    ActivePrinter.SetupDocumentForPrinter(DocTypeId, ActivePrinter.StandardDocumentGuid)
                    vsPrinter.PrintControlDocument = ActivePrinter.ActivePrintDocument
                    ActivePrinter.PrinterSettingsDirty = False
                End If
            End If

        Catch ex As Exception
            ' Adds the last trace message so the error shows how far the printer setup got.
            Dim exc As New Exception(ex.Message & " -- " & sTraceMessage, ex)
            mcMisc.MMErrorMsgAndReRaise(exc)
        End Try

    End Sub
    ''' <summary>
    ''' Prints the next addendum entry as a three-cell row across the printable width, with its text
    ''' in the left, center or right cell by Position. An entry with empty text still uses up its
    ''' slot but prints nothing.
    ''' </summary>
    Private Sub MMPrintAddendumRow()

        Dim sAddOutput As String
        Dim lAddUsable As Integer
        Dim sAddTfmt As String


        ' Advances first, so the first addendum marker reads entry 1, matching how ReportAddendum
        ' fills the array.
        miAddendumRow = miAddendumRow + 1
        Select Case macAddendum(miAddendumRow).Position
            Case 0 'left
                sAddOutput = macAddendum(miAddendumRow).TextInfo & mmColSep & mmColSep & mmRowSep
            Case 1 'center
                sAddOutput = mmColSep & macAddendum(miAddendumRow).TextInfo & mmColSep & mmRowSep
            Case 2 'right
                sAddOutput = mmColSep & mmColSep & macAddendum(miAddendumRow).TextInfo & mmRowSep
            Case Else
                sAddOutput = macAddendum(miAddendumRow).TextInfo & mmColSep & mmColSep & mmRowSep
        End Select
        ' Entries with empty text are skipped after their index has been used.
        If macAddendum(miAddendumRow).TextInfo <> vbNullString Then
            With vsPrinter
                ' Each cell gets a third of the width between the margins. For example, 900 - 100
                ' - 100 = 700 gives 233 after the Integer assignment, so the format becomes "233
                ' |^~233|>233".
                lAddUsable = .PageWidth
                lAddUsable = lAddUsable - .MarginLeft
                lAddUsable = lAddUsable - .MarginRight
                lAddUsable = lAddUsable / 3
                sAddTfmt = VB6.Format(lAddUsable, "")
                ' The middle cell is centered and the right cell right-aligned, matching the left,
                ' center and right positions above.
                sAddTfmt = sAddTfmt & " |^~" & sAddTfmt & "|>" & sAddTfmt & mmRowSep
                .AddTable(sAddTfmt, vbNullString, sAddOutput, Nothing, Nothing, False)
            End With
        End If


    End Sub
    ''' <summary>
    ''' Prints "FILTERS - &lt;filters&gt;[Report Name]: &lt;name&gt;" left-aligned in the body font.
    ''' It breaks the line at spaces into at most 15 rows and, in EMR modes, adds the detailed
    ''' filter definition after it.
    ''' </summary>
    Private Sub MMPrintReportFilterRow()

        Dim iCtr As Short
        Dim iSpaceLoc As Short
        Dim sFilterRowOutput As String
        Dim sFilterLine As String
        Dim sFilterLineTmp As String
        Dim iRowCharWidth As Short
        Dim iTextWidth As Integer

        With vsPrinter

            Call MMSetRowFont(mmDefaultBody)

            .TextAlign = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TextAlignSettings.taLeftTop

            ' The filter text is printed as given; nothing is placed between it and "[Report
            ' Name]:".
            sFilterLine = "FILTERS - " & msReportFilters & "[Report Name]: " & msOrigReportName

            ' Landscape allows 160 characters per row, portrait 120. The width in the one-cell
            ' format is the page width minus both margins.
            If .Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orLandscape Then
                iTextWidth = 1056
                iRowCharWidth = 160
            Else
                iTextWidth = 816
                iRowCharWidth = 120
            End If

            iTextWidth = iTextWidth - .MarginLeft - .MarginRight

            sFilterRowOutput = "*~"
            sFilterRowOutput = sFilterRowOutput & VB6.Format(iTextWidth, "")
            ' An upper bound of 0 means SetDefaults ran and no addendum was supplied, so five
            ' blank rows separate the filters from the body.
            If UBound(macAddendum) = 0 Then
                'If owner has not set up an addendum, then skip 5 lines before printing Report Filters to Preview
                For iCtr = 1 To 5
                    .AddTable(sFilterRowOutput, vbNullString, " ", Nothing, Nothing, False)
                Next iCtr
            End If
            ' Rows under the limit print whole. A longer line is cut at most 15 times, so any text
            ' left after the 15th cut is not printed.
            For iCtr = 1 To 15
                If Len(sFilterLine) < iRowCharWidth Then
                    .AddTable(sFilterRowOutput, vbNullString, sFilterLine, Nothing, Nothing, False)
                    Exit For
                End If
                ' Breaks at the last space within the first limit characters. For example, in
                ' portrait a space at position 110 makes row one 110 characters long, and the rest
                ' continues.
                iSpaceLoc = InStrRev(Microsoft.VisualBasic.Left(sFilterLine, iRowCharWidth), " ")
                ' With no space in range the line is cut hard at the character limit.
                If iSpaceLoc = 0 Then iSpaceLoc = iRowCharWidth
                sFilterLineTmp = Microsoft.VisualBasic.Left(sFilterLine, iSpaceLoc)
                .AddTable(sFilterRowOutput, vbNullString, sFilterLineTmp, Nothing, Nothing, False)
                sFilterLine = Microsoft.VisualBasic.Right(sFilterLine, Len(sFilterLine) - iSpaceLoc)
            Next iCtr
            ' The detailed filter definition is printed only in the EMR designer modes listed.
            If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
             Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Then
                Call DisplayReportFilters(sFilterRowOutput)
            End If
        End With
    End Sub
	''' <summary>
	''' Handles the four toolbar buttons. Page Setup and Print can change printer settings, and when
	''' they are marked dirty the whole report is rebuilt through DoLoad before printing so the
	''' layout matches the new page.
	''' </summary>
	Private Sub cmdSmallTool_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSmallTool.ClickEvent
		Dim Index As Short = cmdSmallTool.GetIndex(eventSender)
		' Static, so it keeps its value between clicks. It ignores clicks that arrive while an
		' earlier click is still running (DoLoad and the dialogs pump messages).
		Static mbProcessing As Boolean
		
		Try
			
			'If Already processing then exit
			If mbProcessing Then Exit Sub
			'Set processing flag so we know not to re-enter this procedure
			mbProcessing = True
			
			'Make sure the printer presses as a button
			cmdSmallTool(Index).Value = False
			
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			
			Me.Refresh()
			
			Select Case Index
				
				Case mmToolPageSetup
					
					' After OK the control takes the dialog's printer, copies and orientation. The
					' report is rebuilt only if the settings changed.
					If ActivePrinter.ShowPrinter(ActivePrinter.PrintDialogSettings.ELSetupDialog) = DialogResult.OK Then
						vsPrinter.CurrentPage = 1
						vsPrinter.Device = ActivePrinter.ActivePrintDocument.PrinterSettings.PrinterName
						vsPrinter.Copies = CInt(ActivePrinter.ActivePrintDocument.PrinterSettings.Copies)
						If ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape Then
							vsPrinter.Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orLandscape
						Else
							vsPrinter.Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orPortrait
						End If
						' The override keeps the new orientation through MMInitVSPrinter.
						' mbHideForm hides the form while it rebuilds, and mbReportEnd is cleared
						' so the row loop runs in full.
						If ActivePrinter.PrinterSettingsDirty Then
							mbOverrideSavedSettings = True
							mbReportEnd = False
                            mbHideForm = True
                            Call DoLoad()
                            ActivePrinter.PrinterSettingsDirty = False
                        End If
					End If
				' Prints the current document without a dialog, and only when the active printer
				' settings are valid.
				Case mmToolQuickPrint
					mbPreview = False
					vsPrinter.CurrentPage = 1
					If ActivePrinter.ActivePrintDocument.PrinterSettings.IsValid Then
						vsPrinter.PrintDoc(False, 0, 0)
                    End If
				Case mmToolPrint
					
					' Cancelling the dialog prints nothing. OK prints the current document, or a
					' rebuilt one when settings changed.
					If ActivePrinter.ShowPrinter(ActivePrinter.PrintDialogSettings.ELSimplePrintDialog) = DialogResult.OK Then
						' The chosen page range is copied to the control's own print document
						' before the rebuild and print.
						If ActivePrinter.PrinterSettingsDirty Then
							vsPrinter.Device = ActivePrinter.ActivePrintDocument.PrinterSettings.PrinterName
							vsPrinter.Copies = CInt(ActivePrinter.ActivePrintDocument.PrinterSettings.Copies)
							If ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape Then
								vsPrinter.Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orLandscape
							Else
								vsPrinter.Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orPortrait
							End If
							vsPrinter.CurrentPage = CType(ActivePrinter.ActivePrintDocument.PrinterSettings.FromPage, Integer)
							
							' Copies the dialog's From and To pages to the control's print
							' document so the print honours them.
							vsPrinter.PrintControlDocument.PrinterSettings.FromPage = ActivePrinter.ActivePrintDocument.PrinterSettings.FromPage
							vsPrinter.PrintControlDocument.PrinterSettings.ToPage = ActivePrinter.ActivePrintDocument.PrinterSettings.ToPage
							mbPreview = False
							mbOverrideSavedSettings = True
							mbReportEnd = False
                            mbHideForm = True
                            Call DoLoad()
                            ActivePrinter.PrinterSettingsDirty = False
                        End If
                        vsPrinter.PrintDoc(False, 0, 0)
                    End If
					
				Case mmToolClose 'Close
					Me.Close()
					
			End Select
			
			'Clear processing flag as processing is complete
			mbProcessing = False
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
		    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            ' The flag is cleared on the error path too, so a failed click does not block later
            ' clicks.
            mbProcessing = False
            mcMisc.MMErrorMsgAndReRaise(ex)
        End Try
	End Sub
	
	''' <summary>
	''' Builds or rebuilds the report. It resets per-run state, prepares the form and saved printer
	''' settings in preview, rebuilds the toolbar, starts the status window, sets up the printer in
	''' direct-print mode, runs MMCreateReport, then closes the status window and sets the icon.
	''' Errors are shown but not raised again.
	''' </summary>
	Private Sub DoLoad()

        Try

            ' Same resets as in Go, repeated so that rebuilds from the toolbar start clean.
            miCurrFont = 0
            mbReportEnd = False
            mbIndentFont = False
            mbSubTotalFont = False
            mbRptTotalFont = False

            If Not mcMisc.SilentMode Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                If Not gcPlayBook Is Nothing Then gcPlayBook.MMStatusMsg(-1, "Preparing Report...")
            End If


            ' Form size, caption and saved printer settings matter only when the report is shown.
            If mbPreview Then

                mcMisc.SetFormDefaults(Me, True)

                With Me
                    'To prevent the window from expanding
                    If .WindowState = System.Windows.Forms.FormWindowState.Normal Then
                        ' A normal-state window is reset to 15000 by 12000 twips. Maximized
                        ' windows keep their size.
                        .Width = CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(15000), Integer)
                        .Height = CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(12000), Integer)
                    End If

                    .Text = msReportName

                End With

                'Preselect DoctypeID and Name
                'set printer preferences here to enforce use of VBPRINT/VSPRINT
                If PrinterPreferences.ODBC Is Nothing Then
                    PrinterPreferences.ODBC = gcODBC
                End If
                If PrinterPreferences.Misc Is Nothing Then
                    PrinterPreferences.Misc = gcMisc
                End If

                ' Saved settings for the document type are loaded only when the user has not
                ' changed settings in a dialog, so a toolbar rebuild keeps the user's choice.
                If Not ActivePrinter.PrinterSettingsDirty Then
                    ActivePrinter.SetupDocumentForPrinter(DocTypeId, ActivePrinter.StandardDocumentGuid)
                    vsPrinter.Device = ActivePrinter.ActivePrintDocument.PrinterSettings.PrinterName
                    vsPrinter.Copies = CInt(ActivePrinter.ActivePrintDocument.PrinterSettings.Copies)
                    If ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape Then
                        vsPrinter.Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orLandscape
                    Else
                        vsPrinter.Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orPortrait
                    End If
                End If

            End If

            ' Rebuilt on every load. DestroyToolbar inside it removes the previous buttons first.
            CreateReportToolbar()
            mbLoading = True
            mbFontSizeChanged = False
            miPageNum = 0
            msPracticeName = vbNullString
            msPracticeID = vbNullString
            miAddendumRow = 0
            mbStopLoad = False

            ' During a toolbar rebuild (mbHideForm) the form is hidden while the status window
            ' runs, and it is shown again at the end.
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
             Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) And Not mcMisc.SilentMode Then
                If mbHideForm Then Me.Hide()
                'Set, configure, and start the status form
                With frmFloatingStatus
                    .FloatingCaption = "Preparing Report..."
                    .FloatingAllowCancel = True
                    .MaxRecValue = 0
                    .Go()
                    .FloatingStatus(5, 0, "", False)
                End With
            End If

            ' The progress value jumps to 25 right away in preview.
            If Not mcMisc.SilentMode And mbPreview Then
                frmFloatingStatus.FloatingStatus(25, 0, "", False)
            End If

            ' Only the direct-print path checks for installed printers. With none, the build is
            ' abandoned and mbStopLoad tells Go to close.
            If Not mbPreview Then
                Call LoadPrinterControl()
                If Not gcMisc.SilentMode Then
                    ' This check runs only outside silent mode.
                    If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count < 1 Then
                        mbStopLoad = True
                        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                         Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                            frmFloatingStatus.StopFloating()
                            If mbHideForm Then Me.Show()
                        End If
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                End If
            End If
            ' Reached in preview, or when printing with at least one printer available.
            Call MMCreateReport()

            ' Status and playbook cleanup runs only outside the EMR modes.
            If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
             Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then
                If Not gcMisc.SilentMode And mbPreview Then
                    If Not frmFloatingStatus.FloatingUserCancelled Then frmFloatingStatus.FloatingStatus(98, 0, "", False)
                End If

                If Not gcPlayBook Is Nothing Then gcPlayBook.MMStatusMsg(0, vbNullString)

                If Not gcMisc.SilentMode Then
                    frmFloatingStatus.StopFloating()
                    If mbHideForm Then Me.Show()
                End If
            End If

            ' The icon image is loaded into imgIcon, copied to the form icon, and the control is
            ' then hidden.
            Call MITAREXImages.SetupImage(imgIcon, "REPORTS")
            Me.Icon = GraphicsHelper.ImageToIcon(imgIcon.Image)

            imgIcon.Visible = False
            mbLoading = False
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
            ' Shown without raising again, so Go continues even after a failed build.
            mcMisc.MMErrorMsg(ex, "", "")
        End Try

    End Sub

    Private Sub frmRptPreview_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

    End Sub


    ''' <summary>
    ''' Keeps a normal-state window at least 5025 by 6000 twips. It is skipped during loading and
    ''' when the window is minimized.
    ''' </summary>
    Private Sub frmRptPreview_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If mbLoading Then Exit Sub

        With Me
            If .WindowState = FormWindowState.Minimized Then Exit Sub

            ' Height and width are compared in twips after converting from pixels, and the minimum
            ' is converted back to pixels.
            If Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(.Height) < 5025 And .WindowState <> FormWindowState.Maximized Then
                .Height = CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(5025), Integer)
            End If

            If Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(.Width) < 6000 And .WindowState <> FormWindowState.Maximized Then
                .Width = CType(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(6000), Integer)
            End If

        End With

    End Sub


    ''' <summary>
    ''' Releases the report objects and removes the loaded buttons and separators when the form
    ''' closes.
    ''' </summary>
    Private Sub frmRptPreview_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MMClearModVars()
        Call DestroyToolbar()

    End Sub


    ''' <summary>
    ''' Together with BeforeHeader, lets the control draw each page header in the top zone
    ''' (mlMarginTopSave) while body text starts below the page-1 headings (mlCurrentYSave).
    ''' </summary>
    Private Sub vsPrinter_AfterHeader(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsPrinter.AfterHeader
        vsPrinter.MarginTop = mlCurrentYSave

    End Sub


    ''' <summary>
    ''' Restores the header-zone margin saved in MMCreateReport.
    ''' </summary>
    Private Sub vsPrinter_BeforeHeader(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsPrinter.BeforeHeader

        Me.vsPrinter.MarginTop = mlMarginTopSave

    End Sub


    ''' <summary>
    ''' Counts pages and, unless mbAlwaysPrintFoot is set, removes the footer after the first page
    ''' ends, so only page 1 has it.
    ''' </summary>
    Private Sub vsPrinter_EndPage(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsPrinter.EndPage

        With vsPrinter

            miPageNum = miPageNum + 1

            ' Clearing Footer here affects every page after the current one.
            If Not mbAlwaysPrintFoot Then
                .Footer = vbNullString
            End If

        End With

    End Sub

    ''' <summary>
    ''' Records a readable message only for the driver-feature error. Other errors leave msError
    ''' empty.
    ''' </summary>
    Private Sub vsPrinter_ErrorEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsPrinter.ErrorEvent
        msError = vbNullString

        If vsPrinter.Error = GalraNo.Epm.Components.Printer.MITAREXPrintControl.PrinterErrorSettings.pceDriverMissingFeature Then
            msError = "Printer driver does not support the requested setting"
        End If

    End Sub


''' <summary>
''' The keypad plus and minus keys change the preview zoom by mmZoomAmount (20) per press.
''' </summary>
Private Sub VSPrinter_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles vsPrinter.KeyDownEvent

    Select Case eventArgs.KeyCode
        Case System.Windows.Forms.Keys.Add
            vsPrinter.Zoom = vsPrinter.Zoom + mmZoomAmount

        Case System.Windows.Forms.Keys.Subtract
            vsPrinter.Zoom = vsPrinter.Zoom - mmZoomAmount

    End Select

End Sub
    ''' <summary>
    ''' Prints the EMR filter definition under the filter row using RTF bold headings. For each
    ''' report in the top report it lists the Patients tab's filtered columns, then the dirty global
    ''' tabs and template column filters. Any error ends the section quietly, and rows already added
    ''' stay in the document.
    ''' </summary>
    Private Sub DisplayReportFilters(ByVal sFormat As String)
        Dim c As Integer
        Dim tmpCount As Integer
        Dim Rpt As ZALRONIXReport
        Dim Tab As ZALRONIXTab
        Dim Col As ZALRONIXColumn
        Dim bPatientPrinted, bTemplatesPrinted As Boolean
        Try
            ' Lets the {\b ...} markup in the strings below print as bold text.
            vsPrinter.AutoRtf = True
            vsPrinter.AddTable(sFormat, "{\b Report Filter Definition}", vbNullString, Color.Black, Color.Black, False)
            ' The Diagnosis through Template sections read gcEMRReportGlobal.GlobalReport, not
            ' Rpt, so they are printed again for each report in this loop.
            For Each Rpt In gcEMRReportGlobal.TopReport.Reports
                tmpCount = tmpCount + 1
                bPatientPrinted = False
                If Len(Rpt.ReportName) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b " & UCase(Rpt.ReportName) & "}", Color.Black, Color.Black, False)
                End If

                ' bPatientPrinted is reset per report, so each report gets its own PATIENT heading
                ' before its first filtered column.
                Tab = Rpt.Tabs("Patients")
                For Each Col In Tab.Columns
                    If Col.FieldFilter_Renamed > 0 Then
                        If Not bPatientPrinted Then
                            vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b PATIENT}", Color.Black, Color.Black, False)
                            bPatientPrinted = True
                        End If

                        vsPrinter.AddTable(sFormat, Rpt.ReportName, Col.SQLWhere, Color.Black, Color.Black, True)

                    End If
                Next Col
                Col = Nothing
                Tab = Nothing

                'Diagnosis
                Dim objTab As ZALRONIXTab
                ' A tab prints only when Dirty. Entity-count filters print only when their index
                ' is positive.
                objTab = gcEMRReportGlobal.GlobalReport.Tabs("Diagnosis")
                If objTab.Dirty Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b DIAGNOSIS}", Color.Black, Color.Black, False)
                    'Entities n time(s)
                    If objTab.NumberOfTimesFilterIndex > 0 Then
                        vsPrinter.AddTable(sFormat, vbNullString, "Number of Entities " & objTab.NumberOfTimesFilter & " " & objTab.NumberOfTimes, Color.Black, Color.Black, False)
                    End If
                    'Selected Filter
                    Call ReportFilterDefinitionColumns(objTab.Columns, sFormat)
                    'SQLS Search Values and Select/Exclude
                    Call ReportFilterDefinition(objTab.SelectedSQLs, sFormat, "Diagnosis")
                End If
                objTab = Nothing
                'Procedure
                objTab = gcEMRReportGlobal.GlobalReport.Tabs("Procedure")
                If objTab.Dirty Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b PROCEDURE}", Color.Black, Color.Black, False)
                    'Entities n time(s)
                    If objTab.NumberOfTimesFilterIndex > 0 Then
                        vsPrinter.AddTable(sFormat, vbNullString, "Number of Entities " & objTab.NumberOfTimesFilter & " " & objTab.NumberOfTimes, Color.Black, Color.Black, False)
                    End If
                    'Selected Filter
                    Call ReportFilterDefinitionColumns(objTab.Columns, sFormat)
                    'SQLS Search Values and Select/Exclude
                    Call ReportFilterDefinition(objTab.SelectedSQLs, sFormat, "Procedure")
                End If
                objTab = Nothing
                'Allergy
                objTab = gcEMRReportGlobal.GlobalReport.Tabs("Allergy")
                If objTab.Dirty Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b ALLERGY}", Color.Black, Color.Black, False)
                    Call ReportFilterDefinitionColumns(objTab.Columns, sFormat)
                    Call ReportFilterDefinitionTab(gcEMRReportGlobal.GlobalReport.Tabs("Allergy"), sFormat, "Allergy")
                End If
                objTab = Nothing

                'Medication
                objTab = gcEMRReportGlobal.GlobalReport.Tabs("Medication")
                If objTab.Dirty Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b MEDICATION}", Color.Black, Color.Black, False)
                    'Entities n time(s)
                    If objTab.NumberOfTimesFilterIndex > 0 Then
                        vsPrinter.AddTable(sFormat, vbNullString, "Number of Entities " & objTab.NumberOfTimesFilter & " " & objTab.NumberOfTimes, Color.Black, Color.Black, False)
                    End If
                    'Selected Filter
                    Call ReportFilterDefinitionColumns(objTab.Columns, sFormat)
                    'SQLS Search Values and Select/Exclude
                    Call ReportFilterDefinition(objTab.SelectedSQLs, sFormat, "Medication")
                End If
                objTab = Nothing

                'Laboratory
                objTab = gcEMRReportGlobal.GlobalReport.Tabs("Laboratory")
                If objTab.Dirty Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b LABORATORY}", Color.Black, Color.Black, False)
                    Call ReportFilterDefinitionColumns(objTab.Columns, sFormat)
                    Call ReportFilterDefinitionTab(gcEMRReportGlobal.GlobalReport.Tabs("Laboratory"), sFormat, "Laboratory")
                End If
                objTab = Nothing

                objTab = gcEMRReportGlobal.GlobalReport.Tabs("Providers")

                If objTab.Dirty Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b PROVIDERS}", Color.Black, Color.Black, False)
                    Call ReportFilterDefinitionColumns(objTab.Columns, sFormat)
                End If
                objTab = Nothing
                'Template
                For c = 1 To GetUpper(gcEMRReportGlobal.GlobalReport.Columns)
                    ' bTemplatesPrinted is never reset, so the TEMPLATES heading appears once
                    ' across all reports.
                    With gcEMRReportGlobal.GlobalReport.Columns(c)
                        ' Non-numeric EntryFilterData counts as no entry filter.
                        If (LCase(.TabName) = "template") AndAlso ((.FilterExp > 0) Or (IsNumeric(.EntryFilterData) AndAlso (CDbl(.EntryFilterData)) > 0)) Then
                            ' Prints the TEMPLATES heading before the first matching template
                            ' column.
                            If Not bTemplatesPrinted Then
                                vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "{\b TEMPLATES}", Color.Black, Color.Black, False)
                                bTemplatesPrinted = True
                            End If

                            vsPrinter.AddTable(sFormat, vbNullString, .ColumnName & " " & ColumnFilterExp(.FilterExp) & " " & .FilterData, Color.Black, Color.Black, False)
                        End If
                    End With
                Next c
            Next Rpt
            Rpt = Nothing

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Prints the saved searches of a Diagnosis, Medication or Procedure tab. For each search it
    ''' lists the looked-up codes, grouped per printed row, then INCLUDE or EXCLUDE and any had /
    ''' not had / never had and time-frame settings.
    ''' </summary>
    Private Sub ReportFilterDefinition(ByVal SelectedSQLs As ZALRONIXSelectedSQLs, ByVal sFormat As String, ByVal strTabName As String)

        Dim SQL As ZALRONIXSelectedSQL
        Dim SearchMsg As String
        Dim SearchColumn As String
        Dim NumberOfColumns As Integer

        Try
            SearchMsg = Nothing
            SearchColumn = Nothing

            ' The tab name picks the label, the result column used to load the search values, and
            ' how many codes share one printed row (20 for diagnosis and procedure, 10 for
            ' medication).
            Select Case strTabName
                Case "Diagnosis" : SearchMsg = "ICD9 code " : SearchColumn = "icd9cm_code_id" : NumberOfColumns = 20
                Case "Medication" : SearchMsg = "NDC code " : SearchColumn = "ndc_id" : NumberOfColumns = 10
                Case "Procedure" : SearchMsg = "CPT4 code " : SearchColumn = "cpt4_code_id" : NumberOfColumns = 20
            End Select

            ' INCLUDE/EXCLUDE prints for every search, even one with empty SQL and so no code
            ' list.
            For Each SQL In SelectedSQLs

                If Len(SQL.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, SearchMsg, Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(SQL.SQL, SearchColumn), sFormat, NumberOfColumns)
                End If

                ' Prints INCLUDE=True or EXCLUDE=True from the search's Include flag.
                vsPrinter.AddTable(sFormat, vbNullString, IIf(SQL.Include, "INCLUDE=True", "EXCLUDE=True"), Color.Black, Color.Black, False)
                If SQL.PatientHaveHad Then
                    vsPrinter.AddTable(sFormat, vbNullString, "PatientHaveHad = Checked", Color.Black, Color.Black, False)
                End If

                If SQL.BeforeAfterIndex > 0 Then
                    ' A BeforeAfterIndex of 1 prints "After"; any other positive value prints
                    ' "Before".
                    vsPrinter.AddTable(sFormat, vbNullString, "Time Frame = " & IIf(SQL.BeforeAfterIndex = 1, "After", "Before"), Color.Black, Color.Black, False)
                End If

                If SQL.YearAgo > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Year = " & SQL.YearAgo, Color.Black, Color.Black, False)
                End If

                If SQL.MonthAgo > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Month = " & SQL.MonthAgo, Color.Black, Color.Black, False)
                End If

                If SQL.DayAgo > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Day = " & SQL.DayAgo, Color.Black, Color.Black, False)
                End If

                If SQL.PatientHaveNotHad Then
                    vsPrinter.AddTable(sFormat, vbNullString, "PatientHaveNotHad = Checked", Color.Black, Color.Black, False)
                End If

                If SQL.PatientHaveNeverHad Then
                    vsPrinter.AddTable(sFormat, vbNullString, "PatientHaveNeverHad = Checked", Color.Black, Color.Black, False)
                End If
            Next SQL

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' For each column of a tab, prints a label and its looked-up values one per row when the
    ''' column name is one of the known lookup columns and it has SQL. Any column with a field or
    ''' date filter also prints its WHERE text.
    ''' </summary>
    Private Sub ReportFilterDefinitionColumns(ByVal objColumns As ZALRONIXColumns, ByVal sFormat As String)

        Dim Col As ZALRONIXColumn

        Try

            For Each Col In objColumns

                If Col.ColumnName = "severity_description" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Severity Description: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "status_description" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Status Description", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "provider_description" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Provider Description: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "description"), sFormat, 1)
                End If

                If Col.ColumnName = "modifier_description" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Modifier Description: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "diagnosis_code" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Diagnosis Code: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "payer_name" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Payer: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "rendering_provider_id" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Rendering Provider: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "prov_data"), sFormat, 1)
                End If

                If Col.ColumnName = "refer_provider_id" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Referal Provider: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "prov_data"), sFormat, 1)
                End If

                If Col.ColumnName = "location_id" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Location: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "lab_id" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Laboratory: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "data"), sFormat, 1)
                End If

                If Col.ColumnName = "ordering_provider" And Len(Col.SQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, mmRowSep & "Ordering Provider: ", Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(Col.SQL, "description"), sFormat, 1)
                End If

                ' Runs for every column, so a lookup column that also has a field filter prints
                ' both its value list and its WHERE text.
                If Col.FieldFilter_Renamed > 0 Or Col.FieldFilterDate_Renamed > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, Col.SQLWhere, Color.Black, Color.Black, False)
                End If


            Next Col

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Prints a tab-level search (Allergy or Laboratory in the shown calls): the label and
    ''' looked-up values, then the same had / not had / time-frame lines as ReportFilterDefinition.
    ''' </summary>
    Private Sub ReportFilterDefinitionTab(ByVal objTab As ZALRONIXTab, ByVal sFormat As String, ByVal strTabName As String)

        Dim SearchMsg As String
        Dim SearchColumn As String
        Dim NumberOfColumns As Integer


        Try

            SearchMsg = Nothing
            SearchColumn = Nothing

            ' An unknown tab name leaves the label and search column empty and NumberOfColumns 0.
            Select Case strTabName
                Case "Allergy" : SearchMsg = "Allergy " : SearchColumn = "description" : NumberOfColumns = 5
                Case "Laboratory" : SearchMsg = "Lab Test " : SearchColumn = "data" : NumberOfColumns = 2
                Case "Providers" : SearchMsg = "Rendering Provider " : SearchColumn = "name" : NumberOfColumns = 1
            End Select


            With objTab

                If Len(.TabSQL) > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, SearchMsg, Color.Black, Color.Black, False)
                    Call PrintArray(gcEMRReportGlobal.G_LoadSearchValues(.TabSQL, SearchColumn), sFormat, NumberOfColumns)
                End If

                If .PatientHaveHad Then
                    vsPrinter.AddTable(sFormat, vbNullString, "PatientHaveHad = Checked", Color.Black, Color.Black, False)
                End If

                If .BeforeAfterIndex > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Time Frame = " & IIf(.BeforeAfterIndex = 1, "After", "Before"), Color.Black, Color.Black, False)
                End If

                If .YearAgo > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Year = " & .YearAgo, Color.Black, Color.Black, False)
                End If

                If .MonthAgo > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Month = " & .MonthAgo, Color.Black, Color.Black, False)
                End If

                If .DayAgo > 0 Then
                    vsPrinter.AddTable(sFormat, vbNullString, "Day = " & .DayAgo, Color.Black, Color.Black, False)
                End If

                If .PatientHaveNotHad Then
                    vsPrinter.AddTable(sFormat, vbNullString, "PatientHaveNotHad = Checked", Color.Black, Color.Black, False)
                End If

                If .PatientHaveNeverHad Then
                    vsPrinter.AddTable(sFormat, vbNullString, "PatientHaveNeverHad = Checked", Color.Black, Color.Black, False)
                End If
            End With

        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Prints the values of varArray in upper case, intNumCodeInRow per row, joined by ";   ".
    ''' Example: five values with two per row print "A;   B", "C;   D", "E". Errors stop the output
    ''' quietly.
    ''' </summary>
    Private Sub PrintArray(ByVal varArray As Object, ByVal sFormat As String, ByVal intNumCodeInRow As Integer)


        Dim r As Integer
        Dim tmpCount As Integer
        Dim strData As String

        Try

            For r = 0 To GetUpper(varArray)
                ' A group starts at index 0 or after a row was printed. An empty first value is
                ' replaced by the next one instead of joined.
                If r = 0 Or Len(strData) = 0 Then
                    strData = varArray(r)
                Else
                    strData = strData & ";   " & varArray(r)
                End If
                'Store intNumCodeInRow entries and then print
                tmpCount = tmpCount + 1
                ' Once the group is full it is printed and the buffer and counter start over.
                If tmpCount = intNumCodeInRow Then
                    vsPrinter.AddTable(sFormat, vbNullString, UCase(strData), Color.Black, Color.Black, False)
                    strData = Nothing
                    tmpCount = 0
                End If
            Next r
            'Print number of entries that wasn't able to group if any.
            If tmpCount > 0 And tmpCount < intNumCodeInRow Then
                ' Prints the last, partly filled group.
                vsPrinter.AddTable(sFormat, vbNullString, UCase(strData), Color.Black, Color.Black, False)
            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns the operator text for a filter expression code. 0 gives an empty string, 1 to 11
    ''' give the operators listed, and any other code returns Nothing, which prints as empty when
    ''' concatenated.
    ''' </summary>
    Function ColumnFilterExp(ByVal i As Integer) As String
        Dim tmpFilter As String = Nothing
        Select Case i
            Case 0 '
                tmpFilter = vbNullString
            Case 1 '=
                tmpFilter = "="
            Case 2 '<>
                tmpFilter = "<>"
            Case 3 '>
                tmpFilter = ">"
            Case 4 '<
                tmpFilter = "<"
            Case 5 'like
                tmpFilter = "Like"
            Case 6 '>=
                tmpFilter = ">="
            Case 7 '<=
                tmpFilter = "<="
            Case 8 'BETWEEN
                tmpFilter = "Between"
            Case 9 'IN
                tmpFilter = "IN"
            Case 10 'NOT IN
                tmpFilter = "NOT IN"
            Case 11 'contains
                tmpFilter = "Contains"
        End Select
        Return tmpFilter
    End Function
End Class
