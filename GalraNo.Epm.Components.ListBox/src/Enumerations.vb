Option Explicit On

Imports System
''' <summary>
''' Default is 0, the value an unset field of this type holds.
''' </summary>
Public Enum AlignConstants
    [Default] = 0
    Left = 1
    Center = 2
    Right = 3
    ' Other versions' names (070 Search.Cpt4Icd9, 035 AlertBox).
    mmLeft = Left
    cmLeftTop = Left
    ' Another version's name (166 SystemSetup).
    LeftTop = Left
    ' Another version's style (100 EligibilityReferral), no counterpart here.
    Flat = 9601
    ' Another version's names (229 ReportsFilter).
    vbLeftJustify = Left
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    BottomLeftBackSlant = 9801
    ModeText = 9802
    VB6 = 9803
    ' Another version's names (184 ReportLibrary).
    TDLeft = Left
    LeftAlign = Left
    AlignLeft = Left
    LeftTopIsZero = Left
    vbAlignNone = [Default]
    ' Person lookup (094): names its screens use.
    None = 9401
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    Dyn_lseLeft = Left
    LeftCenter = Left
    flexAlignLeftTop = Left
    ftlftText = Left
    SS_CELL_ALIGN_RIGHT_VCENTER = Right
    ' Another version's name (010 ReportDesigner).
    LeftJustify = Left
End Enum

''' <summary>
''' Values above zero are single bits, so styles combine with Or and are tested with And.
''' </summary>
Public Enum ColumnStylesEx
    colStyleNone = 0
    colStyleMultiline = 4
    colStyleTooltip = 8
    colstyleWrap = 16
    colStyleLocked = 256
    colStyleKeepPos = 512
    colstyleMerge = &H400
    colstyleMergeInto = &H800
    colStyleRight = &H1000
    cellNormal = &H2000
    colStyleLeft = &H4000
    colStyleCenter = &H8000
    ' Column styles the insurance screens (060 Insurance) set: a hidden column and one that takes
    ' no clicks. No bit above stands for them and ColumnStyle does not act on these bits.
    LBS_HIDE = &H10000
    NGNoClick = &H20000
    ' Sort styles the encounter payer's encounter list (139) sets on its number, balance and age
    ' columns; no bit above stands for them and ColumnStyle does not act on these bits.
    AutoSort = &H40000
    NumericSort = &H80000
End Enum

''' <summary>
''' No member has the value 1.
''' </summary>
Public Enum HeaderStyles
    Left = 0
    Center = 2
    Right = 3
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    Auto = 9801
    ' Person lookup (094): names its screens use.
    LabelHdr = 9401
    Text = 9402
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    HLeftStyle = Left
    csLeftAligned = Left
    HCenterStyle = Center
    CheckBox = 200001
    ComboBox = 200002
    csRotated90 = 200003
End Enum


Public Enum ListBoxAreaType
    constLabel = 0
    constPlusMinus = 1
    constTree = 2
    constButton = 3
    constItem = 4
    constText = 5
    constColumn = 6
    constRowColumn = 7
    constRow = 8
    constCellText = 9
    constCellGraphic = 10
    constColumnRes = 11
End Enum

''' <summary>
''' Another version's names (216 Search) for the areas ItemClick reports: a click on a column's
''' header (constColumn), and on an item (constText).
''' </summary>
Public Enum HitTestConstants
    ssHitCellContent = ListBoxAreaType.constColumn
    ssHitCol = ListBoxAreaType.constText
End Enum

''' <summary>
''' Another version's names (010 ReportDesigner) for the areas ItemClick reports: a column's header, a
''' cell's picture and a cell's text.
''' </summary>
Public Enum Area
    ngArMSHierarchyCell = ListBoxAreaType.constColumn
    ngArMSHierarchyCellPicture = ListBoxAreaType.constCellGraphic
    ngArCellText = ListBoxAreaType.constCellText
End Enum

''' <summary>
''' Bit values, so buttons held together combine with Or.
''' </summary>
Public Enum ListBoxButton
    constLeftButton = 1
    constRightButton = 2
    constMiddleButton = 4
End Enum


''' <summary>
''' Another version's column styles (200 Preferences): a hidden column (LBS_HIDE), and an edit-combo
''' and a text-sort column with bits of their own, which ColumnStyle does not act on. They combine with Or.
''' </summary>
Public Enum ListBoxColumnStyleConstants
    lsColHidden = ColumnStylesEx.LBS_HIDE
    lsColEditCombo = &H100000
    lsColSortText = &H200000
End Enum

Public Enum ListBoxGridStyleConstants
    gridNone = 0
    gridBoth = 1
    gridVert = 2
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    lsGridBoth = gridBoth
End Enum


Public Enum ListBoxHeaderAppearance
    headerNone = 0
    headerButton = 1
    headerText = 2
    ' Another version's names (216 Search): no header, and raised (button) headers.
    lbHeaderNone = headerNone
    lbHeaderBeveled = headerButton
    ' Another version's names (166 SystemSetup): unset, flat text headers, and raised headers.
    [Default] = headerNone
    No3D = headerText
    Etched = headerButton
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    pHeader_Multiline = 9801
    ' Another version's names (229 ReportsFilter).
    Outlook2007 = 9901
    ' Person lookup (094): names its screens use.
    blnFlat = headerText
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    None = headerNone
    Flat = headerText
    eFlat = headerText
    HDR_Flat = headerText
    Plain = headerText
    Static3D = headerButton
    lsHdrFlatWithButtons = 200001
