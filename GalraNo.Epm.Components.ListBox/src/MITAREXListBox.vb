' Declares the COM-visible list box control: its COM identity, the events it raises and the
' instance state it keeps. Events come in two sets: one implements the members of IListBoxEvents,
' the other uses separate ActiveX-style delegate signatures. The fields hold grid, timer,
' selection, sort, scroll, drag and styling state. The grid, the DataSet, three timers and the
' header creation filter are declared WithEvents, so handlers can bind to them through Handles
' clauses.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports SysInfo = System.Windows.Forms.SystemInformation
Imports System.Runtime.InteropServices

Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports UltraGridKeyActionMappings = Infragistics.Win.UltraWinGrid.UltraGridAction

#End Region

<Microsoft.VisualBasic.ComClass(MITAREXListBox.ClassId, MITAREXListBox.InterfaceId, MITAREXListBox.EventsId)>
Public Partial Class MITAREXListBox
	Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl

	Implements System.ComponentModel.ISupportInitialize,
			   IListBoxEvents

	#Region " Class Constants "

	''' <summary>
	''' These are passed to the ComClass attribute as the class, interface and events identifiers,
	''' so COM clients register and bind against them. Changing any one changes the identity those
	''' clients see.
	''' </summary>
	Public Const ClassId As System.String = "10b47c3b-c18e-44fa-a480-12262fcc1cd5",
					InterfaceId As System.String = "4c24e93f-db32-4810-ac1f-cb0ee85f26c4",
					EventsId As System.String = "95e3a03e-4a7d-418c-9aa4-eb2fdd36f758"

	#End Region

	#Region " Implemented Control Event Declaration "

	''' <summary>
	''' These take the handler types of IListBoxEvents, which pass the list box as sender. LBItemClick,
	''' LBItemDblClick, LBClick, LBKeyDownEvent, LBKeyUpEvent and LBMouseUp are declared beside the code
	''' that raises them.
	''' </summary>
	Public Event LBMouseMove As IListBoxEvents.LBMouseMoveEventHandler Implements IListBoxEvents.LBMouseMove
	''' <summary>
	''' Each Implements clause binds the event to the matching IListBoxEvents member, so a caller
	''' holding the interface reaches the same event as a caller holding the class.
	''' </summary>
	Public Event LBDragDrop As IListBoxEvents.LBDragDropEventHandler Implements IListBoxEvents.LBDragDrop
	Public Event LBMouseDown As IListBoxEvents.LBMouseDownEventHandler Implements IListBoxEvents.LBMouseDown
	Public Event LBDragStarting As IListBoxEvents.LBDragStartingEventHandler Implements IListBoxEvents.LBDragStarting
	Public Event LBColumnsReordered As IListBoxEvents.LBColumnsReorderedEventHandler Implements IListBoxEvents.LBColumnsReordered
	Public Event LBColumnSize As IListBoxEvents.LBColumnSizeEventHandler Implements IListBoxEvents.LBColumnSize
	Public Event LBCaretChange As IListBoxEvents.LBCaretChangeEventHandler Implements IListBoxEvents.LBCaretChange

	#End Region

	#Region " ActiveX Control Event Declaration "
	' Same events as above, except exposed as ActiveX events, with the signatures of the event delegates

	Public Event CaretChange As CaretChangeEventHandler
	Public Event ColumnSize As ColumnSizeEventHandler
	Public Event ColumnsReordered As ColumnsReorderedEventHandler
	Public Event DragStarting As DragStartingEventHandler
	Public Event ToolTipCell As ToolTipCellEventHandler
	Public Event ItemClick As ItemClickEventHandler
	''' <summary>
	''' Shadows hides the inherited Control event of the same name, so code typed as this class gets
	''' this delegate signature. Code that holds the control through a base-class reference still
	''' reaches the inherited event instead.
	''' </summary>
	Public Shadows Event MouseDown As MouseDownEventHandler
	Public Shadows Event MouseMove As MouseMoveEventHandler
	Public Shadows Event KeyPress As KeyPressEventHandler
	Public Event KeyDownEvent As KeyDownEventEventHandler
	Public Event DragDropEvent As DragDropEventEventHandler
	Public Event DragOverEvent As DragOverEventEventHandler
	Public Event SortCompare As SortCompareEventHandler
	Public Event AfterEdit As AfterEditEventHandler
	Public Event CEChange As CEChangeEventHandler
	Public Event CEKeyPress As CEKeyPressEventHandler
	Public Event CEKeyDown As CEKeyDownEventHandler
	Public Event PostEdit As PostEditEventHandler
	Public Event ToolTipColumn As ToolTipColumnEventHandler
	Public Event BeforeCellActivate As BeforeCellActivateEventHandler
	Public Shadows Event MouseEnter As MouseEnterEventHandler

	#End Region


	#Region " Member Variables "

	Private Const TWIPS_2_PIXELS_TOKEN As System.String = "PX56"


	#Region " Private Instance Management Objects "
	Private mcMisc As MITAREXMisc
	Private mcODBC As NGEPMCDB

	#End Region

	''' <summary>
	''' WithEvents lets Handles clauses attach to the DataSet's events. Assigning a new DataSet
	''' moves those handlers to it, and assigning Nothing detaches them.
	''' </summary>
	Private WithEvents m_dsData As DataSet


	Private m_htRelationTables As Hashtable

	Private m_bAutoRespond As Boolean

	''' <summary>
	''' Created with the instance, so it exists before the constructor body runs, unlike most
	''' reference fields here, which stay Nothing until assigned.
	''' </summary>
	Private m_htColStyles As New Hashtable

	Private Const mmInternalError As String = "Internal error: Invalid object passed to Listbox class."

	''' <summary>
	''' Stays Nothing until the array is sized, so reading it before that point throws.
	''' </summary>
	Private maiColumnCounter() As Integer

	Private mbCheckBox As Boolean
	Private miCheckBoxColumn As Integer

	Private mpChecked As System.Drawing.Image
	Private mpUnChecked As System.Drawing.Image

	Private msProductID As String
	Private mbFontStrikeThru As Boolean
	Private miScrollBars As Integer

	Private Const ngICS As Integer = 11
	Private miSavedSortColumn As Integer
	Private miSavedSortOrder As Integer

	Private m_bFlybyHighlight As Boolean

	Private mcolSortCol As Collection

	#Region " Moved from UI/ListBoxConstants.vb "

	''' <summary>
	''' WithEvents lets grid events such as clicks, key presses and cell changes be handled through
	''' Handles clauses. Replacing the grid reference rewires those handlers to the new grid.
	''' </summary>
	Private WithEvents grd As UltraGrid

	Private msMessageBoxTitle As String
	Private m_ltls As ListboxTreeLineStyle
	Private m_lbs As ListboxButtonStyle
	Private m_lss As ListboxSelectStyle
	Private m_lnfs As ListboxNoFocusStyle

	Private miCaretIndex As Integer
	Private mbCanDrag As Boolean
	Private miLastRowClickIndex As Integer
	Private mbMouseDown As Boolean
	Private mbLeftButtonClick As Boolean

	Private WithEvents aCheckBoxOnHeader_CreationFilter As CheckBoxOnHeader_CreationFilter
	Private GridCreationFilter As Single_Column_Header_At_Top_Creation_Filter
	Private mbSendClick As Boolean

	Private mbIgnoreSearchEvents As Boolean
	Private mbOnlyDrawVertBorders As Boolean

	''' <summary>
	''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch the grid
	''' directly. It raises nothing until it is enabled.
	''' </summary>
	Private WithEvents tmrFireActivate As System.Windows.Forms.Timer


	Private components As System.ComponentModel.IContainer

	#End Region

	''' <summary>
	''' Like the other two timers, this is declared WithEvents so its Tick handler attaches through
	''' a Handles clause. It fires on the UI thread.
	''' </summary>
	Private WithEvents tmrClick As Timer

	Private mbLoading As Boolean

	Private WithEvents tmrEnableEvents As Timer

	Private mMainCreationFilter As MainCreationFilter

	#End Region

	#Region " Member Variables which appear in properties window "


	Private mbUseManualScrolls As Boolean

	Private mbUseBeginEndUpdate As Boolean
	Private mbHotTracking As Boolean

	Private miListIndex As Integer
	Private msLastKeyGetRowsByKey As System.String
	Private mrowLastGetRowsByKey As UltraGridRow

	Private mbBulkUpdate As Boolean

	Private mbItemMoved As Boolean
	Private mbNeedToResetIndexes As Boolean

	Private mbNoFocusSelect As Boolean
	''' <summary>
	''' Color fields start as Color.Empty until assigned, and this is distinct from any real color
	''' such as Black.
	''' </summary>
	Private mclrSelectFore As Color
	Private mbSelectColorSet As Boolean
	Private mclrSelectBack As Color

	Private miDragIcon As Image

	Private miColSearchColumn As Integer

	Private miLastParent As Integer
	Private miLastKey As Integer
	Private miStringCol As Integer
	Private miRowId As Integer

	Private miLastParentAddedTo As Integer

	Private mbDoSort As Boolean

	Private miCurPos As Integer

	Private mctlMenu As MITAREXPopupMenuList

	Private mclrOdd As Color

	Private mbLabelBar As Boolean
	Private miSplitColumn As Integer
	Private miLabelOffset As Integer
	Private mscrlLeft As HScrollBar
	Private mscrollBars As ListBoxScrollBarConstants

	Private miColHeaderAppearance As ListBoxHeaderAppearance

	Private miColHeaderHeight As Integer
	Private mbShowHeaders As Boolean
	Private mscrlRight As HScrollBar
	Private mhshLeftSplitColumnsToRealColumns As Hashtable
	Private mhshRightSplitColumnsToRealColumns As Hashtable
	Private mclrEven As Color

	Private miColSel As Integer
	''' <summary>
	''' Shared, so one value is seen by every instance of the control. It starts as False when the
	''' class is first used.
	''' </summary>
	Private Shared _bbpHeaderEnabledCheck As Boolean = False

	Private malDelChildrenRows As ArrayList
	''' <summary>
	''' Unlike the constants nearby, these two column names are per-instance fields, so one instance
	''' could change its own without affecting the others.
	''' </summary>
	Private LEDGER_DESC_COL As String = "__ledger_desc"
	Private LEDGER_ASC_COL As String = "__ledger_asc"

	''' <summary>
	''' The initializer runs as part of construction after the base constructor, so the item
	''' collection gets a reference to this control before the constructor body has run.
	''' </summary>
	Private m_oListItems As New NGEPMListItems(Me)

	Private miListIndexReset As Integer
	Private malReIndex As ArrayList
	Private mbEnabled As Boolean

	Private mbMultiSelect As Boolean
	Private m_itemStyle As ListBoxItemStyles

	Private moPrevCellValue As String

	Private mptClick As Point
	Private mptCurrent As Point
	Private msItemClickButton As Short
	Private miItemClickCol As Integer

	Private miLastCellActive As Integer
	Private miLastRowActive As Integer

	Private mimgExpandImageLeaf As Image
	Private mimgExandImageExpanded As Image
	Private mimgExandImageCollapsed As Image

	Private mbExpandableImage As Boolean

	Private mbReorderColumns As Boolean
	Private mGridStyle As ListBoxGridStyleConstants
	Private mbCellEventHandling As Boolean
	Private mbAutoKeySearch As Boolean
	Private lastFirstRow As UltraGridRow
	Private mbNoRowBorders As Boolean
	Private mbChgEntryMode As Boolean

	''' <summary>
	''' Compile-time constant, so its value is fixed into every use and cannot change at run time.
	''' </summary>
	Private Const MIN_ROW_HEIGHT As Integer = 13

	''' <summary>
	''' Despite the constant-style name, this is an ordinary instance field and starts at zero until
	''' assigned.
	''' </summary>
	Private DEFAULT_COL_WIDTH As Integer
	Private Const MIN_HEADER_HEIGHT As Integer = 16
	Private SortAcending As Boolean
	Private miCellEditLimit As Integer
	Private mcmCharMode As CharModes

	Private mrowPreviousTreeRow As UltraGridRow

	Private mbAutoIndexResetTopDown As Boolean
	Private miSearchListTreeFound As Integer
	Private mstrCharSearch As String

	Private mbFirstTimeActiveRow As Boolean

	Private miRowHeight As Integer
	''' <summary>
	''' Shared and created once for the class, so every instance refers to the same object.
	''' </summary>
	Private Shared moNullImage As New MITAREXNullImage
	Private mbIsSizing As Boolean

	Private mbDoingPosChanged As Boolean

	Private mbNeedToSort As Boolean
	Private miListSortIndex As Integer

	Private miActiveCell As Integer
	Private mbColPosChanged As Boolean


	#End Region

End Class
