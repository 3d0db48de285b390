Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports System.Text
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc

Imports GalraNo.Epm.Base
Imports GalraNo.Shared.ReportSnapshot
Imports System.Runtime.InteropServices

Partial Public Class frmRptDesigner
	Inherits NGEPMBaseForm

	Private moStatusInfo As GalraNo.Epm.Components.Misc.MITAREXStatusInfo

	''' <summary>
	''' These messages are shown to users; each internal error ends with a new line and a request to
	''' contact technical support.
	''' </summary>
	Const mmMsgAskRemoveCol As String = "Do you want to remove this column from the report?"
	Const mmMsgToolbarErr As String = "Internal reporting error.  Unable to setup report toolbar." & vbNewLine & "Please contact technical support."
	' CR10148
	Const mmMsgGroupBy As String = "Current database does not support calculations on the amount of columns you have selected." & vbNewLine & "Please remove one or more columns from the column list and try again."

	Private Const mmMinHeight As Short = 300
	Private Const mmMinWidth As Short = 400
	''' <summary>
	''' Tool indexes run 0 to 19 with no gaps, so a new tool needs its own index and an updated
	''' mmNumToolButtons.
	''' </summary>
	Private Const mmToolPrint As Short = 0
	Private Const mmToolGanttChart As Short = 1 ' Not used in FP
	Private Const mmToolPreview As Short = 2
	Private Const mmToolSave As Short = 3
	Private Const mmToolFilter As Short = 4
	Private Const mmToolOptions As Short = 5
	Private Const mmToolHeader As Short = 6
	Private Const mmToolResize As Short = 7
	Private Const mmToolFind As Short = 8
	Private Const mmToolRefresh As Short = 9
	Private Const mmToolTasks As Short = 10 'Not used in FP but supposed to be after find
	Private Const mmToolGraph As Short = 11
	Private Const mmToolExportExcel As Short = 12
	Private Const mmToolExportHTML As Short = 13
	Private Const mmToolExportASCII As Short = 14
	Private Const mmToolSaveSnapshot As Short = 15
	Private Const mmToolForms As Short = 16 'Not used in FP
	Private Const mmToolLabels As Short = 17 'Not used in FP
	Private Const mmToolLetters As Short = 18 'Not used in FP
	Private Const mmToolClose As Short = 19

	''' <summary>
	''' This is the highest index, not the count: indexes 0 to 19 give 20 buttons.
	''' </summary>
	Private Const mmNumToolButtons As Short = 19 'index 0 - 19  'Not used in FP
	Private Const mmIconSplitterWidth As Short = 20
	Private Const mmDefaultColWidth As Short = 1000
	Private Const mmDefaultColumn As Short = 1
	Private Const mmLeftAlignColumn As Short = 1

	Private Const mmCell As Short = 0
	Private Const mmRow As Short = 1
	Private Const mmColumn As Short = 2
	Private Const mmReport As Short = 3
	Private Const mmSub As Short = 4
	Private Const mmTotal As Short = 5
	Private Const mmIndent As Short = 6

	Dim DKGREEN As System.Drawing.Color = Drawing.Color.DarkGreen

	' Build percentage constants
	Public Enum PercentValueType As Short
		'*[Numbers 1 to MAXCOLS are stored in the column fields]*
		'Initialized
		mmValueTypeNONE = 0
		''' <summary>
		''' Values from 900 up keep subtotal and total apart from the column numbers 1 to MAXCOLS
		''' held in the same fields, so MAXCOLS must stay below 901.
		''' </summary>
		mmValueTypeSubtotal = 901 'Value Types are 900+
		mmValueTypeTotal = 902
	End Enum
	''' <summary>
	''' VB arrays take an upper bound, so this holds 14 entries, indexes 0 to 13.
	''' </summary>
	Dim maudtPercentColumnSourceColumns(13) As PercentColumnSourceColumns

	'New Reports
	Private mcTrans As New MITAREXTransType
	Private mcOrigTrans As New MITAREXTransType 'Not used in FP

	'Report SQL results
	Dim miNumCols As Short
	Dim mlNumRows As Integer

	''' <summary>
	''' Stays Nothing until results are loaded, so readers must check for Nothing before taking
	''' bounds.
	''' </summary>
	Private masSQLData(,) As String = Nothing
	Private masCalcData(,) As String 'Not used in FP

	Private macTransRptTS() As MITAREXTransTSType 'Not used
	Private mbBLFilter As Boolean 'Not used
	Private miRecordSets As Short 'Not used

	'**[Row Resizing Vars]**
	Private mlResizeCol As Integer
	''' <summary>
	''' Mouse position kept between mouse events while a column is dragged to a new width.
	''' </summary>
	Private mfMousePos As Single

	Private mbLoading As Boolean 'Not used in FP
	Private mbSubTotal As Boolean
	Private mbRptTotal As Boolean
	Private mbGroupBy As Boolean 'Not used in FP
	Private mbRepeatingCols As Boolean
	Private mlPreSQLCount As Integer
	Private mlFinalSQLCount As Integer


	'Filter SQL vars 'not used in FP
	Private maiSpreadCols() As Short
	Private masOldNames() As String
	Private masNewNames() As String
	Private masFilterWhere() As String
	Private mayFilterSQLType() As Byte
	Private macFilterSQL() As MITAREXTransTSType

	' PVCS005 ********************************************************
	' These are used in order to see what columns are being used for
	' filtering without disturbing the original columns set up by
	' the user
	Private macFilterFields() As MITAREXRptFilterFields
	Private macColumns() As MITAREXReportColumns
	Private macFilterColumns() As MITAREXReportColumns
	' PVCS005 ********************************************************

	Private macAddendum() As MITAREXRptAddendum
	Private macTempTbls() As BelraVo
	Private mcRptProps As MITAREXRptProperties
	Private macReorderedColumns() As MITAREXReportColumns 'Not used in FP

	Private msCaption As String
	Private miNextFlow As Short 'Not used in FP
	Private mbDisplayFilter As Boolean
	Private mbAllowToggleDetailAndTotalsOnly As Boolean
	Private mlTotalsOnlyRowCount As Integer
	Private mlFinalTotalCount As Integer
	Private masTotalsOnlyCounts() As String
	Private miGroupbyCol As Short
	Private mbUncommitted As Boolean
	Private mbEscapeKey As Boolean
	Private mbEnableMDIExtender As Boolean
	Private mbOverrideMaxAgeNbr As Boolean
	Private mbPracNameExistsOnReport As Boolean

	Private mbExitOnCSVExport As Boolean
	Private mbRunFromReportServer As Boolean = False
	''' <summary>
	''' For the default application domain, FriendlyName is the executable's file name.
	''' </summary>
	Private msAppName As String = AppDomain.CurrentDomain.FriendlyName() ' Return name of current application

	Private mbReRunAuditRpt As Boolean = False


	''' <summary>
	''' These start as empty two-dimensional arrays rather than Nothing, so GetUpperBound returns -1
	''' before any snapshot data exists; masSQLDataSnapshot starts as Nothing instead.
	''' </summary>
	Private macHeaderSnapshot(,) As String = New String(-1, -1) {}
	Private macFooterSnapshot(,) As String = New String(-1, -1) {}
	Private macAddendumSnapshot(,) As String = New String(-1, -1) {}
	Private masSQLDataSnapshot(,) As String = Nothing

	Private mnuPopup As MITAREXPopupMenuList = New MITAREXPopupMenuList
	Private mnuFont As MITAREXPopupMenuList = New MITAREXPopupMenuList

	''' <summary>
	''' 1 by 1 bitmaps so these images are not Nothing before real ones are assigned.
	''' </summary>
	Private pDrill As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
	Private pSplit As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
	Private pPoint As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)

	Private mcReportMisc As MITAREXReportMisc
	Private mcHeader As MITAREXReportHeader
	Private mcFooter As MITAREXReportFooter
	Private mcReportFunctions As MITAREXReportFunctions
	Private mcReportFilter As MITAREXReportFilter

	Private mbUseF1Export As Boolean
	Private moRptDesignerParent As Object
	Private mbLargeRptBypass As Boolean = False 'Forces "Test" to view reports that exceed the max amount of recordsets
	Private miLargeRptFloor As Integer = 0 'By default, the report designer will limit up to 10,000 results. This is only used for "couplets"

	Private moReportSnapshot As NGSnapshot
	Private mbIsReportSnapshot As Boolean = False

#Region "CR12548 - Background Worker to search numbers in Report Designer"
	Dim bDMrptCancel As Boolean
	Dim sStartTime As String
	Dim miColumns As Short
	Dim msDateTime As String
	Dim mbReSaveReport As Boolean
	Dim mbAutoFlow As Boolean
	Private msButtonType As String
	Private mbBBPIsSaveSnapshot As Boolean = False
	Private msBBPSnapshotDescription As String = String.Empty

	Dim builder As New StringBuilder()

	Dim WithEvents cSysForms As MITAREXSystemForms = Nothing
#End Region

End Class