End Enum


Public Enum ListBoxItemStyles
    itemStyleFixed = 0
    itemStyleVariable = 1
    ' Another version's names (166 SystemSetup): one line a row.
    [Default] = itemStyleFixed
    Row = itemStyleFixed
End Enum


Public Enum ListBoxScrollBarConstants
    scrollNone = 0
    scrollHorz = 1
    scrollVert = 2
    scrollBoth = 3
    scrollHorzDis = 4
    scrollVertDis = 5
    scrollBothDis = 6
    scrollVertOnly = 7
    scrollNoneReally = 8
    ' Another version's names (229 ReportsFilter).
    sbVertical = scrollVert
    ' Person lookup (094): names its screens use.
    ListBoxScrollBarHorizontal = scrollHorz
    sbBoth = scrollBoth
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    Neither = scrollNone
    eSBNone = scrollNone
End Enum


''' <summary>
''' Bit masks. Shift plus Ctrl is 1 Or 2 = 3.
''' </summary>
Public Enum ListBoxShift
    constShiftMask = 1
    constCtrlMask = 2
    constAltMask = 4
End Enum


''' <summary>
''' Apart from sortEvent and sortEventCell, even values ascend and odd values descend.
''' </summary>
Public Enum ListBoxSort
    sortAscending = 0
    sortDescending = 1
    sortAscItemData = 2
    sortDscItemData = 3
    sortAscItemDataFloat = 4
    sortDscItemDataFloat = 5
    sortEvent = 6
    sortEventCell = 7
    sortAscCellItemData = 8
    sortDscCellItemData = 9
    sortAscItemDataString = 10
    sortDscItemDataString = 11
    ' Another version's name (216 Search): the cell text, ascending.
    lbSortText = sortAscending
    ' Another version's names (120 ProviderLookup): the cell text, ascending and descending.
    ngLBAscending = sortAscending
    ngLBDescending = sortDescending
    ' Another version's name (166 SystemSetup): the cell text, ascending.
    ecAlphabetic = sortAscending
    ' Person lookup (094): names its screens use.
    lbLabelSorting = 9401
    lbNumericSorting = 9402
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    lbsAscending = sortAscending
    mmSortStringAscending = sortAscending
    mmSortStringDescending = sortDescending
    ' Another version's names (010 ReportDesigner).
    ngListBoxSortAscending = sortAscending
    ngListBoxSortDescending = sortDescending
    lbSortAscending = sortAscending
    lbSortDescending = sortDescending
End Enum

Public Enum ListboxNoFocusStyle
    noFocusKeepSel = 0
    noFocusFrame = 1
    noFocusNothing = 2
    ' Another version's name (216 Search): no highlight kept once focus leaves.
    lbNoHighlight = noFocusNothing
    ' Another version's name (166 SystemSetup): the selection stays shown once focus leaves.
    ShowInvisible = noFocusKeepSel
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    Disabled = 200001
End Enum

Public Enum ListboxSelectStyle
    selectAll = 0
    selectText = 1
    selectCell1 = 2
    selectCellCurrent = 3
    ' Another version's name (166 SystemSetup): the whole row is highlighted.
    FullRowHilight = selectAll
    ' Another version's style (184 ReportLibrary), no counterpart here.
    MultiSelectSimple = 18401
    ' Another version's names (229 ReportsFilter).
    Region = 9901
    lsHighlightCellText = 9902
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    [Dim] = 200001
End Enum


Public Enum ListboxTreeLineStyle
    treeNone = 0
    treeShown = 1
    treeDotted = 2
    treeDotted0 = 3
    ' Another version's name (166 SystemSetup).
    TreeLines = treeShown
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    Dots = treeDotted
    TREE_LINE_OS = 200001
End Enum


''' <summary>
''' buttonsAll and buttonAll share the value 2, so either name means the same setting.
''' </summary>
Public Enum ListboxButtonStyle
    buttonsNone = 0
    buttons1 = 1
    buttonsAll = 2
    buttonAll = 2
    ' Another version's name (166 SystemSetup): expand buttons on every parent.
    ShowButtons = buttonsAll
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    CheckBox = 200001
End Enum

''' <summary>
''' No member is 0, so an unset field matches no name.
''' </summary>
Public Enum PictureHAlignments
    Left = 1
    Center = 2
    Right = 3
    ' Another version's name (216 Search).
    lbCenter = Center
    ' Another version's names (166 SystemSetup).
    ccHLeft = Left
    ccHRight = Right
    ' Another version's names (229 ReportsFilter).
    lsHACenter = Center
    ' Person lookup (094): names its screens use.
    PicCenter = Center
    PictureLeft = Left
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    HALeft = Left
    HACenter = Center
    NGEPMPicAlignCenter = Center
    lbCenterPicture = Center
    mmCenter = Center
    phCenter = Center
End Enum

''' <summary>
''' The kinds of data UpdateDataType gives a column: text, or whole numbers held as Decimal.
''' </summary>
Public Enum DataType
    ckDataTypeText = 0
    ckDataTypeInteger = 1
End Enum

''' <summary>
''' Another version's column styles (100 EligibilityReferral): a plain text column.
''' </summary>
Public Enum NGEPMCLBSTYLE
    ngeStyleLetter = ColumnStylesEx.colStyleNone
End Enum
