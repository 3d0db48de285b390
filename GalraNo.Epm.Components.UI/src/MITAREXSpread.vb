' Wraps a FarPoint Spread grid (spreadCtl and its sheet) in a UserControl and exposes a
' cursor-style API. Callers set Row and Col, plus Row2 and Col2 with BlockMode, then read or write
' properties that act on that cell or block. GetSelectedCells turns the cursor into a cached list
' of cells, growing the sheet when needed, and most type, text, color, border and lock properties
' loop over that list. Sheet row 0 is kept hidden, and column 0 too once MaxCols is set; through
' the API, row 0 and column 0 address the column header and the row header, which is why MaxRows,
' MaxCols, RowsFrozen and ColsFrozen are offset by one. Handlers for the inner grid's events turn
' them into this control's own events using the nested argument classes, and a few behaviors
' switch on a method name read from the call stack or on a flag derived from the operating system
' name.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MITAREXSpread
    Inherits System.Windows.Forms.UserControl
    Implements System.ComponentModel.ISupportInitialize

#Region "Private variables"
    ''' <summary>
    ''' Starts True, but the constructor overwrites it with the inner grid's own Enabled state
    ''' before disabling the grid; only the constructor writes it.
    ''' </summary>
    Private mbEnabled As Boolean = True
    ''' <summary>
    ''' One renderer object is installed as the default for both the column and the row headers, so
    ''' HeaderColor changing its top and bottom colors recolors both headers at once.
    ''' </summary>
    Private mghr As New FarPoint.Win.Spread.CellType.GradientHeaderRenderer 'Gradient header Renderer
    ''' <summary>
    ''' Sized to two slots in the constructor; only index 1 is filled (column 0, ascending) and
    ''' index 0 stays Nothing.
    ''' </summary>
    Private maSortInfo() As FarPoint.Win.Spread.SortInfo
    Private msTypeButtonText As String
    ''' <summary>
    ''' True when the operating system's full name contains "2008 r2", or when reading that name
    ''' throws. It makes combo lists editable in TypeComboBoxList and TypeComboBoxString and turns
    ''' the combo editor into a drop-down list in spreadCtl_EditModeOn.
    ''' </summary>
    Private mbRemoteAppWorkaround As Boolean = False
    Private msPrintHeader As String = String.Empty
    Private msPrintFooter As String = String.Empty
    ''' <summary>
    ''' Last value given to PrintType; only the cell-range value is pushed into mPrintInfo.
    ''' </summary>
    Private mPrintTypeConstants As PrintTypeConstants = PrintTypeConstants.PrintTypeAll
    ''' <summary>
    ''' Attached to the sheet as its PrintInfo in the constructor; PrintHeader, PrintFooter and
    ''' PrintType write into this object afterwards.
    ''' </summary>
    Private mPrintInfo As New FarPoint.Win.Spread.PrintInfo
    ''' <summary>
    ''' Row bounds for range printing. They reach mPrintInfo only inside the PrintType setter, so
    ''' PrintRowStart and PrintRowEnd must be set before PrintType is set to PrintTypeCellRange.
    ''' </summary>
    Private miPrintRowStart As Integer
    Private miPrintRowEnd As Integer
    Private mprintmar As New FarPoint.Win.Spread.PrintMargin
    ''' <summary>
    ''' Method name captured from the call stack in the constructor; TypeComboBoxList,
    ''' spreadCtl_GotFocus and spreadCtl_EnterCell compare it with fixed method names to switch
    ''' behavior.
    ''' </summary>
    Private msCallingMethodName As String = String.Empty
    ''' <summary>
    ''' True until EndInit runs; while it is True the EditModePermanent setter drops every
    ''' assignment, so values set during designer initialization never reach the grid.
    ''' </summary>
    Private mbInitializing As Boolean = True
    ''' <summary>
    ''' When True, GetSelectedCells takes row 0 from the column header's cells instead of the hidden
    ''' sheet row 0.
    ''' </summary>
    Private mbColHeaderIsRow0 As Boolean = False
    Private miRowHeaderCols As Integer = 0
    ''' <summary>
    ''' Last values given to ProcessTab and ProcessShiftTab; their setters also rewrite the grid's
    ''' input maps.
    ''' </summary>
    Private mbProcessTab As Boolean
    Private mbProcessShiftTab As Boolean
    Private miAction As Integer = 0
    ''' <summary>
    ''' Widens the cursor from the single cell (miRow, miCol) to the block ending at (miRow2,
    ''' miCol2) in GetSelectedCells and GetBlockCells. It also picks the block branches of
    ''' ColHidden, RowHidden, Font, ForeColor and BackColor.
    ''' </summary>
    Private mbBlockMode As Boolean = False
    Private miDestCol As Integer = -1
    Private miDestRow As Integer = -1
    ''' <summary>
    ''' Cursor cell and block corner used by almost every property. A negative miRow or miCol makes
    ''' GetSelectedCells cover every row or column from 1 to the last. The constructor sets all four
    ''' to -1, so until Row and Col are set, cell properties act on every cell from row 1 and column
    ''' 1 on.
    ''' </summary>
    Private miCol As Integer = 0
    Private miCol2 As Integer = 0
    Private miRow2 As Integer = 0
    Private miRow As Integer = 0
    ''' <summary>
    ''' Color.Empty marks a color not captured yet, and the GridColor getter then copies the
    ''' horizontal grid line color. GridShowVert and GridShowHoriz build new grid lines with this
    ''' field's value.
    ''' </summary>
    Private mclrGridColor As Color = Color.Empty
    Private miBorderType As Integer = 0
    ''' <summary>
    ''' Class-level loop counters. ColHidden's block loop also writes miCol on every pass, so after
    ''' it runs miCol equals the last column it showed or hid.
    ''' </summary>
    Private iTempRow As Integer
    Private iTempCol As Integer
    ''' <summary>
    ''' Font remembered from the last block-mode or whole-sheet Font assignment; in block mode the
    ''' Font getter falls back to it for a selected cell that has no font of its own.
    ''' </summary>
    Private mfntBlock As System.Drawing.Font = Font
    ''' <summary>
    ''' Cells of the last range GetSelectedCells built; callers iterate this very list object.
    ''' </summary>
    Private moBlockCells As New List(Of FarPoint.Win.Spread.Cell)
    ''' <summary>
    ''' Cache key for moBlockCells (start row, end row, start column, end column). GetSelectedCells
    ''' never computes a negative start, so the initial -2 and the -99 written by ClearCache cannot
    ''' match, and the next call rebuilds the list.
    ''' </summary>
    Private miPrevRow As Integer = -2
    Private miPrevRow2 As Integer = -2
    Private miPrevCol As Integer = -2
    Private miPrevCol2 As Integer = -2
    Private miUnitType As Integer = 0
    ''' <summary>
    ''' Last value given to Redraw; False means layout of the inner grid is suspended.
    ''' </summary>
    Private mbRedraw As Boolean = False
    ''' <summary>
    ''' Default 255; kept by TypeMaxEditLen, which also applies it as MaxLength to the selected text
    ''' cells.
    ''' </summary>
    Private miTypeMaxEditLen As Integer = 255
    ''' <summary>
    ''' Set by TextAlignTop; when True, the Text setter top-aligns the cell it has just written.
    ''' </summary>
    Private mbTextAlignTop As Boolean = False
    ''' <summary>
    ''' Target of the last SetActiveCell call, applied to the sheet when tmrSetActiveCell ticks.
    ''' </summary>
    Private miColActive, miRowActive As Integer
    ''' <summary>
    ''' One-shot timer. SetActiveCell starts it with a 1 ms interval, and its Tick handler disables
    ''' it before moving the active cell, so the move happens only after the current message has
    ''' been handled.
    ''' </summary>
    Private WithEvents tmrSetActiveCell As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Shared by TypePictMaintainScale, TypePictStretch and TypePictTile; whichever setter ran last
    ''' decides the style written to the selected image cells.
    ''' </summary>
    Private mRenderStyle As FarPoint.Win.RenderStyle = FarPoint.Win.RenderStyle.Normal
    Private mbShowFocus As Boolean = True
    ''' <summary>
    ''' Maps GetRowColKey keys to colors written by the BackColor setter. The BackColor getter reads
    ''' it, and ClearRange removes entries when formatting is cleared. Colors set by
    ''' SetCellBackColor or RefreshCellBackColor are not recorded here.
    ''' </summary>
    Private mshCellBackColors As New System.Collections.Hashtable
    Private miBackColorStyle As Integer = 1
    ''' <summary>
    ''' Last values for CursorStyle, CursorType and OperationMode; of these, only CursorStyle and
    ''' OperationMode values 0 and 1 change the grid.
    ''' </summary>
    Private miCursorStyle As Integer = 0
    Private miCursorType As Integer = 0
    Private miOperationMode As Integer = 0
    Private miSelectBlockOptions As Integer = 0
    Private mbAutoSize As Boolean = False
    ''' <summary>
    ''' Set by spreadCtl_Enter and cleared by spreadCtl_Leave; the shadowed Focused property returns
    ''' it.
    ''' </summary>
    Private mbFocused As Boolean = False
    Private mbEditModePermanent As Boolean = False
    Private mbShowList As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard for spreadCtl_MouseMove: a move that arrives while a MouseMoveEvent
    ''' handler is still running is dropped.
    ''' </summary>
    Private mbProcessing As Boolean = False
    ''' <summary>
    ''' Arguments of the last raised mouse move; tmrMouseMove_Tick raises MouseMoveEvent again with
    ''' this same object.
    ''' </summary>
    Private margsMouseMove As New SpreadMouseClickArgs
    ''' <summary>
    ''' Last reported mouse position; -1 makes the first real move always count as a change.
    ''' </summary>
    Private miLastX As Integer = -1
    Private miLastY As Integer = -1
    ''' <summary>
    ''' Last range reported by SelectionChanged, Nothing until something is selected. SelBlockCol,
    ''' SelBlockRow and their "2" forms read it only after IsBlockSelected is True.
    ''' </summary>
    Private mSelectionRange As FarPoint.Win.Spread.Model.CellRange = Nothing
    ''' <summary>
    ''' Value last given to the shadowed Visible property.
    ''' </summary>
    Private mbVisible As Boolean = True

    ''' <summary>
    ''' Holds the method name taken from the call stack during construction.
    ''' </summary>
    Private Property CallingMethodName() As String
        Get
            Return msCallingMethodName
        End Get
        Set(ByVal value As String)
            msCallingMethodName = value
        End Set
    End Property

#End Region



#Region "Constructors"

    ''' <summary>
    ''' Builds a 5 by 5 text grid with a hidden row 0, flat control-colored headers, arrow cursors,
    ''' as-needed scroll bars and the hatched selection renderer. It then records the OS-based combo
    ''' flag, a method name from the call stack and the print margin.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' The inner grid stays disabled until the control is shown. MITAREXSpread_VisibleChanged
        ' restores the value saved here.
        mbEnabled = spreadCtl.Enabled
        spreadCtl.Enabled = False
        ' The cell area and the row header both start with the arrow cursor; the Cursor property
        ' later changes both together.
        spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.RowHeader, Cursors.Arrow)
        spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, Cursors.Arrow)
        ' Row header column 0 is 39 wide and header row 0 is 15 high; ExportToHTML later sets both
        ' to 0.
        sheet.RowHeader.Columns(0).Width = 39.0!
        sheet.ColumnHeader.Rows(0).Height = 15.0!
        sheet.Rows.Count = 5
        sheet.Columns.Count = 5
        Dim iCol As FarPoint.Win.Spread.Column
        ' Every initial column gets a text cell type, so the cells of a fresh grid are text cells.
        For Each iCol In sheet.Columns

            iCol.CellType = New FarPoint.Win.Spread.CellType.TextCellType

        Next
        ' -1 in all four cursor fields makes the first property calls act on every cell from row 1
        ' and column 1 to the end (see GetSelectedCells).
        miRow = -1
        miCol = -1
        miRow2 = -1
        miCol2 = -1
        ' Equal top and bottom colors make the gradient renderer paint a flat system-control
        ' color.
        mghr.TopColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
        mghr.BottomColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
        sheet.ColumnHeader.DefaultStyle.Renderer = mghr
        sheet.RowHeader.DefaultStyle.Renderer = mghr
        sheet.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        sheet.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off

        ' ScrollBars = Both and ScrollBarExtMode = True both set the two policies to AsNeeded; the
        ' track policy and maximum settings then apply to both bars.
        Me.ScrollBars = MITAREXSpread.ScrollBarsConstants.ScrollBarsBoth
        Me.ScrollBarExtMode = True
        spreadCtl.ScrollBarTrackPolicy = FarPoint.Win.Spread.ScrollBarTrackPolicy.Both
        spreadCtl.ScrollBarShowMax = True
        spreadCtl.ScrollBarMaxAlign = True
        ' Selected cells are drawn by the nested SelectionRenderer with a translucent hatch.
        spreadCtl.SelectionRenderer = New SelectionRenderer(Me)

        ' ReDim with upper bound 1 gives two slots, 0 and 1.
        ReDim maSortInfo(1)
        maSortInfo(1) = New FarPoint.Win.Spread.SortInfo(0, True)
        maSortInfo(1).Ascending = True
        ' The active cell (1, 1) is the first cell outside row 0, which is hidden below, and
        ' column 0.
        sheet.ActiveColumnIndex = 1
        sheet.ActiveRowIndex = 1
        Dim iColIndex As Integer
        ' Each column header starts with a one-space label; MaxCols gives the same label to the
        ' columns it adds.
        For iColIndex = 0 To sheet.ColumnCount - 1
            sheet.Columns(iColIndex).Label = " "
        Next
        ' Row 0 of the sheet is hidden from here on. The public API addresses the column header as
        ' row 0, and MaxRows, RowsFrozen and Sort all count around this hidden row.
        spreadCtl.ActiveSheet.Rows(0).Visible = False


        ' The corner cell gets its own renderer and control color and cannot take focus; the split
        ' boxes are switched off, so the user cannot split the view into more viewports.
        sheet.SheetCorner.DefaultStyle.Renderer = New FarPoint.Win.Spread.CellType.CornerRenderer
        sheet.SheetCornerStyle.BackColor = Drawing.SystemColors.Control
        sheet.SheetCorner.Rows(0).CanFocus = False
        spreadCtl.ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        spreadCtl.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never

        Try
            ' Lower-casing makes the match case-insensitive; any exception while reading the OS
            ' name turns the flag on.
            mbRemoteAppWorkaround = My.Computer.Info.OSFullName.ToLower.Contains("2008 r2")

        Catch
            mbRemoteAppWorkaround = True

        End Try

        'set the calling methode name
        Dim stack As New StackTrace()
        ' Frame 3 of the stack at construction time is taken; the stack must be at least four
        ' frames deep or the array access throws. Its trimmed method name drives the name
        ' comparisons in TypeComboBoxList, spreadCtl_GotFocus and spreadCtl_EnterCell.
        Dim stackFrames() As StackFrame = stack.GetFrames()
        Dim stackFrame As StackFrame = stackFrames(3)
        Dim method As System.Reflection.MemberInfo = stackFrame.GetMethod()

        CallingMethodName = method.Name.Trim

        ' The sheet uses mPrintInfo as its print settings; a left margin of 80 is set on the
        ' margin object before it is assigned to mPrintInfo.Margin.
        sheet.PrintInfo = mPrintInfo
        mprintmar.Left = 80
        mPrintInfo.Margin = mprintmar
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    ''' <summary>
    ''' Ends the designer's initialization phase; from now on EditModePermanent assignments reach
    ''' the grid.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mbInitializing = False
    End Sub

#End Region

#Region "Public properties and methods"
    ''' <summary>
    ''' True when the active sheet currently has a selected block; guards the SelBlock properties.
    ''' </summary>
    Public ReadOnly Property IsBlockSelected() As Boolean
        Get
            Return spreadCtl.ActiveSheet.IsBlockSelected
        End Get
    End Property


    ''' <summary>
    ''' Exposes the inner sheet untyped, so callers can reach FarPoint members this wrapper does not
    ''' map.
    ''' </summary>
    Public ReadOnly Property mSheet() As Object
        Get
            Return sheet
        End Get
    End Property

    ''' <summary>
    ''' First column of the last selected block, or 0 when no block is selected.
    ''' </summary>
    Public ReadOnly Property SelBlockCol() As Integer
        Get
            If IsBlockSelected Then
                SelBlockCol = GetSelection.Column

            Else
                SelBlockCol = 0
            End If


        End Get
    End Property
    ''' <summary>
    ''' The getter returns an empty string. The setter labels every selected button cell with the
    ''' value and places the text to the left of the picture; selected cells of other types are
    ''' skipped.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeButtonText() As String
        Get
            Return ""
        End Get

        Set(ByVal value As String)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ButtonCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.ButtonCellType).Text = value
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.ButtonCellType).TextAlign = FarPoint.Win.ButtonTextAlign.TextLeftPictureRight

                End If
            Next

        End Set
    End Property

    ''' <summary>
    ''' Sorts the sheet with the hidden row 0 taken out, so it stays first. SortMethod 2 reorders
    ''' columns by the values in row Row, using Ascending. SortMethod 1 sorts rows by column Col,
    ''' flipping the direction on each call, and clears the indicators of the other columns. Other
    ''' SortMethod values only remove and re-add row 0.
    ''' </summary>
    Public Sub Sort(ByVal Row As Integer, ByVal Col As Integer, ByVal X As Integer, ByVal Count As Integer, ByVal SortMethod As Integer, ByVal Y As Integer, Optional ByVal Ascending As Boolean = True, Optional ByVal ShowIndicatorOnCol As Boolean = True)
        ' Row 0 is removed before sorting and a new hidden row 0 is inserted afterwards, so its
        ' position never depends on the sort; the removed row's content does not come back.
        sheet.Rows(0).Remove()

        If SortMethod = 2 Then ' SortByRow

            spreadCtl.ActiveSheet.SortColumns(Row, Ascending)
        ElseIf SortMethod = 1 Then ' SortByCol

            ' An ascending indicator sorts descending; anything else (descending or none) sorts
            ' ascending. The first call on an unsorted column 3 gives ascending, the second gives
            ' descending.
            If spreadCtl.ActiveSheet.Columns(Col).SortIndicator = FarPoint.Win.Spread.Model.SortIndicator.Ascending Then
                spreadCtl.ActiveSheet.SortRows(Col, False, ShowIndicatorOnCol)
            Else
                spreadCtl.ActiveSheet.SortRows(Col, True, ShowIndicatorOnCol)
            End If

            ' Starts at 1 because column 0 is the reserved column.
            For i As Integer = 1 To spreadCtl.ActiveSheet.Columns.Count - 1
                If i <> Col Then spreadCtl.ActiveSheet.Columns(i).ResetSortIndicator()
            Next
        End If

        ' Inserts one blank row at index 0 and hides it again, restoring the reserved-row layout.
        sheet.Rows.Add(0, 1)
        sheet.Rows(0).Visible = False
    End Sub
    Public Sub InsertRows(ByVal index As Integer, ByVal count As Integer)

    End Sub

    ''' <summary>
    ''' Last column of the selected block is start plus count minus one: a block starting at column
    ''' 2 with 3 columns gives 4. The value is 0 when nothing is selected.
    ''' </summary>
    Public ReadOnly Property SelBlockCol2() As Integer
        Get

            If IsBlockSelected Then
                SelBlockCol2 = GetSelection.Column + GetSelection.ColumnCount - 1
            Else
                SelBlockCol2 = 0
            End If

        End Get
    End Property

    Public Property ToolTipText() As String
        Get
            ToolTipText = Nothing

        End Get

        Set(ByVal value As String)

        End Set
    End Property


    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ColHeadersAutoText() As Integer
        Get
            ColHeadersAutoText = Nothing
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypePercentDecPlaces() As Integer
        Get

            TypePercentDecPlaces = 2
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    ''' <summary>
    ''' Switches row 0 handling in GetSelectedCells between the column header and the hidden sheet
    ''' row.
    ''' </summary>
    Public Property ColHeaderIsRow0() As Boolean
        Get
            ColHeaderIsRow0 = mbColHeaderIsRow0
        End Get
        Set(ByVal value As Boolean)
            mbColHeaderIsRow0 = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeEditPassword() As Boolean
        Get
            TypeEditPassword = True
        End Get

        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property LockForeColor() As Color
        Get
            LockForeColor = Nothing

        End Get
        Set(ByVal value As Color)

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeEditMultiLine() As Boolean
        Get
            ' True only when Row and Col are both non-negative and cell (Row, Col) is a multiline
            ' text cell; the index checks run first, so no cell is fetched for negative indexes.
            TypeEditMultiLine = Row > -1 And Col > -1 AndAlso TypeOf sheet.Cells(Row, Col).CellType Is FarPoint.Win.Spread.CellType.TextCellType AndAlso _
                DirectCast(sheet.Cells(Row, Col).CellType, FarPoint.Win.Spread.CellType.TextCellType).Multiline
        End Get
        Set(ByVal value As Boolean)
            ' Each selected cell that is not a text cell is given a new text cell type, replacing
            ' its old type, before Multiline is set.
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.TextCellType
                End If
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).Multiline = value
                lrCell = Nothing

            Next
        End Set
    End Property

    Public Property CtlEditMode() As Boolean
        Get
            Return Nothing

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    Public ReadOnly Property SelBlockRow() As Integer
        Get

            If IsBlockSelected Then
                SelBlockRow = GetSelection.Row
            Else
                SelBlockRow = 0
            End If

        End Get
    End Property
    Public ReadOnly Property SelBlockRow2() As Integer
        Get

            If IsBlockSelected Then
                Return GetSelection.Row + GetSelection.RowCount - 1
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Direct pass-through to the column header's visibility, the same as DisplayColHeaders.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ColHeadersShow() As Boolean
        Get

            ColHeadersShow = sheet.ColumnHeader.Visible

        End Get
        Set(ByVal value As Boolean)
            sheet.ColumnHeader.Visible = value

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ColHeaderDisplay() As MITAREXSpread.HeaderDisplayConstants
        Get

            Return HeaderDisplayConstants.DispBlank
        End Get
        Set(ByVal value As MITAREXSpread.HeaderDisplayConstants)

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RowHeaderCols() As Integer
        Get
            RowHeaderCols = miRowHeaderCols
        End Get
        Set(ByVal value As Integer)
            miRowHeaderCols = value

        End Set

    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RowHeaderDisplay() As MITAREXSpread.HeaderDisplayConstants
        Get
            Return HeaderDisplayConstants.DispBlank

        End Get
        Set(ByVal value As MITAREXSpread.HeaderDisplayConstants)
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Position() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UserResizeCol() As MITAREXSpread.UserResizeConstants2
        Get
            Return UserResizeConstants2.UserResizeDefault
        End Get
        Set(ByVal value As MITAREXSpread.UserResizeConstants2)
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UserResizeRow() As MITAREXSpread.UserResizeConstants2
        Get

            Return UserResizeConstants2.UserResizeDefault

        End Get
        Set(ByVal value As MITAREXSpread.UserResizeConstants2)

        End Set
    End Property
    ''' <summary>
    ''' Row 0 means the column header row; positive rows are sheet rows. In the getter, a negative
    ''' row falls through and returns 0. In the setter, a negative row sets every sheet row from 1
    ''' to the last, skipping the hidden row 0. Sheet row heights are rounded by CInt, so 18.6
    ''' becomes 19.
    ''' </summary>
    Public Property RowHeight(ByVal iRow As Integer) As Double
        Get
            If iRow = 0 Then


                Return sheet.ColumnHeader.Rows(iRow).Height
            ElseIf iRow > 0 Then
                Return sheet.GetRowHeight(iRow)
            End If

        End Get
        Set(ByVal value As Double)
            If iRow = 0 Then
                sheet.ColumnHeader.Rows(iRow).Height = CType(value, Single)
            ElseIf iRow > 0 Then
                sheet.SetRowHeight(iRow, CInt(value))
            Else
                For iRowset As Integer = 1 To sheet.RowCount - 1
                    sheet.SetRowHeight(iRowset, CInt(value))
                Next
            End If
        End Set
    End Property
    ''' <summary>
    ''' Default property giving the height a row needs for its text. If none of the row's cells is
    ''' an edit, text or general cell, the current height is returned; for row 0 with such cells,
    ''' the header's preferred height is used. Otherwise it starts at 19 and, for each non-empty
    ''' cell outside any span, measures the text wrapped to the column width, keeping the largest
    ''' height plus 6. A cell measuring 32 high gives 38; text no taller than 13 leaves 19.
    ''' </summary>
    Default Public ReadOnly Property MaxTextRowHeight(ByVal iRow As Integer) As Double
        Get

            Dim bEditRow As Boolean = False

            For Each iCol As FarPoint.Win.Spread.Column In sheet.Columns
                If TypeOf sheet.Cells(iRow, iCol.Index).CellType Is FarPoint.Win.Spread.CellType.EditBaseCellType OrElse _
                    TypeOf sheet.Cells(iRow, iCol.Index).CellType Is FarPoint.Win.Spread.CellType.TextCellType OrElse _
                    TypeOf sheet.Cells(iRow, iCol.Index).CellType Is FarPoint.Win.Spread.CellType.GeneralCellType Then
                    bEditRow = True
                End If
            Next

            If Not bEditRow Then Return sheet.Rows(iRow).Height

            If iRow = 0 Then
                Return sheet.ColumnHeader.Rows(0).GetPreferredHeight()
            End If
            Dim iMaxTextRowHeight As Double = 19
            For Each iCol As FarPoint.Win.Spread.Column In sheet.Columns
                If TypeOf sheet.Cells(iRow, iCol.Index).CellType Is FarPoint.Win.Spread.CellType.EditBaseCellType OrElse _
                    TypeOf sheet.Cells(iRow, iCol.Index).CellType Is FarPoint.Win.Spread.CellType.TextCellType OrElse _
                    TypeOf sheet.Cells(iRow, iCol.Index).CellType Is FarPoint.Win.Spread.CellType.GeneralCellType Then

                    Dim sText As String
                    Dim g As Graphics = Me.CreateGraphics()
                    sText = sheet.Cells(iRow, iCol.Index).Text
                    If sText <> String.Empty Then

                        ' The font comes from this control's Font property, which resolves to the
                        ' cursor cell's font (or the block font), not to the font of the cell
                        ' being measured.
                        Dim f As System.Drawing.Font = Font
                        Dim sf As New Drawing.StringFormat() With {.Alignment = Drawing.StringAlignment.Near}
                        If sheet.GetSpanCell(iRow, iCol.Index) Is Nothing Then
                            Dim sfsize As New Drawing.SizeF(sheet.Columns(iCol.Index).Width, 0)
                            Dim size As New Drawing.SizeF
                            size = g.MeasureString(sText, f, sfsize, sf)
                            If size.Height + 6 > iMaxTextRowHeight Then
                                iMaxTextRowHeight = size.Height + 6
                            End If
                        End If
                    End If
                End If
            Next
            Return iMaxTextRowHeight
        End Get
    End Property
    ''' <summary>
    ''' The setter sets the height of column header row iRow; the getter returns 0.
    ''' </summary>
    Public Property HeaderRowHeight(ByVal iRow As Integer) As Double
        Get
            Return Nothing

        End Get
        Set(ByVal value As Double)
            sheet.ColumnHeader.Rows(iRow).Height = CType(value, Single)
        End Set
    End Property
    ''' <summary>
    ''' Width of a row header column: 0 when the index is past the last row header column or the
    ''' column is hidden. The setter stores values of 0 or below as 0.
    ''' </summary>
    Public Property RowHeaderColWidth(ByVal icol As Integer) As Integer
        Get

            Dim lWidth As Integer = 0

            If icol >= sheet.RowHeaderColumnCount Then
                Return 0
            End If

            If sheet.RowHeader.Columns(icol).Visible Then
                lWidth = CInt(sheet.RowHeader.Columns(icol).Width)
            End If
            RowHeaderColWidth = lWidth

        End Get
        Set(ByVal value As Integer)
            Dim lWidth As Integer = 0
            If value > 0 Then
                lWidth = value
            End If

            sheet.RowHeader.Columns(icol).Width = lWidth
        End Set
    End Property

    ''' <summary>
    ''' Reading a column past the last one adds columns until it exists: with 5 columns, ColWidth(7)
    ''' adds 3 at index 5, leaving 8. Column 0 is the row header column and maps to
    ''' RowHeaderColWidth, and a hidden column reads as 0. The setter turns negative widths into 0.
    ''' </summary>
    Public Property ColWidth(ByVal iCol As Integer) As Integer
        Get
            Dim iWidth As Integer = 0
            If iCol >= sheet.Columns.Count Then
                ' Add the needed columns.
                sheet.Columns.Add(sheet.Columns.Count, iCol - sheet.Columns.Count + 1)
            End If
            If iCol = 0 Then
                Return RowHeaderColWidth(iCol)
            Else
                If sheet.Columns(iCol).Visible Then
                    iWidth = CInt(sheet.Columns(iCol).Width)
                End If
            End If
            Return iWidth

        End Get
        Set(ByVal value As Integer)
            Dim lValue As Integer = 0
            If value >= 0 Then lValue = value


            If iCol = 0 Then
                RowHeaderColWidth(iCol) = lValue
            Else
                sheet.Columns(iCol).Width = lValue
            End If


        End Set
    End Property
    ''' <summary>
    ''' Stored locally and copied into mPrintInfo.Header at once, so the next print uses it.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PrintHeader() As String
        Get

            PrintHeader = msPrintHeader
        End Get

        Set(ByVal value As String)


            msPrintHeader = value
            mPrintInfo.Header = msPrintHeader
        End Set
    End Property

    ''' <summary>
    ''' Stored locally and copied into mPrintInfo.Footer at once.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PrintFooter() As String
        Get
            PrintFooter = msPrintFooter
        End Get
        Set(ByVal value As String)
            msPrintFooter = value
            mPrintInfo.Footer = msPrintFooter

        End Set

    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PrintUseDataMax() As Boolean
        Get
            PrintUseDataMax = Nothing
        End Get

        Set(ByVal value As Boolean)

        End Set

    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PrintColor() As Boolean
        Get

            Return Nothing
        End Get

        Set(ByVal value As Boolean)

        End Set

    End Property
    ''' <summary>
    ''' Only PrintTypeCellRange is pushed to mPrintInfo, together with the current PrintRowStart and
    ''' PrintRowEnd; other values are stored but leave mPrintInfo's type unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PrintType() As MITAREXSpread.PrintTypeConstants
        Get
            PrintType = mPrintTypeConstants

        End Get

        Set(ByVal value As MITAREXSpread.PrintTypeConstants)
            mPrintTypeConstants = value
            If mPrintTypeConstants = MITAREXSpread.PrintTypeConstants.PrintTypeCellRange Then
                mPrintInfo.PrintType = FarPoint.Win.Spread.PrintType.CellRange
                mPrintInfo.RowStart = miPrintRowStart
                mPrintInfo.RowEnd = miPrintRowEnd
            End If

        End Set

    End Property


    ''' <summary>
    ''' The getter reports MaxLength only when exactly one cell is selected and it is a text cell,
    ''' and 0 otherwise; the repeated GetSelectedCells calls hit the cache. The setter skips
    ''' non-text cells, whereas TypeMaxEditLen also converts untyped cells.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeEditLen() As Integer
        Get
            If GetSelectedCells().Count = 1 Then
                If TypeOf GetSelectedCells()(0).CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    Return DirectCast(GetSelectedCells()(0).CellType, FarPoint.Win.Spread.CellType.TextCellType).MaxLength
                End If

            End If

        End Get
        Set(ByVal value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).MaxLength = value
                End If
                lrCell = Nothing
            Next

        End Set
    End Property
    ''' <summary>
    ''' Same single-cell rule as TypeEditLen: the password character of the one selected text cell,
    ''' otherwise the null character.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeEditPasswordChar() As Char
        Get
            If GetSelectedCells().Count = 1 Then
                If TypeOf GetSelectedCells()(0).CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    Return DirectCast(GetSelectedCells()(0).CellType, FarPoint.Win.Spread.CellType.TextCellType).PasswordChar
                End If
            End If
        End Get
        Set(ByVal value As Char)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).PasswordChar = value
                End If
                lrCell = Nothing
            Next
        End Set
    End Property


    ''' <summary>
    ''' Returns the raw Value object of the cell; the arguments are column first, and the order is
    ''' reversed for the sheet call.
    ''' </summary>
    Public Sub GetCellValue(ByVal iCol As Integer, ByVal iRow As Integer, ByRef vValue As Object)
        vValue = sheet.Cells(iRow, iCol).Value

    End Sub
    ''' <summary>
    ''' True maps Tab to moving to the next column with wrap; False maps it to no action. Both the
    ''' when-focused and the when-ancestor-of-focused input maps are rewritten, so the key behaves
    ''' the same whether the grid or a child of it has focus. The InputMap created in the
    ''' declaration is replaced before use.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ProcessTab() As Boolean
        Get
            Return mbProcessTab
        End Get
        Set(ByVal value As Boolean)

            Dim ActionMap As New FarPoint.Win.Spread.InputMap
            If value Then
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

            Else
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.None)


            End If
            mbProcessTab = value
        End Set
    End Property
    ''' <summary>
    ''' Same pair of input maps as ProcessTab, for Shift+Tab: bound to moving to the previous row
    ''' when True and to no action when False.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ProcessShiftTab() As Boolean
        Get
            Return mbProcessShiftTab

        End Get
        Set(ByVal value As Boolean)
            Dim ActionMap As New FarPoint.Win.Spread.InputMap
            If value Then
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.Shift), FarPoint.Win.Spread.SpreadActions.MoveToPreviousRow)
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.Shift), FarPoint.Win.Spread.SpreadActions.MoveToPreviousRow)
            Else
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                ActionMap = spreadCtl.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
                ActionMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
            End If
            mbProcessShiftTab = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the cell's value into iValue, using 0 when the value is Nothing; CDbl throws for a
    ''' value that is not numeric.
    ''' </summary>
    Public Function GetFloat(ByVal iCol As Integer, ByVal iRow As Integer, ByRef iValue As Double) As Boolean
        iValue = CDbl(IIf(sheet.Cells(iRow, iCol).Value IsNot Nothing, _
                     sheet.Cells(iRow, iCol).Value, 0))

    End Function
    Public Property RowHeadersAutoText() As Integer
        Get
            RowHeadersAutoText = 0

        End Get
        Set(ByVal value As Integer)


        End Set
    End Property

    Public Property AllowMultiBlocks() As Boolean
        Get
            AllowMultiBlocks = True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' Same as GetFloat but converted with CLng, which rounds halves to even: 2.5 becomes 2 and 3.5
    ''' becomes 4.
    ''' </summary>
    Public Function GetInteger(ByVal iCol As Integer, ByVal iRow As Integer, ByRef iValue As Long) As Boolean
        iValue = CLng(IIf(sheet.Cells(iRow, iCol).Value IsNot Nothing, _
                     sheet.Cells(iRow, iCol).Value, 0))
    End Function
    ''' <summary>
    ''' Writes the Long as the cell's value; the column comes first in the arguments and second in
    ''' the sheet call.
    ''' </summary>
    Public Function SetInteger(ByVal iCol As Integer, ByVal iRow As Integer, ByVal iValue As Long) As Boolean
        sheet.Cells(iRow, iCol).Value = iValue
    End Function
    ''' <summary>
    ''' Counts rows, row 0 included, that have at least one cell with non-empty text. Exit For
    ''' leaves only the column loop, so each row counts once. With text only in rows 2 and 5 the
    ''' result is 2, not the index of the last used row.
    ''' </summary>
    Public ReadOnly Property DataRowCnt() As Integer
        Get

            Dim irow As Integer
            Dim icolv As Integer
            DataRowCnt = 0
            For irow = 0 To sheet.RowCount - 1
                For icolv = 0 To sheet.ColumnCount - 1

                    If Not String.IsNullOrEmpty(sheet.Cells(irow, icolv).Text) Then
                        DataRowCnt = DataRowCnt + 1
                        Exit For
                    End If
                Next
            Next
        End Get

    End Property
    ''' <summary>
    ''' The getter returns False. The setter picks StretchAndScale or Normal, keeps it in the shared
    ''' mRenderStyle, and makes every selected cell an image cell with that style, replacing any
    ''' other cell type.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypePictMaintainScale() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
            If value Then
                mRenderStyle = FarPoint.Win.RenderStyle.StretchAndScale
            Else
                mRenderStyle = FarPoint.Win.RenderStyle.Normal
            End If

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.ImageCellType
                End If
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.ImageCellType).Style = mRenderStyle
                lrCell = Nothing

            Next
        End Set

    End Property
    ''' <summary>
    ''' Works as TypePictMaintainScale, with Stretch in place of StretchAndScale.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypePictStretch() As Boolean
        Get

        End Get

        Set(ByVal Value As Boolean)

            If Value Then
                mRenderStyle = FarPoint.Win.RenderStyle.Stretch
            Else
                mRenderStyle = FarPoint.Win.RenderStyle.Normal
            End If

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.ImageCellType
                End If
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.ImageCellType).Style = mRenderStyle
                lrCell = Nothing

            Next
        End Set
    End Property
    ''' <summary>
    ''' Works as TypePictMaintainScale, with Tile in place of StretchAndScale.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypePictTile() As Boolean
        Get

        End Get
        Set(ByVal value As Boolean)

            If value Then
                mRenderStyle = FarPoint.Win.RenderStyle.Tile
            Else
                mRenderStyle = FarPoint.Win.RenderStyle.Normal
            End If

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.ImageCellType
                End If
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.ImageCellType).Style = mRenderStyle
                lrCell = Nothing

            Next
        End Set
    End Property
    ''' <summary>
    ''' Alias of TypeComboBoxIndex for the cell at (Row, Col).
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxCurSel() As Integer
        Get
            TypeComboBoxCurSel = TypeComboBoxIndex()
        End Get
        Set(ByVal Value As Integer)
            TypeComboBoxIndex() = Value

        End Set
    End Property
    ''' <summary>
    ''' The getter joins the item list of cell (Row, Col) with tabs, and that cell must have a combo
    ''' type. The setter splits the value on tabs and installs the items on the selected combo cells
    ''' only: "A" Tab "B" Tab "C" gives three items. An empty or Nothing value changes nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxList() As String
        Get
            Dim lrCell As FarPoint.Win.Spread.CellType.ComboBoxCellType = sheet.Cells(Row, Col).CellType
            If lrCell.Items IsNot Nothing Then
                Return String.Join(ControlChars.Tab, lrCell.Items)
            End If
            Return String.Empty
        End Get
        Set(ByVal Value As String)

            If String.IsNullOrEmpty(Value) Then Exit Property

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                    Dim lasList() As String
                    lasList = Value.Split(ControlChars.Tab)
                    Dim oCBList As FarPoint.Win.Spread.CellType.ComboBoxCellType
                    oCBList = lrCell.CellType
                    With oCBList
                        .Items = lasList
                        ' With the OS flag set, the list also becomes editable; without it,
                        ' Editable is left as it was.
                        If mbRemoteAppWorkaround Then
                            .Editable = True
                        End If
                        ' The drop-down shows up to 24 items when the captured calling method name
                        ' is "get_frmWorkLog", and 4 otherwise.
                        If CallingMethodName.Equals("get_frmWorkLog") = True Then
                            .MaxDrop = 24
                        Else
                            .MaxDrop = 4

                        End If

                    End With

                    ' An empty combo cell gets a single space as its text; spreadCtl_ComboCloseUp
                    ' applies the same rule.
                    If String.IsNullOrEmpty(lrCell.Text) Then
                        lrCell.Text = " "
                    End If
                End If
            Next
        End Set
    End Property

    Public Function GetMultiSelItem(ByVal Row As Integer) As Integer

    End Function
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeTextShadow() As Boolean
        Get
            TypeTextShadow = False

        End Get
        Set(ByVal value As Boolean)


        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxAutoSearch() As Integer

        Get
            TypeComboBoxAutoSearch = Nothing
        End Get
        Set(ByVal value As Integer)

        End Set

    End Property


    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Sub TypeComboBoxClear(ByVal Col As Integer, ByVal Row As Integer)

    End Sub

    ''' <summary>
    ''' Maps the two FarPoint policies to one value: a bar counts as shown unless its policy is
    ''' Never, so Always and AsNeeded both read as shown. Setting Both, Vertical or Horizontal uses
    ''' AsNeeded for the shown bars; any other value, ScrollBarTrackOff included, hides both.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ScrollBars() As MITAREXSpread.ScrollBarsConstants
        Get
            Dim h As Boolean = Not (spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never)
            Dim v As Boolean = Not (spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never)
            If h Then
                If v Then
                    Return ScrollBarsConstants.ScrollBarsBoth
                End If
            End If
            If Not h Then
                If v Then
                    Return ScrollBarsConstants.ScrollBarsVertical
                End If
            End If
            If h AndAlso Not v Then
                Return ScrollBarsConstants.ScrollBarsHorizontal
            End If
            Return ScrollBarsConstants.ScrollBarsNone
        End Get
        Set(ByVal value As MITAREXSpread.ScrollBarsConstants)
            Select Case value
                Case ScrollBarsConstants.ScrollBarsBoth
                    spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                    spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                Case ScrollBarsConstants.ScrollBarsVertical
                    spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
                    spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                Case ScrollBarsConstants.ScrollBarsHorizontal
                    spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                    spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
                Case Else
                    spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
                    spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Built from two flags: h is the default resizability of the row header columns and v that of
    ''' the column header rows. Both True reads as Both, only v as Rows, only h as Columns, neither
    ''' as None. The setter writes the same pairs back, and any other value turns both off.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UserResize() As MITAREXSpread.UserResizeConstants
        Get
            Dim h As Boolean = sheet.RowHeader.Columns.Default.Resizable
            Dim v As Boolean = sheet.ColumnHeader.Rows.Default.Resizable
            If h Then
                If v Then
                    Return UserResizeConstants.UserResizeBoth
                End If
            End If
            If Not h Then
                If v Then
                    Return UserResizeConstants.UserResizeRows
                End If
            End If
            If h AndAlso Not v Then
                Return UserResizeConstants.UserResizeColumns
            End If
            Return UserResizeConstants.UserResizeNone

        End Get

        Set(ByVal value As MITAREXSpread.UserResizeConstants)
            Select Case value
                Case UserResizeConstants.UserResizeBoth
                    sheet.RowHeader.Columns.Default.Resizable = True
                    sheet.ColumnHeader.Rows.Default.Resizable = True
                Case UserResizeConstants.UserResizeRows
                    sheet.RowHeader.Columns.Default.Resizable = False
                    sheet.ColumnHeader.Rows.Default.Resizable = True
                Case UserResizeConstants.UserResizeColumns
                    sheet.RowHeader.Columns.Default.Resizable = True
                    sheet.ColumnHeader.Rows.Default.Resizable = False
                Case Else
                    sheet.RowHeader.Columns.Default.Resizable = False
                    sheet.ColumnHeader.Rows.Default.Resizable = False
            End Select
        End Set
    End Property
    ''' <summary>
    ''' True only when every selected cell is locked; an empty selection reads as True. The setter
    ''' locks or unlocks all selected cells.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Lock() As Boolean
        Get
            Dim bVal As Boolean = True
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Not lrCell.Locked Then
                    bVal = False
                    Exit For
                End If
            Next
            Return bVal

        End Get
        Set(ByVal value As Boolean)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                lrCell.Locked = value
                lrCell = Nothing

            Next

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Protect() As Boolean
        Get
            Return Nothing
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Stores the code, then performs it. ActiveCell moves the active cell to (Row, Col) only when
    ''' both are non-negative. DeleteCol removes the sheet's active column, not Col. GotoCell
    ''' scrolls viewport 0 so that Row is at the top and Col at the left. SetCellBorder applies the
    ''' current CellBorderColor, CellBorderType and CellBorderStyle. Clear clears data and
    ''' formatting from (Col, Row) to (Col2, Row2). ClearText blanks the text of the selected cells,
    ''' and Print prints the active sheet. Other codes are only stored.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Action() As Integer

        Get
            Return miAction
        End Get

        Set(ByVal Value As Integer)
            miAction = Value


            Select Case Value

                Case ActionConstants.ActionActiveCell
                    If miRow >= 0 And miCol >= 0 Then
                        sheet.ActiveColumnIndex = miCol
                        sheet.ActiveRowIndex = miRow
                    End If

                Case ActionConstants.ActionDeleteCol
                    sheet.ActiveColumn.Remove()

                Case ActionConstants.ActionGotoCell
                    spreadCtl.SetViewportTopRow(0, Row)
                    spreadCtl.SetViewportLeftColumn(0, Col)

                Case MITAREXSpread.ActionConstants.ActionSetCellBorder
                    SetCellBorder(CellBorderColor, CType(CellBorderType, BorderTypes), CType(CellBorderStyle, BorderStyles))


                Case ActionConstants.ActionClear
                    ClearRange(Col, Row, Col2, Row2, False)
                Case ActionConstants.ActionDeselectBlock

                Case ActionConstants.ActionClearText
                    ClearCells()

                Case ActionConstants.ActionPrint
                    spreadCtl.PrintSheet(spreadCtl.ActiveSheet)

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Sets the text of every cell GetSelectedCells returns to an empty string; cell types and
    ''' formatting stay.
    ''' </summary>
    Private Sub ClearCells()
        Dim lrCell As FarPoint.Win.Spread.Cell
        For Each lrCell In GetSelectedCells()
            With lrCell
                .Text = String.Empty
            End With
        Next

    End Sub


    ''' <summary>
    ''' Invalidates the GetSelectedCells cache; -99 can never equal a computed start index, so the
    ''' next call rebuilds the list.
    ''' </summary>
    Private Sub ClearCache()
        miPrevCol = -99
        miPrevCol2 = -99
        miPrevRow = -99
        miPrevRow2 = -99
    End Sub


    ''' <summary>
    ''' Switching block mode also clears the selection cache, so the next GetSelectedCells call
    ''' rebuilds its list.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property BlockMode() As Boolean
        Get
            Return mbBlockMode

        End Get
        Set(ByVal value As Boolean)
            mbBlockMode = value
            ClearCache()
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DestCol() As Integer
        Get
            Return miDestCol
        End Get

        Set(ByVal value As Integer)
            miDestCol = value
        End Set

    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DestRow() As Integer


        Get
            Return miDestRow
        End Get

        Set(ByVal value As Integer)
            miDestRow = value
        End Set

    End Property
    ''' <summary>
    ''' The setter also moves the Col cursor, which can add columns through the Col setter; the
    ''' sheet's active column changes only for values of 0 or above.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ActiveCol() As Integer
        Get
            Return sheet.ActiveColumnIndex
        End Get
        Set(ByVal value As Integer)
            Col = value
            If value >= 0 Then sheet.ActiveColumnIndex = value

        End Set
    End Property

    ''' <summary>
    ''' Also moves the Row cursor; the active row changes only for values of 0 or above. Unlike
    ''' ActiveCol, no rows are added here.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ActiveRow() As Integer


        Get
            Return sheet.ActiveRowIndex
        End Get
        Set(ByVal value As Integer)
            Row = value
            If value >= 0 Then sheet.ActiveRowIndex = value
        End Set

    End Property

    ''' <summary>
    ''' Setting a column at or past MaxCols sets MaxCols to it: with MaxCols 4, Col = 6 makes 7
    ''' sheet columns. Setting exactly MaxCols reruns the MaxCols setter without changing the count.
    ''' On Error Resume Next lets miCol be stored even if growing the sheet throws.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Col() As Integer

        Get
            Return miCol

        End Get
        Set(ByVal value As Integer)
            On Error Resume Next

            If value >= MaxCols Then MaxCols = value

            miCol = value

        End Set
    End Property

    ''' <summary>
    ''' Same growth rule as Col, for the block's right column.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Col2() As Integer

        Get
            Return miCol2

        End Get
        Set(ByVal value As Integer)
            On Error Resume Next

            If value >= MaxCols Then MaxCols = value

            miCol2 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without growing the sheet; GetSelectedCells adds rows when the block end lies past
    ''' MaxRows.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Row2() As Integer


        Get

            Return miRow2
        End Get
        Set(ByVal value As Integer)
            miRow2 = value

        End Set
    End Property

    ''' <summary>
    ''' Stored without growing the sheet; rows are added later by CheckRowsAndCols, called from
    ''' GetSelectedCells and SetText.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Row() As Integer


        Get

            Return miRow
        End Get
        Set(ByVal value As Integer)
            miRow = value

        End Set
    End Property

    ''' <summary>
    ''' Read only by the PrintType setter when the cell-range type is chosen, like PrintRowEnd.
    ''' </summary>
    Public Property PrintRowStart() As Integer
        Get
            Return miPrintRowStart
        End Get

        Set(ByVal Value As Integer)
            miPrintRowStart = Value
        End Set
    End Property

    Public Property PrintRowEnd() As Integer
        Get
            Return miPrintRowEnd
        End Get
        Set(ByVal Value As Integer)
            miPrintRowEnd = Value
        End Set
    End Property

    ''' <summary>
    ''' On first read, the horizontal grid line color is captured and kept. Setting rebuilds both
    ''' grid lines with the new color but keeps their current line types.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GridColor() As Color

        Get
            If mclrGridColor = Color.Empty Then mclrGridColor = sheet.HorizontalGridLine.Color
            Return mclrGridColor

        End Get
        Set(ByVal value As Color)
            mclrGridColor = value
            sheet.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(sheet.HorizontalGridLine.Type, value)
            sheet.VerticalGridLine = New FarPoint.Win.Spread.GridLine(sheet.VerticalGridLine.Type, value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the default back color of the first sheet's column header. The setter
    ''' recolors the shared header renderer, which affects both headers, and gives header row 0 an
    ''' opaque back color.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property HeaderColor() As Color
        Get

            Return spreadCtl.Sheets(0).ColumnHeader.DefaultStyle.BackColor
        End Get

        Set(ByVal value As Color)

            mghr.TopColor = value
            mghr.BottomColor = value
            sheet.ColumnHeader.Rows(0).BackColor = Color.FromArgb(255, value)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property LockBackColor() As Color
        Get
            Return sheet.LockBackColor


        End Get

        Set(ByVal value As Color)
            sheet.LockBackColor = value

        End Set
    End Property
    ''' <summary>
    ''' Stores the type, then rebuilds each selected cell's border from the bit flags of value,
    ''' keeping the color and thickness of an existing line border or else using black. Bits
    ''' combine: 5 (left 1 plus right 4) draws left and right lines. With the outline bit, cells on
    ''' row Row get a top line, on column Col a left line, on Col2 a right line and on Row2 a bottom
    ''' line, which outlines the block.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CellBorderType() As Integer
        Get


            Return miBorderType

        End Get
        Set(ByVal value As Integer)
            miBorderType = value

            Dim bLeft As Boolean
            Dim bTop As Boolean
            Dim bRight As Boolean
            Dim bBottom As Boolean

            Dim olbBorder As FarPoint.Win.LineBorder
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.Border Is FarPoint.Win.LineBorder Then
                    Dim oldBorder As FarPoint.Win.LineBorder = lrCell.Border
                    olbBorder = New FarPoint.Win.LineBorder(oldBorder.Color, oldBorder.Thickness, oldBorder.Left, oldBorder.Top, oldBorder.Right, oldBorder.Bottom)
                Else
                    olbBorder = New FarPoint.Win.LineBorder(Color.Black)
                End If

                If value = BorderTypes.BORDER_TYPE_NONE Then lrCell.Border = New FarPoint.Win.EmptyBorder


                If (value And BorderTypes.BORDER_TYPE_LEFT) = BorderTypes.BORDER_TYPE_LEFT Then bLeft = True
                If (value And BorderTypes.BORDER_TYPE_TOP) = BorderTypes.BORDER_TYPE_TOP Then bTop = True
                If (value And BorderTypes.BORDER_TYPE_RIGHT) = BorderTypes.BORDER_TYPE_RIGHT Then bRight = True
                If (value And BorderTypes.BORDER_TYPE_BOTTOM) = BorderTypes.BORDER_TYPE_BOTTOM Then bBottom = True

                If (value And BorderTypes.BORDER_TYPE_OUTLINE) = BorderTypes.BORDER_TYPE_OUTLINE Then


                    If lrCell.Row.Index = Row Then bTop = True
                    If lrCell.Column.Index = Col Then bLeft = True
                    If lrCell.Column.Index = Col2 Then bRight = True
                    If lrCell.Row.Index = Row2 Then bBottom = True
                    lrCell.Border = New FarPoint.Win.LineBorder(olbBorder.Color, olbBorder.Thickness, bLeft, bTop, bRight, bBottom)
                Else
                    lrCell.Border = New FarPoint.Win.LineBorder(olbBorder.Color, olbBorder.Thickness, bLeft, bTop, bRight, bBottom)

                End If
            Next
            lrCell = Nothing

        End Set
    End Property

    ''' <summary>
    ''' The getter reports the cursor column, or the sheet's active column when miCol is 0 or less.
    ''' In block mode, the setter shows or hides every column from miCol to miCol2 and leaves miCol
    ''' at the last of them. Otherwise it acts on miCol or, for 0 and below, on the active column.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ColHidden() As Boolean

        Get

            If miCol > 0 Then
                Return Not sheet.Columns(miCol).Visible
            Else
                Return Not sheet.ActiveColumn.Visible
            End If

        End Get
        Set(ByVal value As Boolean)

            If BlockMode Then
                For iTempCol = miCol To miCol2
                    miCol = iTempCol
                    sheet.Columns(miCol).Visible = Not value
                Next
            Else
                If miCol > 0 Then
                    sheet.Columns(miCol).Visible = Not value
                Else
                    sheet.ActiveColumn.Visible = Not value
                End If

            End If
        End Set

    End Property
    ''' <summary>
    ''' The getter reads sheet row miRow. In block mode, the setter shows or hides rows miRow to
    ''' miRow2. Otherwise, row 0 toggles the whole column header, a positive row toggles that row,
    ''' and a negative row changes nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RowHidden() As Boolean

        Get

            Return Not sheet.Rows(miRow).Visible
        End Get
        Set(ByVal value As Boolean)
            If BlockMode Then
                iTempRow = 0
                For iTempRow = miRow To miRow2
                    If value Then
                        sheet.Rows(iTempRow).Visible = False
                    Else
                        sheet.Rows(iTempRow).Visible = True
                    End If
                Next

            Else
                If miRow = 0 Then
                    If value Then
                        sheet.ColumnHeaderVisible = False
                    Else
                        sheet.ColumnHeaderVisible = True
                    End If
                ElseIf miRow >= 0 Then
                    If value Then
                        sheet.Rows(miRow).Visible = False
                    Else
                        sheet.Rows(miRow).Visible = True
                    End If
                End If

            End If


        End Set
    End Property


    ''' <summary>
    ''' Removes iRows rows starting at iStartRow, so MaxRows shrinks by the same count.
    ''' </summary>
    Public Sub DeleteRows(ByVal iStartRow As Integer, ByVal iRows As Integer)
        sheet.Rows.Remove(iStartRow, iRows)

    End Sub


    ''' <summary>
    ''' Reads a cell's text, trims it and returns True when anything is left: "  ab " gives "ab" and
    ''' True, "   " gives "" and False. Row or column 0 addresses the headers: (0, 0) is the column
    ''' header's first cell, column 0 of another row is the row header, and row 0 of another column
    ''' is the column header. Negative indexes and rows past the row count return False without
    ''' touching vValue.
    ''' </summary>
    Public Function GetText(ByVal iCol As Integer, ByVal iRow As Integer, ByRef vValue As Object) As Boolean
        ' A row index equal to Rows.Count still passes this check; only a larger row fails.
        If sheet.Rows.Count < iRow Then Return False
        If iRow < 0 OrElse iCol < 0 Then Return False

        If iCol = 0 Then
            If iRow = 0 Then
                vValue = sheet.ColumnHeader.Cells(iRow, iCol).Text
            Else
                vValue = sheet.RowHeader.Cells(iRow, iCol).Text
            End If

        ElseIf iRow = 0 AndAlso iCol > -1 Then
            vValue = sheet.ColumnHeader.Cells(iRow, iCol).Text
        Else
            Dim lrCell As FarPoint.Win.Spread.Cell

            ' Only the first cell of GetSelectedCells(iCol, iRow) is used, and the range starts at
            ' (iRow, iCol); the call still replaces the selection cache with that range.
            For Each lrCell In GetSelectedCells(iCol, iRow)
                Dim lrCellbox As FarPoint.Win.Spread.CellType.ComboBoxCellType
                With lrCell
                    ' Combo cells report their displayed text.
                    If TypeOf .CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                        lrCellbox = lrCell.CellType
                        vValue = .Text
                    ElseIf iCol = -1 OrElse iRow = -1 Then
                        vValue = lrCell.Text
                    Else
                        vValue = sheet.Cells(iRow, iCol).Text
                    End If

                End With
                Exit For
            Next
        End If

        If vValue IsNot Nothing Then
            vValue = vValue.ToString.Trim
            Return vValue.ToString.Length > 0
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Same addressing and result rule as GetText but without trimming, so "   " returns True and
    ''' keeps its spaces.
    ''' </summary>
    Public Function GetUntrimmedText(ByVal iCol As Integer, ByVal iRow As Integer, ByRef vValue As Object) As Boolean
        If sheet.Rows.Count < iRow Then Return False
        If iRow < 0 OrElse iCol < 0 Then Return False

        If iCol = 0 Then
            If iRow = 0 Then
                vValue = sheet.ColumnHeader.Cells(iRow, iCol).Text
            Else
                vValue = sheet.RowHeader.Cells(iRow, iCol).Text
            End If

        ElseIf iRow = 0 AndAlso iCol > -1 Then
            vValue = sheet.ColumnHeader.Cells(iRow, iCol).Text
        Else
            Dim lrCell As FarPoint.Win.Spread.Cell

            For Each lrCell In GetSelectedCells(iCol, iRow)
                Dim lrCellbox As FarPoint.Win.Spread.CellType.ComboBoxCellType
                With lrCell
                    If TypeOf .CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                        lrCellbox = lrCell.CellType
                        vValue = .Text
                    ElseIf iCol = -1 OrElse iRow = -1 Then
                        vValue = lrCell.Text
                    Else
                        vValue = sheet.Cells(iRow, iCol).Text
                    End If

                End With
                Exit For
            Next
        End If

        If vValue IsNot Nothing Then
            vValue = vValue.ToString
            Return vValue.ToString.Length > 0
        Else
            Return False
        End If

    End Function


    Public Property RowHeadersShow() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' Tag of cell (Row, Col) as a string; an empty string when either cursor index is negative or
    ''' the cell has no tag. Setting with a negative index does nothing.
    ''' </summary>
    Public Property CellTag() As String

        Get
            Dim sTag As Object = Nothing
            If Row >= 0 And Col >= 0 Then
                If spreadCtl.ActiveSheet.Cells(Row, Col).Tag IsNot Nothing Then Return spreadCtl.ActiveSheet.Cells(Row, Col).Tag.ToString

                Return ""
            End If
            Return ""
        End Get

        Set(ByVal value As String)

            If Row >= 0 And Col >= 0 Then spreadCtl.ActiveSheet.Cells(Row, Col).Tag = value

        End Set
    End Property


    Public Property SelectionCount() As Integer
        Get
            Return Nothing
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Public Property SelModeSelected() As Boolean
        Get

            Return Nothing
        End Get
        Set(ByVal Value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Alias of Text.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value

        End Set
    End Property

    ''' <summary>
    ''' Reads the trimmed text at (Row, Col) through GetText, or empty when there is none. The
    ''' setter goes through SetText, so in block mode it can write a whole block, then top-aligns
    ''' cell (Row, Col) when TextAlignTop was set.
    ''' </summary>
    Public Shadows Property Text() As String
        Get

            Dim vValue As Object = Nothing
            If GetText(Col, Row, vValue) Then Return vValue.ToString
            Return String.Empty

        End Get
        Set(ByVal Value As String)
            SetText(Col, Row, Value)
            If mbTextAlignTop = True Then
                spreadCtl.ActiveSheet.Cells(Row, Col).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
            End If
        End Set
    End Property
    ''' <summary>
    ''' Grows the sheet so the given row and column exist and never shrinks it: with MaxRows 10,
    ''' iRow 12 makes MaxRows 12 (13 sheet rows). Growth goes through the MaxRows and MaxCols
    ''' setters, which hide row 0 and column 0 again.
    ''' </summary>
    Private Sub CheckRowsAndCols(ByVal iRow As Integer, ByVal iCol As Integer)
        If iRow > MaxRows Then MaxRows = iRow
        If iCol > MaxCols Then MaxCols = iCol
    End Sub
    ''' <summary>
    ''' Writes sText to the cells GetSelectedCells(iCol, iRow) returns; in block mode, that range
    ''' reaches to (miRow2, miCol2). Cells without a type become left/center-aligned text cells.
    ''' Image cells are left untouched, and combo cells get the text directly. Column 0 writes to
    ''' the row header (row 0 to the column header), and row 0 writes a multiline text cell in the
    ''' column header. Header text that would be empty becomes one space.
    ''' </summary>
    Public Sub SetText(ByVal iCol As Integer, ByVal iRow As Integer, ByVal sText As String)
        CheckRowsAndCols(iRow, iCol)
        Dim lrCell As FarPoint.Win.Spread.Cell
        For Each lrCell In GetSelectedCells(iCol, iRow)
            If lrCell.CellType Is Nothing Then
                lrCell.CellType = New FarPoint.Win.Spread.CellType.TextCellType
                If lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General Then
                    lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                    lrCell.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                End If
            End If

            If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then
            ElseIf TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                ' In Visual Basic, comparing a string with Nothing is also True for an empty
                ' string, so both Nothing and "" stop the open editor and store empty text.
                If sText = Nothing Then
                    sText = String.Empty
                    lrCell.Editor.StopEditing()
                End If
                lrCell.Text = sText
            ElseIf iCol = 0 Then
                If iRow = 0 Then
                    If String.IsNullOrEmpty(sText) Then

                        sText = " "
                    End If
                    sheet.ColumnHeader.Cells(iRow, iCol).Text = sText

                Else
                    sheet.RowHeader.Cells(iRow, iCol).Text = sText
                End If

            ElseIf iRow = 0 Then
                If String.IsNullOrEmpty(sText) Then
                    sText = " "
                End If
                sheet.ColumnHeader.Cells(iRow, iCol).Text = sText
                ' The header cell is given a new multiline text cell type on every write, so long
                ' header text can run over several lines.
                sheet.ColumnHeader.Cells(iRow, iCol).CellType = New FarPoint.Win.Spread.CellType.TextCellType

                DirectCast(sheet.ColumnHeader.Cells(iRow, iCol).CellType, FarPoint.Win.Spread.CellType.TextCellType).Multiline = True

            Else

                lrCell.Text = sText

            End If
        Next

    End Sub


    ''' <summary>
    ''' Reads the cursor cell: Left and Right map directly, and every other alignment, General
    ''' included, reads as Center. The setter maps Left and Right and sends any other value to
    ''' Center.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeHAlign() As Integer
        Get

            If sheet.Cells(miRow, miCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left Then

                Return TypeHAlignConstants.TypeHAlignLeft
            ElseIf sheet.Cells(miRow, miCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right Then
                Return TypeHAlignConstants.TypeHAlignRight
            Else
                Return TypeHAlignConstants.TypeHAlignCenter
            End If

        End Get

        Set(ByVal Value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Value = TypeHAlignConstants.TypeHAlignLeft Then
                    lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                ElseIf Value = TypeHAlignConstants.TypeHAlignRight Then
                    lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                Else
                    lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                End If
                lrCell = Nothing
            Next

        End Set

    End Property
    ''' <summary>
    ''' General, Top and Center map one to one; anything else reads as Bottom, and any other value
    ''' written sets Bottom.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeVAlign() As Integer
        Get

            If sheet.Cells(miRow, miCol).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General Then
                Return TypeVAlignConstants.TypeVAlignGeneral

            ElseIf sheet.Cells(miRow, miCol).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top Then
                Return TypeVAlignConstants.TypeVAlignTop
            ElseIf sheet.Cells(miRow, miCol).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center Then
                Return TypeVAlignConstants.TypeVAlignCenter
            Else
                Return TypeVAlignConstants.TypeVAlignBottom

            End If

        End Get


        Set(ByVal value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If value = TypeVAlignConstants.TypeVAlignGeneral Then
                    lrCell.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
                ElseIf value = TypeVAlignConstants.TypeVAlignTop Then
                    lrCell.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
                ElseIf value = TypeVAlignConstants.TypeVAlignCenter Then
                    lrCell.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                Else
                    lrCell.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Bottom
                End If
                lrCell = Nothing
            Next

        End Set

    End Property

    ''' <summary>
    ''' Resolves the font of the current target. In block mode, it is the font of the last selected
    ''' cell, or mfntBlock when that cell has none. Otherwise it is the font of cell (miRow, miCol),
    ''' or of the active cell when either index is negative, falling back to the control's base
    ''' font.
    ''' </summary>
    Public Shadows Property Font() As System.Drawing.Font

        Get
            Font = MyBase.Font
            Dim cel1 As FarPoint.Win.Spread.Cell
            If BlockMode Then
                For Each cel1 In GetSelectedCells()
                    If cel1.Font IsNot Nothing Then
                        Font = cel1.Font
                    Else
                        Font = mfntBlock
                    End If
                Next
            ElseIf sheet IsNot Nothing Then
                Dim cel As FarPoint.Win.Spread.Cell = sheet.ActiveCell
                If miRow >= 0 AndAlso miCol >= 0 Then
                    cel = sheet.Cells(miRow, miCol)
                End If
                If cel IsNot Nothing AndAlso cel.Font IsNot Nothing Then
                    Font = cel.Font
                Else
                    Font = MyBase.Font

                End If


            End If


        End Get
        Set(ByVal value As System.Drawing.Font)

            ' Block mode or a negative cursor index applies the font to every selected cell and
            ' remembers it in mfntBlock; otherwise only the one target cell changes. With both
            ' indexes at -1, the control's base font is set as well: right after construction, a
            ' Font assignment restyles rows and columns from 1 on plus the control itself.
            If BlockMode OrElse miRow = -1 OrElse miCol = -1 Then
                Dim cel As FarPoint.Win.Spread.Cell
                For Each cel In GetSelectedCells()
                    cel.Font = value
                    cel = Nothing
                Next
                mfntBlock = value

            ElseIf sheet IsNot Nothing Then
                Dim cel As FarPoint.Win.Spread.Cell
                cel = sheet.ActiveCell
                If miRow >= 0 AndAlso miCol >= 0 Then
                    cel = sheet.Cells(miRow, miCol)
                End If
                If sheet IsNot Nothing AndAlso cel IsNot Nothing Then
                    cel.Font = value
                Else
                    MyBase.Font = value

                End If


            End If
            If miRow = -1 AndAlso miCol = -1 Then
                MyBase.Font = value
            End If


        End Set
    End Property

    ''' <summary>
    ''' Builds the cell list that the cell properties iterate. -2 means "use the cursor": iCol and
    ''' iRow fall back to miCol and miRow. A negative index spans from 1 to the last row or column;
    ''' in block mode, the end extends to miRow2 or miCol2 when that lies past miRow or miCol. With
    ''' block mode, miRow 2, miRow2 4 and miCol = miCol2 = 3, the list is (2,3), (3,3), (4,3). It is
    ''' cached by its four bounds and returned as the same object while they match.
    ''' </summary>
    Private Function GetSelectedCells(Optional ByVal iCol As Integer = -2, Optional ByVal iRow As Integer = -2) As List(Of FarPoint.Win.Spread.Cell)

        If iCol = -2 Then
            iCol = miCol
        End If
        If iRow = -2 Then
            iRow = miRow
        End If
        Dim blockRow As Integer = iRow
        Dim blockCol As Integer = iCol
        Dim iStartRow As Integer = blockRow
        Dim iStartCol As Integer = blockCol
        ' The block extension compares against miRow, not against the passed iRow, so an explicit
        ' row in block mode still ends at miRow2.
        If iRow < 0 Then
            iStartRow = 1
            blockRow = sheet.Rows.Count - 1
        ElseIf BlockMode And miRow2 > miRow Then
            blockRow = miRow2
        End If
        If iCol < 0 Then
            iStartCol = 1
            blockCol = sheet.Columns.Count - 1
        ElseIf BlockMode And miCol2 > miCol Then
            blockCol = miCol2
        End If
        If iStartRow = miPrevRow AndAlso iStartCol = miPrevCol AndAlso blockRow = miPrevRow2 AndAlso blockCol = miPrevCol2 Then
            Return moBlockCells
        Else
            miPrevRow = iStartRow
            miPrevCol = iStartCol
            miPrevRow2 = blockRow
            miPrevCol2 = blockCol
            moBlockCells = New List(Of FarPoint.Win.Spread.Cell)
            ' Rows and columns past the current sheet size are created first, so every index in
            ' the range exists.
            CheckRowsAndCols(blockRow, blockCol)
            For i As Integer = iStartRow To blockRow
                For j As Integer = iStartCol To blockCol
                    ' Row 0 comes from the column header only when ColHeaderIsRow0 is set; the
                    ' start row is 0 only when 0 was passed or miRow is 0.
                    If mbColHeaderIsRow0 AndAlso i = 0 Then
                        If sheet.ColumnHeader IsNot Nothing Then
                            moBlockCells.Add(sheet.ColumnHeader.Cells(i, j))
                        End If
                    Else
                        moBlockCells.Add(sheet.Cells(i, j))
                    End If

                Next
            Next
            Return moBlockCells
        End If
    End Function

    ''' <summary>
    ''' Computes the same cursor range as GetSelectedCells, without the cache or the growth, and
    ''' returns it as one range cell object covering the block.
    ''' </summary>
    Private Function GetBlockCells() As FarPoint.Win.Spread.Cell
        Dim blockRow As Integer = miRow
        Dim blockCol As Integer = miCol
        Dim iStartRow As Integer = blockRow
        Dim iStartCol As Integer = blockCol
        If miRow < 0 Then
            iStartRow = 1
            blockRow = sheet.Rows.Count - 1

        ElseIf BlockMode And miRow2 > miRow Then
            blockRow = miRow2
        End If
        If miCol < 0 Then
            iStartCol = 1
            blockCol = sheet.Columns.Count - 1
        ElseIf BlockMode And miCol2 > miCol Then
            blockCol = miCol2
        End If

        Return sheet.Cells(iStartRow, iStartCol, blockRow, blockCol)
    End Function

    ''' <summary>
    ''' Reads the fore color of the first selected cell, or the grid's when none is selected. The
    ''' setter makes the color opaque on every selected cell and, outside block mode, on the whole
    ''' grid too.
    ''' </summary>
    Public Overloads Property ForeColor() As System.Drawing.Color
        Get


            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                Return lrCell.ForeColor
            Next
            Return spreadCtl.ForeColor

        End Get


        Set(ByVal value As System.Drawing.Color)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                lrCell.ForeColor = Color.FromArgb(255, value)
                lrCell = Nothing
            Next
            If BlockMode = False Then
                spreadCtl.ForeColor = Color.FromArgb(255, value)

            End If


        End Set

    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UnitType() As Integer
        Get
            Return miUnitType

        End Get

        Set(ByVal value As Integer)
            miUnitType = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property AllowCellOverflow As Boolean
        Get
            Return spreadCtl.AllowCellOverflow
        End Get

        Set(ByVal value As Boolean)
            spreadCtl.AllowCellOverflow = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property AutoClipboard As Boolean
        Get
            Return spreadCtl.AutoClipboard
        End Get

        Set(ByVal value As Boolean)
            spreadCtl.AutoClipboard = value
        End Set
    End Property

    ''' <summary>
    ''' Count of usable rows; the sheet has one more, the hidden row 0. MaxRows = 20 gives 21 sheet
    ''' rows, with rows 1 to 20 open to callers, and row 0 is hidden again after every resize.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property MaxRows() As Integer

        Get
            Return sheet.Rows.Count - 1

        End Get
        Set(ByVal value As Integer)
            sheet.Rows.Count = value + 1
            sheet.Rows(0).Visible = False
            SetCellDefaults()
        End Set
    End Property

    ''' <summary>
    ''' Sets the sheet to value + 1 columns and hides column 0. Columns 1 to value are left-aligned
    ''' and resizable, and only the columns added by this call get the one-space label: going from 5
    ''' sheet columns to MaxCols 8 labels columns 5 to 8.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property MaxCols() As Integer


        Get
            Return sheet.ColumnCount - 1


        End Get
        Set(ByVal value As Integer)
            Dim iVariableiCol As Integer = sheet.ColumnCount
            sheet.ColumnCount = value + 1
            sheet.Columns(0).Visible = False
            Dim iCol As Integer
            For iCol = 1 To value
                sheet.Columns(iCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                sheet.Models.ColumnAxis.SetResizable(iCol, True)
            Next
            For iColset As Integer = iVariableiCol To sheet.ColumnCount - 1
                sheet.Columns(iColset).Label = " "
            Next
            SetCellDefaults()
        End Set
    End Property

    ''' <summary>
    ''' Alias of MaxCols.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property MaxCol() As Integer

        Get

            Return MaxCols

        End Get
        Set(ByVal value As Integer)
            MaxCols = value
        End Set

    End Property


    Private Sub SetCellDefaults()

    End Sub
    ''' <summary>
    ''' Alias of MaxRows.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property MaxRow() As Integer

        Get
            Return MaxRows

        End Get
        Set(ByVal value As Integer)
            MaxRows = value

        End Set

    End Property

    ''' <summary>
    ''' False suspends layout of the inner grid; True resumes layout, running any pending layout,
    ''' and repaints the grid at once.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Redraw() As Boolean
        Get
            Redraw = mbRedraw
        End Get
        Set(ByVal value As Boolean)


            mbRedraw = value
            Try
                If value Then
                    spreadCtl.ResumeLayout(True)
                    spreadCtl.Refresh()
                Else
                    spreadCtl.SuspendLayout()
                End If
            Finally

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Counts frozen rows without the hidden row 0: RowsFrozen = 2 freezes sheet rows 0 to 2
    ''' (FrozenRowCount 3). With nothing frozen, the getter returns -1.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RowsFrozen() As Integer

        Get
            Return sheet.FrozenRowCount - 1

        End Get
        Set(ByVal value As Integer)

            sheet.FrozenRowCount = value + 1

        End Set

    End Property
    ''' <summary>
    ''' Pass-through to the row header's visibility.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DisplayRowHeaders() As Boolean

        Get
            Return sheet.RowHeader.Visible
        End Get
        Set(ByVal value As Boolean)
            sheet.RowHeader.Visible = value
        End Set
    End Property


    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DisplayColHeaders() As Boolean
        Get

            Return sheet.ColumnHeader.Visible

        End Get
        Set(ByVal value As Boolean)

            sheet.ColumnHeader.Visible = value


        End Set
    End Property
    ''' <summary>
    ''' Pixel width of the text in cell (miRow, miCol), measured with that cell's own font on a
    ''' graphics object of the inner grid.
    ''' </summary>
    Public ReadOnly Property MaxTextCellWidth() As Integer
        Get
            Dim width As Integer = 0
            Using graphic As Graphics = spreadCtl.CreateGraphics()
                width = graphic.MeasureString(sheet.Cells(miRow, miCol).Text, sheet.Cells(miRow, miCol).Font).ToSize().Width
            End Using
            Return width
        End Get
    End Property
    ''' <summary>
    ''' Stores the limit, gives untyped selected cells a text cell type, and sets MaxLength on every
    ''' selected text cell.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeMaxEditLen() As Integer
        Get
            TypeMaxEditLen = miTypeMaxEditLen
        End Get
        Set(ByVal value As Integer)
            miTypeMaxEditLen = value
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If lrCell.CellType Is Nothing Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.TextCellType
                End If
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.TextCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).MaxLength = value
                End If
            Next

        End Set
    End Property

    ''' <summary>
    ''' Measured text width of one cell in pixels, using the cell's font or else the grid's; column
    ''' 0 measures the row header cell.
    ''' </summary>
    Public ReadOnly Property MaxTextColWidth(ByVal iCol As Integer, ByVal iRow As Integer) As Integer
        Get
            Dim width As Integer = 0
            Using graphic As Graphics = spreadCtl.CreateGraphics()
                Dim lfont As Font = sheet.Cells(iRow, iCol).Font
                If lfont Is Nothing Then
                    lfont = spreadCtl.Font
                End If
                Dim twidth As Integer = 0
                If iCol = 0 Then
                    twidth = graphic.MeasureString(sheet.RowHeader.Cells(iRow, iCol).Text, lfont).ToSize().Width
                Else
                    twidth = graphic.MeasureString(sheet.Cells(iRow, iCol).Text, lfont).ToSize().Width

                End If
                If twidth > width Then
                    width = twidth
                End If
            End Using

            Return width
        End Get
    End Property
    ''' <summary>
    ''' Widest measured text in a column over every sheet row, row 0 included; column 0 measures the
    ''' row header cells. Cells without a font use the grid's font.
    ''' </summary>
    Public ReadOnly Property MaxTextColWidth(ByVal iCol As Integer) As Integer
        Get
            Dim width As Integer = 0
            Using graphic As Graphics = spreadCtl.CreateGraphics()
                For i As Integer = 0 To sheet.Rows.Count - 1
                    Dim lfont As Font = sheet.Cells(i, iCol).Font
                    If lfont Is Nothing Then
                        lfont = spreadCtl.Font
                    End If
                    Dim twidth As Integer = 0
                    If iCol = 0 Then
                        twidth = graphic.MeasureString(sheet.RowHeader.Cells(i, iCol).Text, lfont).ToSize().Width
                    Else
                        twidth = graphic.MeasureString(sheet.Cells(i, iCol).Text, lfont).ToSize().Width

                    End If
                    If twidth > width Then
                        width = twidth
                    End If
                Next

            End Using

            Return width
        End Get
    End Property


    ''' <summary>
    ''' True unless the vertical grid line type is None. Setting rebuilds the line as solid or none,
    ''' in mclrGridColor.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GridShowVert() As Boolean
        Get

            Return Not sheet.VerticalGridLine.Type = FarPoint.Win.Spread.GridLineType.None


        End Get
        Set(ByVal value As Boolean)

            If value Then
                sheet.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Solid, mclrGridColor)
            Else
                sheet.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.None, mclrGridColor)

            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rule as GridShowVert, for the horizontal lines.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GridShowHoriz() As Boolean
        Get
            Return Not sheet.HorizontalGridLine.Type = FarPoint.Win.Spread.GridLineType.None


        End Get
        Set(ByVal value As Boolean)


            If value Then
                sheet.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Solid, mclrGridColor)

            Else
                sheet.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.None, mclrGridColor)

            End If
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DataColCnt() As Integer
        Get
            Return Nothing

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ScrollBarShowMax() As Boolean
        Get

            Return Nothing
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Counts frozen columns without the hidden column 0: ColsFrozen = 2 freezes 3 sheet columns,
    ''' and a frozen count of 3 reads back as 2. Values of 0 or below are passed as they are, and a
    ''' frozen count of 0 reads as 0.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ColsFrozen() As Integer
        Get
            ColsFrozen = CInt(IIf((spreadCtl.ActiveSheet.FrozenColumnCount > 0), spreadCtl.ActiveSheet.FrozenColumnCount - 1, 0))

        End Get
        Set(ByVal value As Integer)
            If value > 0 Then value = value + 1
            spreadCtl.ActiveSheet.FrozenColumnCount = value
        End Set
    End Property

    ''' <summary>
    ''' First visible column of viewport 0; setting it scrolls horizontally.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property LeftCol() As Integer
        Get

            LeftCol = spreadCtl.GetViewportLeftColumn(0)

        End Get
        Set(ByVal value As Integer)
            spreadCtl.SetViewportLeftColumn(0, value)
        End Set
    End Property
    ''' <summary>
    ''' The getter looks only at the first selected cell: empty when that cell has no type,
    ''' otherwise the item at TypeComboBoxIndex, which is found from cell (Row, Col). Each set makes
    ''' the selected cells combo cells when needed and appends the value to their item list, so
    ''' setting "A" and then "B" builds the list {A, B}.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxString() As String
        Get
            Dim sVal As String = String.Empty
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                Dim lrCellbox As FarPoint.Win.Spread.CellType.ComboBoxCellType
                lrCellbox = lrCell.CellType

                If lrCellbox Is Nothing Then
                    sVal = String.Empty
                    Exit For
                Else
                    sVal = lrCellbox.Items(Me.TypeComboBoxIndex)


                End If
                Exit For
            Next
            Return sVal

        End Get
        Set(ByVal value As String)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If lrCell.CellType Is Nothing OrElse Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType

                End If

                Dim lrCellComboBox As FarPoint.Win.Spread.CellType.ComboBoxCellType
                lrCellComboBox = lrCell.CellType

                ' Editable follows the OS flag on every call, in both directions.
                lrCellComboBox.Editable = mbRemoteAppWorkaround

                If lrCellComboBox.Items Is Nothing Then lrCellComboBox.Items = New String() {}

                With lrCellComboBox
                    ' Grows the item array by one slot and fills it: {A, B} of length 2 becomes
                    ' length 3, with the new value at index 2.
                    ReDim Preserve .Items(.Items.Length)

                    .Items(.Items.Length - 1) = value
                End With
            Next
        End Set

    End Property
    ''' <summary>
    ''' Position of cell (Row, Col)'s value in its combo item list, or -1 when nothing matches or
    ''' the cell has no type; items {"A", "B"} with value "B" give 1. The setter writes item number
    ''' value into the cell, or an empty string for -1, and ignores indexes past the last item.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxIndex(Optional ByVal objCell As Object = Nothing) As Integer
        Get

            Dim lrCellCombo As FarPoint.Win.Spread.CellType.ComboBoxCellType
            If objCell Is Nothing Then
                lrCellCombo = sheet.Cells(Row, Col).CellType
                objCell = sheet.Cells(Row, Col)
            Else
                lrCellCombo = DirectCast(objCell, FarPoint.Win.Spread.CellType.ComboBoxCellType)
                objCell = DirectCast(objCell, FarPoint.Win.Spread.Cell)
            End If

            If lrCellCombo Is Nothing Then Return -1
            Dim intval As Integer = -1
            For intcount As Integer = 0 To lrCellCombo.Items.Length - 1
                If lrCellCombo.Items(intcount).Equals(sheet.Cells(Row, Col).Value) Then
                    Return intcount
                End If
            Next
            Return intval


        End Get
        Set(ByVal value As Integer)

            Dim lrCellCombo As FarPoint.Win.Spread.CellType.ComboBoxCellType
            lrCellCombo = sheet.Cells(Row, Col).CellType
            If lrCellCombo Is Nothing Then Exit Property

            If value <= lrCellCombo.Items.Length - 1 Then
                If value = -1 Then
                    sheet.Cells(Row, Col).Value = String.Empty
                Else
                    sheet.Cells(Row, Col).Value = lrCellCombo.Items(value)
                End If
            End If
        End Set


    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxEditable() As Boolean
        Get

            Return Nothing

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
    ''' <summary>
    ''' The setter acts on cell (Row, Col): a value of 1 sets the combo list width to 0, and any
    ''' other value sets it to -1. A negative cursor index or a cell without a type changes nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeComboBoxWidth() As Integer
        Get

            Return Nothing

        End Get

        Set(ByVal value As Integer)

            If Row = -1 Or Col = -1 Then Exit Property

            Dim lrCellCombo As FarPoint.Win.Spread.CellType.ComboBoxCellType
            lrCellCombo = sheet.Cells(Row, Col).CellType
            If lrCellCombo Is Nothing Then Exit Property
            If value = 1 Then
                lrCellCombo.ListWidth = 0
            Else
                lrCellCombo.ListWidth = -1
            End If

        End Set
    End Property
    ''' <summary>
    ''' Adds a span only when it covers more than one row or column, so a 1 by 1 request is ignored.
    ''' The arguments are column first; the sheet call takes the row first.
    ''' </summary>
    Public Function AddCellSpan(ByVal iCol As Integer, ByVal iRow As Integer, ByVal iNumCols As Integer, ByVal iNumRows As Integer) As Boolean
        If iNumRows > 1 Or iNumCols > 1 Then spreadCtl.ActiveSheet.AddSpanCell(iRow, iCol, iNumRows, iNumCols)
    End Function

    ''' <summary>
    ''' Same more-than-one-cell rule, for spans in the column header.
    ''' </summary>
    Public Sub AddColumnHeaderSpan(ByVal Row As Integer, ByVal Col As Integer, ByVal RowCount As Integer, ByVal ColCount As Integer)
        If RowCount > 1 Or ColCount > 1 Then
            spreadCtl.ActiveSheet.AddColumnHeaderSpanCell(Row, Col, RowCount, ColCount)
        End If
    End Sub
    ''' <summary>
    ''' Same more-than-one-cell rule, for spans in the row header.
    ''' </summary>
    Public Sub AddRowHeaderSpan(ByVal Row As Integer, ByVal Col As Integer, ByVal RowCount As Integer, ByVal ColCount As Integer)
        If RowCount > 1 Or ColCount > 1 Then
            spreadCtl.ActiveSheet.AddRowHeaderSpanCell(Row, Col, RowCount, ColCount)
        End If
    End Sub
    ''' <summary>
    ''' Removes the span anchored at the given cell; column first, as in AddCellSpan.
    ''' </summary>
    Public Function RemoveCellSpan(ByVal iCol As Integer, ByVal iRow As Integer) As Boolean
        spreadCtl.ActiveSheet.RemoveSpanCell(iRow, iCol)
    End Function
    ''' <summary>
    ''' The setter's flag makes later Text assignments top-align their cell.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TextAlignTop() As Boolean
        Get


            Return Nothing
        End Get
        Set(ByVal value As Boolean)
            mbTextAlignTop = value
        End Set
    End Property
    ''' <summary>
    ''' True when cursor cell (Row, Col) is a text cell with word wrap. The setter gives untyped
    ''' selected cells a text type and sets word wrap and multiline together. The first selected
    ''' cell of another type ends the setter, so the cells after it stay unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeTextWordWrap() As Boolean

        Get
            TypeTextWordWrap = Row > -1 And Col > -1 AndAlso TypeOf sheet.Cells(Row, Col).CellType Is FarPoint.Win.Spread.CellType.TextCellType AndAlso _
                  DirectCast(sheet.Cells(Row, Col).CellType, FarPoint.Win.Spread.CellType.TextCellType).WordWrap


        End Get

        Set(ByVal value As Boolean)

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If lrCell.CellType Is Nothing Then lrCell.CellType = New FarPoint.Win.Spread.CellType.TextCellType
                If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.TextCellType Then Exit Property
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).WordWrap = value
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).Multiline = value
                lrCell = Nothing

            Next
        End Set
    End Property

    ''' <summary>
    ''' Height that MaxTextRowHeight computes for row Row, rounded to a whole number.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property MaxTextCellHeight() As Integer

        Get
            MaxTextCellHeight = CInt(Me.MaxTextRowHeight(Row))
        End Get
        Set(ByVal value As Integer)


        End Set
    End Property

    ''' <summary>
    ''' Top visible row of viewport 0; setting it scrolls vertically.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TopRow() As Integer
        Get

            TopRow = spreadCtl.GetViewportTopRow(0)


        End Get
        Set(ByVal value As Integer)
            spreadCtl.SetViewportTopRow(0, value)


        End Set
    End Property

    Public Sub SearchWithDialog(ByVal sheetIndex As Integer, ByVal searchString As [String], ByVal caseSensitive As Boolean, ByVal exactMatch As Boolean, ByVal alternateSearch As Boolean, ByVal useWildcards As Boolean, _
     ByVal startRowIndex As Integer, ByVal startColumnIndex As Integer)

        spreadCtl.SearchWithDialog(sheetIndex, searchString, caseSensitive, exactMatch, alternateSearch, useWildcards, startRowIndex, _
        startColumnIndex)

    End Sub

    ''' <summary>
    ''' Draws a black line border around the block that starts at (iStartRow, iStartCol) and spans
    ''' iNumRows rows and iNumCols columns.
    ''' </summary>
    Public Sub SetOutLineBorder(ByVal iStartRow As Integer, ByVal iStartCol As Integer, ByVal iNumRows As Integer, ByVal iNumCols As Integer)
        Dim oRange As New FarPoint.Win.Spread.Model.CellRange(iStartRow, iStartCol, iNumRows, iNumCols)
        Dim olbBorder As New FarPoint.Win.LineBorder(Color.Black)
        sheet.SetOutlineBorder(oRange, olbBorder)
    End Sub

    ''' <summary>
    ''' Returns the first row from iRowStart to iRowEnd whose text in column iCol matches, or -1;
    ''' iRowEnd = -1 searches to the last row. None means a whole-text match ignoring case, so "abc"
    ''' matches "ABC" but not "abcd". PartialMatch means a case-ignoring substring match and wins
    ''' over CaseSensitive. CaseSensitive alone gives a case-sensitive substring match, and any
    ''' other flags give a case-ignoring substring match.
    ''' </summary>
    Public Function SearchCol(ByVal iCol As Integer, ByVal iRowStart As Integer, ByVal iRowEnd As Integer, ByVal strMatch As String, ByVal SearchFlags As SearchFlagsConstants) As Integer

        Dim iRv As Integer = -1
        Dim i As Integer
        Dim iEnd As Integer = iRowEnd
        Dim bExact As Boolean = False
        Dim bFound As Boolean = False
        If iRowEnd = -1 Then
            iEnd = sheet.Rows.Count - 1
        End If

        Dim SearchType As StringComparison = (System.StringComparison.CurrentCultureIgnoreCase)

        If SearchFlags = SearchFlagsConstants.None Then
            bExact = True
        ElseIf (SearchFlags And SearchFlagsConstants.PartialMatch) = SearchFlagsConstants.PartialMatch Then
            bExact = False
        ElseIf (SearchFlags And SearchFlagsConstants.CaseSensitive) = SearchFlagsConstants.CaseSensitive Then
            SearchType = (System.StringComparison.CurrentCulture)
        End If

        For i = iRowStart To iEnd
            If bExact Then
                If sheet.Cells(i, iCol).Text.Equals(strMatch, SearchType) Then
                    Return i
                End If
            ElseIf sheet.Cells(i, iCol).Text.IndexOf(strMatch, 0, SearchType) > -1 Then
                Return i
            End If

        Next

        Return iRv

    End Function

    ''' <summary>
    ''' Moves the Row and Col cursors at once (Col may add columns) but applies the sheet's active
    ''' cell only when tmrSetActiveCell ticks, after the current message has been handled. A second
    ''' call before the tick replaces the target.
    ''' </summary>
    Public Sub SetActiveCell(ByVal col As Integer, ByVal row As Integer)
        Me.Row = row
        Me.Col = col
        miColActive = col
        miRowActive = row
        tmrSetActiveCell.Interval = 1
        tmrSetActiveCell.Enabled = True
    End Sub


    ''' <summary>
    ''' Reads the cursor cell's type as a code: 9 for image, the combo code for combo, 14 for
    ''' number, and 1 for anything else. The setter replaces the type of every selected cell; a
    ''' picture request leaves image cells as they are but clears the value of converted cells.
    ''' Integer and Number become number cells with 0 decimals, and Percent becomes a number cell
    ''' with default decimals. CellTypeFloat shares 14 with Percent; codes without a case, such as
    ''' CellTypePic, leave cells unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CellType() As Integer

        Get
            CellType = 1
            If TypeOf sheet.Cells(miRow, miCol).CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then
                CellType = 9
            ElseIf TypeOf sheet.Cells(miRow, miCol).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then

                CellType = CellTypeConstants.CellTypeComboBox
            ElseIf TypeOf sheet.Cells(miRow, miCol).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
                CellType = 14
            End If



        End Get

        Set(ByVal Value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                Select Case Value
                    Case MITAREXSpread.CellTypeConstants.CellTypePicture
                        If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then

                            lrCell.CellType = New FarPoint.Win.Spread.CellType.ImageCellType
                            lrCell.Value = Nothing

                        End If

                    Case CellTypeConstants.CellTypeEdit
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.TextCellType

                    Case CellTypeConstants.CellTypeStaticText
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.TextCellType
                        DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.TextCellType).Static = True

                    Case CellTypeConstants.CellTypeComboBox
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType

                    Case MITAREXSpread.CellTypeConstants.CellTypeInteger, MITAREXSpread.CellTypeConstants.CellTypeNumber
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.NumberCellType
                        DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.NumberCellType).DecimalPlaces = 0

                    Case CellTypeConstants.CellTypeDate
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.DateTimeCellType

                    Case CellTypeConstants.CellTypeCheckBox
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType

                    Case CellTypeConstants.CellTypeCurrency
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
                    Case CellTypeConstants.CellTypePercent

                        lrCell.CellType = New FarPoint.Win.Spread.CellType.NumberCellType
                    Case CellTypeConstants.CellTypeTime
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.DateTimeCellType

                    Case CellTypeConstants.CellTypeButton
                        lrCell.CellType = New FarPoint.Win.Spread.CellType.ButtonCellType
                End Select
                lrCell = Nothing
            Next

        End Set


    End Property

    ''' <summary>
    ''' The getter returns 0; the setter sets the decimal places of the selected currency cells and
    ''' skips the rest.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeCurrencyDecimalPlaces() As Integer
        Get

            TypeCurrencyDecimalPlaces = 0
        End Get
        Set(ByVal value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.CurrencyCellType).DecimalPlaces = value
                End If
            Next
        End Set
    End Property

    Public Property ScrollBarTrack() As Integer
        Get

            Return Nothing

        End Get
        Set(ByVal value As Integer)

        End Set

    End Property

    Public Property UserColAction() As Integer

        Get
            Return Nothing

        End Get
        Set(ByVal value As Integer)

        End Set

    End Property

    ''' <summary>
    ''' The getter returns 0; the setter sets MinimumValue on the selected number cells only.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeIntegerMin() As Integer

        Get

            TypeIntegerMin = 0
        End Get
        Set(ByVal value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.NumberCellType).MinimumValue = value
                End If
            Next
        End Set
    End Property
    ''' <summary>
    ''' The getter returns 0; the setter sets MaximumValue on the selected number cells only.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypeIntegerMax() As Integer
        Get

            TypeIntegerMax = 0
        End Get
        Set(ByVal value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
                    DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.NumberCellType).MaximumValue = CDbl(value)
                End If
            Next
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the cursor cell's value as an image, or Nothing for negative indexes; the
    ''' value must be an image or empty. The setter converts the selected cells to image cells and
    ''' stores the image as each cell's value.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypePictPicture() As System.Drawing.Image
        Get
            If miRow < 0 Or miCol < 0 Then Return Nothing
            Return sheet.Cells(miRow, miCol).Value
        End Get

        Set(ByVal value As System.Drawing.Image)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If Not TypeOf lrCell.CellType Is FarPoint.Win.Spread.CellType.ImageCellType Then
                    lrCell.CellType = New FarPoint.Win.Spread.CellType.ImageCellType

                End If
                lrCell.Value = value
                lrCell = Nothing
            Next

        End Set

    End Property

    ''' <summary>
    ''' True when the cursor cell is centered horizontally. Setting True centers the selected cells
    ''' both ways; setting False only sets horizontal alignment to left and leaves vertical
    ''' alignment as it was.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property TypePictCenter() As Boolean

        Get
            Return sheet.Cells(miRow, miCol).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center


        End Get
        Set(ByVal value As Boolean)

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If value Then
                    lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    lrCell.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                Else
                    lrCell.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                End If
                lrCell = Nothing
            Next


        End Set
    End Property

    ''' <summary>
    ''' True when the column is visible and the row's height is above 0. Scroll position is not
    ''' considered, so a cell scrolled out of view still counts as visible.
    ''' </summary>
    Public Function IsVisible(ByVal iCol As Integer, ByVal iRow As Integer, ByVal bPartial As Boolean) As Boolean

        Return (sheet.GetColumnVisible(iCol) And sheet.Rows(iRow).Height > 0)
    End Function

    ''' <summary>
    ''' 0 when the first selected cell has an empty border, and 1 otherwise, including when nothing
    ''' is selected.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CellBorderStyle() As Integer
        Get

            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If lrCell.Border IsNot Nothing AndAlso TypeOf lrCell.Border Is FarPoint.Win.EmptyBorder Then Return 0
                Return 1

            Next
            Return 1
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    ''' <summary>
    ''' Stores the flag; setting False installs FarPoint's default focus indicator renderer, while
    ''' setting True installs no renderer.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ShowFocusIndicator() As Boolean

        Get
            Return mbShowFocus


        End Get
        Set(ByVal Value As Boolean)

            mbShowFocus = Value

            If Not Value Then spreadCtl.FocusRenderer = New FarPoint.Win.Spread.DefaultFocusIndicatorRenderer

        End Set
    End Property

    ''' <summary>
    ''' Color of the first selected cell that has a line border, or black when none does. The setter
    ''' gives every selected cell a new opaque line border in that color; the thickness and sides of
    ''' any previous border are not carried over.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CellBorderColor() As System.Drawing.Color

        Get
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                If TypeOf lrCell.Border Is FarPoint.Win.LineBorder Then Return DirectCast(lrCell.Border, FarPoint.Win.LineBorder).Color

            Next
            Return Color.Black


        End Get
        Set(ByVal value As System.Drawing.Color)
            Dim lrCell As FarPoint.Win.Spread.Cell
            Dim olbBorder As FarPoint.Win.LineBorder
            For Each lrCell In GetSelectedCells()

                If TypeOf lrCell.Border Is FarPoint.Win.LineBorder Then
                    Dim oldBorder As FarPoint.Win.LineBorder = lrCell.Border
                    olbBorder = New FarPoint.Win.LineBorder(Color.FromArgb(255, value))
                Else
                    olbBorder = New FarPoint.Win.LineBorder(Color.FromArgb(255, value))

                End If
                lrCell.Border = olbBorder
                lrCell = Nothing
            Next

        End Set
    End Property


    ''' <summary>
    ''' The sheet's gray area color; the setter makes it opaque.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property GrayAreaBackColor() As System.Drawing.Color

        Get

            Return sheet.GrayAreaBackColor
        End Get

        Set(ByVal value As System.Drawing.Color)
            sheet.GrayAreaBackColor = Color.FromArgb(255, value)

        End Set
    End Property

    ''' <summary>
    ''' Key for mshCellBackColors: row 3, column 12 gives "R3C12". The letter between the numbers
    ''' keeps row 1, column 23 ("R1C23") apart from row 12, column 3 ("R12C3").
    ''' </summary>
    Private Function GetRowColKey(ByVal iRow As Integer, ByVal iCol As Integer) As String
        Return "R" & iRow & "C" & iCol
    End Function

    ''' <summary>
    ''' Reads the color this setter recorded for cell (Row, Col), or else the sheet's default back
    ''' color, so colors applied any other way are not reported. The setter makes the color opaque,
    ''' applies it to every selected cell and records each one; outside block mode, it also sets the
    ''' grid's BackColor.
    ''' </summary>
    Public Shadows Property BackColor() As Color
        Get

            Dim clr As Color = spreadCtl.ActiveSheet.DefaultStyle.BackColor
            If Row >= 0 And Col >= 0 Then
                Dim sKey As String = GetRowColKey(Row, Col)
                If (mshCellBackColors.ContainsKey(sKey)) Then
                    clr = CType(mshCellBackColors(sKey), Color)
                End If
            End If
            Return clr

        End Get

        Set(ByVal Value As Color)
            Dim lrcell As FarPoint.Win.Spread.Cell
            For Each lrcell In GetSelectedCells()
                lrcell.BackColor = Color.FromArgb(255, Value) 'No BackGradient 
                mshCellBackColors(GetRowColKey(lrcell.Row.Index, lrcell.Column.Index)) = lrcell.BackColor
                lrcell = Nothing

            Next

            If Not BlockMode Then
                spreadCtl.BackColor = Color.FromArgb(255, Value)
            End If


        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property BackColorStyle() As Integer


        Get
            Return miBackColorStyle
        End Get
        Set(ByVal value As Integer)
            miBackColorStyle = value


        End Set
    End Property

    ''' <summary>
    ''' Clears data, or data and formatting when bDataOnly is False, starting at (iRow, iCol). Each
    ''' span is the difference of its two ends, with a minimum of 1: equal ends, or an end before
    ''' the start, give 1. When formatting is cleared, the recorded back colors for rows iRow to
    ''' iRow2 and columns iCol to iCol2 are removed too.
    ''' </summary>
    Public Sub ClearRange(ByVal iCol As Integer, ByVal iRow As Integer, ByVal iCol2 As Integer, ByVal iRow2 As Integer, ByVal bDataOnly As Boolean)
        Dim iColSpan As Integer = 1, iRowSpan As Integer = 1
        If iCol2 > iCol Then iColSpan = iCol2 - iCol
        If iRow2 > iRow Then iRowSpan = iRow2 - iRow
        sheet.ClearRange(iRow, iCol, iRowSpan, iColSpan, bDataOnly)
        If Not bDataOnly Then
            'ok clear the backcolor dictionary for this range 
            Dim sKey As String = String.Empty
            For i As Integer = iRow To iRow2
                For j As Integer = iCol To iCol2
                    sKey = GetRowColKey(i, j)
                    If (mshCellBackColors.ContainsKey(sKey)) Then
                        mshCellBackColors.Remove(sKey)
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes every selection from the sheet.
    ''' </summary>
    Public Sub ClearSelection()
        sheet.ClearSelection()
    End Sub

    ''' <summary>
    ''' 2 sets the arrow cursor for the cell area; any other value sets the default cursor.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CursorStyle() As Integer
        Get

            Return miCursorStyle
        End Get
        Set(ByVal value As Integer)
            miCursorStyle = value
            If value = 2 Then
                spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, Cursors.Arrow)

            Else
                spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, Cursors.Default)

            End If

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CursorType() As Integer
        Get

            Return miCursorType

        End Get

        Set(ByVal value As Integer)

            miCursorType = value

        End Set
    End Property
    ''' <summary>
    ''' 0 makes the sheet editable and 1 makes it read-only; other values are only stored. In
    ''' read-only mode, spreadCtl_CellClick stops moving the Row and Col cursors.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property OperationMode() As Integer
        Get
            Return miOperationMode

        End Get
        Set(ByVal value As Integer)
            miOperationMode = value
            If value = 0 Then
                sheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal
            ElseIf value = 1 Then
                sheet.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly
            End If

        End Set
    End Property
    ''' <summary>
    ''' 0 allows single selection only, with no block option; any other value allows range selection
    ''' of cell blocks.
    ''' </summary>
    Public Property SelectBlockOptions() As Integer
        Get
            Return miSelectBlockOptions

        End Get
        Set(ByVal value As Integer)


            If value = 0 Then
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                spreadCtl.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            Else
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range
                spreadCtl.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
            End If
            miSelectBlockOptions = value
        End Set
    End Property


    ''' <summary>
    ''' True gives both bars the AsNeeded policy and False the Always policy; the getter checks the
    ''' horizontal bar only. It shares the policies with ScrollBars, so whichever of the two was set
    ''' last wins.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ScrollBarExtMode() As Boolean
        Get

            Return spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        End Get
        Set(ByVal value As Boolean)
            If value Then
                spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
            Else
                spreadCtl.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
                spreadCtl.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
            End If


        End Set
    End Property

    ''' <summary>
    ''' True removes the inner grid's border; False gives it a single fixed line.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property NoBorder() As Boolean

        Get
            Return (spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.None)
        End Get

        Set(ByVal value As Boolean)
            If value Then
                spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.None
            Else
                spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            End If


        End Set

    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CtlAutoSize() As Boolean

        Get
            Return mbAutoSize

        End Get

        Set(ByVal value As Boolean)
            mbAutoSize = value
        End Set

    End Property

    ''' <summary>
    ''' Exports the sheet as HTML, with the grid's font as the default style. The header row and row
    ''' header column stay at size 0 on screen after the export, and the result is True once
    ''' SaveHtml returns.
    ''' </summary>
    Public Function ExportToHTML(ByVal FileName As String, ByVal AppendFlag As Boolean, ByVal LogFile As String) As Boolean
        sheet.DefaultStyle.Font = spreadCtl.Font

        ' For Export Html column and rowheader were looking very odd therefore they set it to 0
        'This way it doesn't appear in the exported file
        sheet.ColumnHeader.Rows(0).Height = 0
        sheet.RowHeader.Columns(0).Width = 0
        sheet.SaveHtml(FileName)
        Return True
    End Function

    ''' <summary>
    ''' Writes the sheet as text, with CR LF between rows, tabs between cells and no headers;
    ''' returns True once the save call returns.
    ''' </summary>
    Public Function SaveTabFile(ByVal FileName As String) As Boolean

        sheet.SaveTextFile(FileName, True, FarPoint.Win.Spread.Model.IncludeHeaders.None, ControlChars.CrLf, ControlChars.Tab, String.Empty)
        Return True
    End Function

    ''' <summary>
    ''' Bottom row and right column visible in viewport 0, returned through the ByRef arguments.
    ''' </summary>
    Public Sub GetBottomRightCell(ByRef Col As Integer, ByRef Row As Integer)

        Row = spreadCtl.GetViewportBottomRow(0)

        Col = spreadCtl.GetViewportRightColumn(0)
    End Sub

    ''' <summary>
    ''' Setting applies the cursor to the grid's row header, to its cell area and to the control
    ''' itself; the getter returns the control's cursor.
    ''' </summary>
    Public Shadows Property Cursor() As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.RowHeader, Value)
            spreadCtl.SetCursor(FarPoint.Win.Spread.CursorType.Normal, Value)
            MyBase.Cursor = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property EditModeReplace As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeDateCentury As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeSpin As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Sets MinimumValue on every selected cell. Each one must already have a number cell type,
    ''' because DirectCast throws on any other type and yields Nothing for a cell without a type.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatMin As Double
        Get

        End Get
        Set(ByVal Value As Double)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.NumberCellType).MinimumValue = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Sets MaximumValue on every selected cell, under the same number-cell precondition as
    ''' TypeFloatMin.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatMax As Double
        Get

        End Get
        Set(ByVal Value As Double)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.NumberCellType).MaximumValue = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Forwards to TypeFloatMax with the Long widened to Double, so the same number-cell
    ''' precondition applies.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeNumberMax As Long
        Get

        End Get
        Set(ByVal Value As Long)
            Me.TypeFloatMax = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeEditCharSet As TypeEditCharSetConstants
        Get

        End Get
        Set(ByVal Value As TypeEditCharSetConstants)

        End Set
    End Property

    ''' <summary>
    ''' Setting True creates one mask cell type (mask "NN", a space as the mask character) and
    ''' assigns that same object to every selected cell; setting False changes nothing.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property MaskCellType As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                Dim t As New FarPoint.Win.Spread.CellType.MaskCellType
                t.Mask = "NN"
                t.MaskChar = CType(" ", Char)
                Dim lrCell As FarPoint.Win.Spread.Cell
                For Each lrCell In GetSelectedCells()
                    lrCell.CellType = t
                Next
            End If

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeNumberSeparator As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Forwards to TypeFloatMin, under its number-cell precondition.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeNumberMin As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            Me.TypeFloatMin = Value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to TypeFloatDecimalPlaces, under its number-cell precondition.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeNumberDecPlaces As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            Me.TypeFloatDecimalPlaces = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatSepChar As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatDecimalChar As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatCurrencyChar As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatSeparator As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatMoney As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Decimal places for the selected cells, each of which must already have a number cell type.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeFloatDecimalPlaces As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.NumberCellType).DecimalPlaces = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Setting gives every selected cell autocomplete off and the user-defined format MM/dd/yyyy
    ''' with "/" as the separator; each selected cell must already have a date-time cell type.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeDateFormat As TypeDateFormatConstants
        Get

        End Get
        Set(ByVal Value As TypeDateFormatConstants)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.EditBaseCellType).AutoCompleteMode = AutoCompleteMode.None
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.DateTimeCellType).DateSeparator = "/"
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.DateTimeCellType).UserDefinedFormat = "MM/dd/yyyy"
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.DateTimeCellType).DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.UserDefined
            Next

        End Set
    End Property

    ''' <summary>
    ''' Parses the text with CDate under the current culture and sets it as the minimum of each
    ''' selected date-time cell; text that cannot be parsed throws. The getter returns an empty
    ''' string.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeDateMin As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.DateTimeCellType).MinimumDate = CDate(Value)
            Next

        End Set
    End Property

    ''' <summary>
    ''' Same parsing and precondition as TypeDateMin, for the maximum date.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property TypeDateMax As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            Dim lrCell As FarPoint.Win.Spread.Cell
            For Each lrCell In GetSelectedCells()
                DirectCast(lrCell.CellType, FarPoint.Win.Spread.CellType.DateTimeCellType).MaximumDate = CDate(Value)
            Next
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property SelBackColor() As Color
        Get


        End Get
        Set(ByVal Value As Color)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property SelForeColor() As Color
        Get

        End Get
        Set(ByVal Value As Color)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property ShadowDark() As Color
        Get

        End Get
        Set(ByVal Value As Color)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property ShadowColor() As Color
        Get

        End Get
        Set(ByVal Value As Color)

        End Set
    End Property

    ''' <summary>
    ''' Builds a bold or regular copy of the current font and assigns it through Font, so it lands
    ''' on the cursor cell, on the block or on the control, as the Font setter decides.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property FontBold() As Boolean
        Get
            Return Me.Font.Bold
        End Get
        Set(ByVal value As Boolean)
            Me.Font = VB6.FontChangeBold(Me.Font, value)
        End Set
    End Property

    Public Property StartingColNumber As Integer
        Get

        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property

    Public Property MoveActiveOnFocus As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Shadows ReadOnly Property Focused As Boolean
        Get
            Return mbFocused
        End Get
    End Property

    ''' <summary>
    ''' Ignored while the control is initializing; after EndInit the value is stored and passed to
    ''' the grid.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property EditModePermanent As Boolean
        Get
            Return mbEditModePermanent
        End Get
        Set(ByVal Value As Boolean)
            If mbInitializing Then
                Exit Property
            End If

            mbEditModePermanent = Value
            spreadCtl.EditModePermanent = Value


        End Set
    End Property

    ''' <summary>
    ''' Sets a font of the given family at the current size; styles of the current font, such as
    ''' bold or underline, are not carried over.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Property FontName() As String
        Get
            Return Me.Font.Name
        End Get
        Set(ByVal value As String)
            Me.Font = New Font(value, Me.Font.Size)
        End Set
    End Property

    ''' <summary>
    ''' Underline counterpart of FontBold, going through the Font setter in the same way.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Overloads Property FontUnderline() As Boolean
        Get
            Return Me.Font.Underline
        End Get
        Set(ByVal value As Boolean)
            Me.Font = VB6.FontChangeUnderline(Me.Font, value)
        End Set
    End Property

    'This will not work on column and row header
    Public Sub ShowCell(Row As Integer, Col As Integer, Pos As Integer)
        ' Scrolls viewport (0, 0) so that cell (Row, Col) sits at its top-left.
        spreadCtl.ShowCell(0, 0, Row, Col, FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)


    End Sub

    Public Sub SetSelection(ByVal iCol1 As Integer, ByVal iRow1 As Integer, ByVal iCol2 As Integer, ByVal iRow2 As Integer)
    End Sub

    ''' <summary>
    ''' Converts a point in the grid to a cell, trying viewport (0, 0) first; when that gives a
    ''' negative row, the active row and column viewports are tried instead.
    ''' </summary>
    Public Sub GetCellFromScreenCoord(ByRef Col As Integer, ByRef Row As Integer, ByVal x As Integer, ByVal y As Integer)


        Dim cellRange As FarPoint.Win.Spread.Model.CellRange = spreadCtl.GetCellFromPixel(0, 0, x, y)
        If cellRange.Row < 0 Then
            Dim view As FarPoint.Win.Spread.SpreadView = spreadCtl.GetRootWorkbook()
            Dim rowViewportIndex As Integer = view.GetActiveRowViewportIndex()
            Dim columnViewportIndex As Integer = view.GetActiveColumnViewportIndex()
            cellRange = spreadCtl.GetCellFromPixel(rowViewportIndex, columnViewportIndex, x, y)
        End If
        Col = cellRange.Column
        Row = cellRange.Row



    End Sub

    ''' <summary>
    ''' Rectangle of cell (Row, Col) in the active viewport, returned through the ByRef arguments;
    ''' the result is False when all four values are 0.
    ''' </summary>
    Public Function GetCellPos(ByVal Col As Integer, ByVal Row As Integer, ByRef x As Integer, ByRef y As Integer, ByRef Width As Integer, ByRef Height As Integer) As Boolean

        Dim view As FarPoint.Win.Spread.SpreadView = spreadCtl.GetRootWorkbook()
        Dim rowViewportIndex As Integer = view.GetActiveRowViewportIndex()
        Dim columnViewportIndex As Integer = view.GetActiveColumnViewportIndex()


        Dim cellRectangle As Rectangle = view.GetCellRectangle(rowViewportIndex, columnViewportIndex, Row, Col)
        x = cellRectangle.Left
        y = cellRectangle.Top
        Width = cellRectangle.Width
        Height = cellRectangle.Height
        If x = 0 And y = 0 And Width = 0 And Height = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region
#Region "Public Events"

    Public Event RightClick As OnMouseAction

    ''' <summary>
    ''' Delegate types for the control's events, each carrying one of the nested argument classes.
    ''' </summary>
    Delegate Sub OnMouseAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadMouseClickArgs)
    Delegate Sub OnTopLeftAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadTopLeftChangeArgs)
    Delegate Sub OnBlockAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadBlockArgs)
    Delegate Sub OnLeaveCellAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadLeaveCellArgs)
    Delegate Sub OnComboCloseUpAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadComboCloseUpArgs)
    Delegate Sub OnLeaveRowAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadLeaveRowArgs)
    Delegate Sub OnBeforeUserSortAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadBeforeUserSortArgs)
    Delegate Sub OnComboDropDownAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadComboDropDownArgs)
    Delegate Sub OnRowHeightChangeAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadRowHeightChangeArgs)
    Delegate Sub OnEditChangeAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadEditChangeArgs)
    Delegate Sub OnEditErrorAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadEditErrorArgs)
    Delegate Sub OnColWidthAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadColWidthChangeArgs)
    Delegate Sub OnComboSelChangeAction(ByVal eventSender As System.Object, ByVal eventArgs As SpreadComboSelChangeArgs)
    ''' <summary>
    ''' Signature for CellEditChange: the column and row of the edited cell.
    ''' </summary>
    Delegate Sub DelEditChange(ByVal col As Integer, ByVal row As Integer)
    Delegate Sub SetCellBackColorDel(ByVal RowNo As Integer, ByVal ColNo As Integer, ByRef color As Drawing.Color)

    ''' <summary>
    ''' Raised from the inner grid's handlers below. ClickEvent, DblClick, the mouse and key events
    ''' and TopLeftChange pass this control as sender, while Change, LeaveCell and ColWidthChange
    ''' pass the inner grid.
    ''' </summary>
    Public Event MouseMoveEvent As OnMouseAction
    Public Event MouseUpEvent As OnMouseAction
    Public Event MouseDownEvent As OnMouseAction
    Public Event DblClick As OnMouseAction
    Public Event ClickEvent As OnMouseAction
    Public Event Change As OnMouseAction
    Public Event TopLeftChange As OnTopLeftAction
    Public Event ComboSelChange As OnComboSelChangeAction
    Public Event DragDropBlock As OnMouseAction
    Public Event KeyDownEvent As OnMouseAction
    Public Event KeyUpEvent As OnMouseAction

    Public Event ComboCloseUp As OnComboCloseUpAction
    Public Event BlockSelected As OnBlockAction
    Public Event ColWidthChange As OnColWidthAction
    Public Event LeaveCell As OnLeaveCellAction
    Public Event LeaveRow As OnLeaveRowAction
    Public Event BeforeUserSort As OnBeforeUserSortAction
    Public Event ComboDropDown As OnComboDropDownAction
    Public Event RowHeightChange As OnRowHeightChangeAction
    Public Event EditChange As EventHandler
    Public Event CellEditChange As DelEditChange
    Public Event EditError As OnEditErrorAction

    Private Sub spreadCtl_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spreadCtl.ButtonClicked
        Dim iRv As Integer = 0
    End Sub


    ''' <summary>
    ''' Moves the Row and Col cursors to the clicked cell unless the sheet is read-only, then raises
    ''' ClickEvent. A negative cursor index or a right click ends the handler first; right clicks
    ''' reach callers through RightClick, raised by the mouse-down handler.
    ''' </summary>
    Private Sub spreadCtl_CellClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spreadCtl.CellClick
        Dim mouseargs As New SpreadMouseClickArgs
        If sheet.OperationMode <> FarPoint.Win.Spread.OperationMode.ReadOnly Then
            miCol = e.Column
            miRow = e.Row
        End If
        If miRow < 0 OrElse miCol < 0 OrElse e.Button = Windows.Forms.MouseButtons.Right Then

            Exit Sub
        End If
        If e.Button = MouseButtons.Left Then mouseargs.Button += 1
        If e.Button = MouseButtons.Right Then mouseargs.Button += 2

        mouseargs.X = e.X
        mouseargs.Y = e.Y
        mouseargs.Col = e.Column
        mouseargs.Row = e.Row
        mouseargs.ColumnHeader = e.ColumnHeader

        RaiseEvent ClickEvent(Me, mouseargs)

    End Sub

    ''' <summary>
    ''' Unlike a single click, a double click always moves the cursors, read-only or not; right
    ''' double clicks are ignored.
    ''' </summary>
    Private Sub spreadCtl_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spreadCtl.CellDoubleClick

        Dim mouseargs As New SpreadMouseClickArgs
        If e.Button = MouseButtons.Right Then Exit Sub
        If e.Button = MouseButtons.Left Then mouseargs.Button += 1
        If e.Button = MouseButtons.Right Then mouseargs.Button += 2

        mouseargs.X = e.X
        mouseargs.Y = e.Y
        mouseargs.Col = e.Column
        mouseargs.Row = e.Row
        miCol = e.Column

        miRow = e.Row
        mouseargs.ColumnHeader = e.ColumnHeader


        RaiseEvent DblClick(Me, mouseargs)

    End Sub

    ''' <summary>
    ''' Raises MouseMoveEvent only when the position has changed since the last move, and never
    ''' re-entrantly; Button is 1 for left, 2 for right and 0 otherwise.
    ''' </summary>
    Private Sub spreadCtl_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spreadCtl.MouseMove
        If mbProcessing Then Exit Sub
        mbProcessing = True
        Try
            If e.X <> miLastX OrElse e.Y <> miLastY Then
                miLastX = e.X
                miLastY = e.Y
                Dim mouseargs As New SpreadMouseClickArgs
                If e.Button = MouseButtons.Left Then mouseargs.Button += 1
                If e.Button = MouseButtons.Right Then mouseargs.Button += 2

                mouseargs.X = e.X
                mouseargs.Y = e.Y
                margsMouseMove = mouseargs
                RaiseEvent MouseMoveEvent(Me, mouseargs)
            End If
        Finally
            mbProcessing = False
        End Try
    End Sub

    ''' <summary>
    ''' Calls the base OnMouseUp first, so the control's own MouseUp event fires as well, then maps
    ''' the point to a cell and raises MouseUpEvent; exceptions thrown by its handlers are
    ''' swallowed.
    ''' </summary>
    Private Sub NGSpread_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spreadCtl.MouseUp
        MyBase.OnMouseUp(e)

        Dim mouseargs As New SpreadMouseClickArgs

        If e.Button = MouseButtons.Left Then mouseargs.Button += 1
        If e.Button = MouseButtons.Right Then mouseargs.Button += 2
        GetCellFromScreenCoord(mouseargs.Col, mouseargs.Row, e.X, e.Y)

        mouseargs.X = e.X
        mouseargs.Y = e.Y

        On Error Resume Next
        RaiseEvent MouseUpEvent(Me, mouseargs)
        On Error GoTo 0

    End Sub
    ''' <summary>
    ''' Same steps as the mouse-up handler, for MouseDownEvent. A right press then raises RightClick
    ''' with ClickType 1, after MouseDownEvent has run.
    ''' </summary>
    Private Sub NGSpread_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spreadCtl.MouseDown
        MyBase.OnMouseDown(e)

        Dim mouseargs As New SpreadMouseClickArgs

        If e.Button = MouseButtons.Left Then mouseargs.Button += 1
        If e.Button = MouseButtons.Right Then mouseargs.Button += 2
        GetCellFromScreenCoord(mouseargs.Col, mouseargs.Row, e.X, e.Y)

        mouseargs.X = e.X
        mouseargs.Y = e.Y

        On Error Resume Next
        RaiseEvent MouseDownEvent(Me, mouseargs)
        On Error GoTo 0

        If e.Button = MouseButtons.Right Then
            mouseargs.ClickType = 1
            GetCellFromScreenCoord(mouseargs.Col, mouseargs.Row, e.X, e.Y)
            RaiseEvent RightClick(Me, mouseargs)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' When the grid sits in a parent named "sprlabelbox" (in any letter case), scrolling is undone
    ''' by forcing the top row back to 0 and reporting 0; otherwise the new top row is passed on.
    ''' </summary>
    Private Sub spreadCtl_TopChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spreadCtl.TopChange
        Dim mouseargs As New SpreadTopLeftChangeArgs
        mouseargs.newTop = e.NewTop
        Dim sips As FarPoint.Win.Spread.FpSpread = sender
        If sips.Parent.Name.ToLower = "sprlabelbox" Then
            sips.SetViewportTopRow(0, 0)
            mouseargs.newTop = 0
        End If
        RaiseEvent TopLeftChange(Me, mouseargs)


    End Sub

    ''' <summary>
    ''' Gives each selected cell a border of thickness 1 in color clr. Only the first side bit
    ''' found, in the order left, top, right, bottom, outline, is drawn, so 6 (top plus right) draws
    ''' just the top line. The outline bit draws those sides of a cell that lie on the edge of the
    ''' block Row..Row2, Col..Col2, and BORDER_TYPE_NONE sets an empty border.
    ''' </summary>
    Public Sub SetCellBorder(ByVal clr As System.Drawing.Color, ByVal bordertype As BorderTypes, ByVal borderstyle As BorderStyles)
        Dim lrCell As FarPoint.Win.Spread.Cell
        For Each lrCell In GetSelectedCells()
            Dim bLeft As Boolean = False
            Dim bTop As Boolean = False
            Dim bRight As Boolean = False
            Dim bBottom As Boolean = False

            If bordertype = BorderTypes.BORDER_TYPE_NONE Then
                lrCell.Border = New FarPoint.Win.EmptyBorder
            Else

                If (bordertype And BorderTypes.BORDER_TYPE_LEFT) = BorderTypes.BORDER_TYPE_LEFT Then
                    lrCell.Border = New FarPoint.Win.LineBorder(clr, 1, True, False, False, False)
                ElseIf (bordertype And BorderTypes.BORDER_TYPE_TOP) = BorderTypes.BORDER_TYPE_TOP Then
                    lrCell.Border = New FarPoint.Win.LineBorder(clr, 1, False, True, False, False)
                ElseIf (bordertype And BorderTypes.BORDER_TYPE_RIGHT) = BorderTypes.BORDER_TYPE_RIGHT Then
                    lrCell.Border = New FarPoint.Win.LineBorder(clr, 1, False, False, True, False)
                ElseIf (bordertype And BorderTypes.BORDER_TYPE_BOTTOM) = BorderTypes.BORDER_TYPE_BOTTOM Then
                    lrCell.Border = New FarPoint.Win.LineBorder(clr, 1, False, False, False, True)
                ElseIf (bordertype And BorderTypes.BORDER_TYPE_OUTLINE) = BorderTypes.BORDER_TYPE_OUTLINE Then
                    If lrCell.Row.Index = Row Then bTop = True
                    If lrCell.Column.Index = Col Then bLeft = True
                    If lrCell.Column.Index = Col2 Then bRight = True
                    If lrCell.Row.Index = Row2 Then bBottom = True
                    lrCell.Border = New FarPoint.Win.LineBorder(clr, 1, bLeft, bTop, bRight, bBottom)

                End If

            End If
        Next
        lrCell = Nothing

    End Sub

    ''' <summary>
    ''' Drag events of the inner grid, forwarded with the grid as sender.
    ''' </summary>
    Public Event DragDropEvent As DragEventHandler
    Public Event DragOverEvent As DragEventHandler

    Private Sub spreadCtl_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles spreadCtl.DragDrop
        RaiseEvent DragDropEvent(sender, e)
    End Sub
    Private Sub spreadCtl_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles spreadCtl.DragOver
        RaiseEvent DragOverEvent(sender, e)

    End Sub
    ''' <summary>
    ''' Shift is a bit sum of 1 for Shift, 2 for Ctrl and 4 for Alt, so Ctrl+Shift gives 3.
    ''' </summary>
    Private Sub spreadCtl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spreadCtl.KeyDown
        Dim mouseargs As New SpreadMouseClickArgs
        mouseargs.KeyCode = e.KeyCode
        If e.Shift Then mouseargs.Shift += 1
        If e.Alt Then mouseargs.Shift += 4
        If e.Control Then mouseargs.Shift += 2
        RaiseEvent KeyDownEvent(Me, mouseargs)
    End Sub

    ''' <summary>
    ''' When the cursor cell (miRow, miCol) is a combo cell, the editor's selected item is written
    ''' into its value and text and that cell is reported; otherwise the event's own cell is
    ''' reported. ComboSelChange is raised first, then Change with the event's cell. On Error Resume
    ''' Next skips a failing step, such as a missing selected item, and continues.
    ''' </summary>
    Private Sub spreadCtl_ComboSelChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spreadCtl.ComboSelChange
        On Error Resume Next

        Dim args As New SpreadComboSelChangeArgs
        If TypeOf sheet.Cells(miRow, miCol).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then

            sheet.Cells(miRow, miCol).Value = CType(e.EditingControl, FarPoint.Win.FpCombo).SelectedItem.ToString()
            sheet.Cells(miRow, miCol).Text = CType(e.EditingControl, FarPoint.Win.FpCombo).SelectedItem.ToString()
            args.Col = sheet.Cells(miRow, miCol).Column.Index
            args.Row = sheet.Cells(miRow, miCol).Row.Index
        Else
            args.Col = e.Column
            args.Row = e.Row

        End If

        RaiseEvent ComboSelChange(Me, args)

        Dim mouseargs As New SpreadMouseClickArgs
        mouseargs.Col = e.Column
        mouseargs.Row = e.Row

        RaiseEvent Change(sender, mouseargs)

    End Sub

    ''' <summary>
    ''' When the list closes, empty combo text becomes one space and editing ends; failing steps are
    ''' skipped.
    ''' </summary>
    Private Sub spreadCtl_ComboCloseUp(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spreadCtl.ComboCloseUp
        On Error Resume Next

        If String.IsNullOrEmpty(sheet.Cells(e.Row, e.Column).Text) Then sheet.Cells(e.Row, e.Column).Text = " "
        If Not sheet.Cells(e.Row, e.Column).Editor Is Nothing Then sheet.Cells(e.Row, e.Column).Editor.StopEditing()

    End Sub
    ''' <summary>
    ''' Keeps the latest selection for the SelBlock properties.
    ''' </summary>
    Private Sub spreadCtl_SelectionChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.SelectionChangedEventArgs) Handles spreadCtl.SelectionChanged
        mSelectionRange = e.Range
    End Sub
    Private Function GetSelection() As FarPoint.Win.Spread.Model.CellRange
        Return mSelectionRange
    End Function
    ''' <summary>
    ''' Applies drop permission to the control and to the inner grid together.
    ''' </summary>
    Public Overloads Property AllowDrop As Boolean
        Get
            Return MyBase.AllowDrop
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowDrop = Value
            spreadCtl.AllowDrop = Value
        End Set
    End Property

    ''' <summary>
    ''' Replays the last mouse move once: the first tick disables the timer and raises
    ''' MouseMoveEvent with the stored arguments.
    ''' </summary>
    Private Sub tmrMouseMove_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrMouseMove.Tick
        If Not tmrMouseMove.Enabled Then Exit Sub
        tmrMouseMove.Enabled = False
        RaiseEvent MouseMoveEvent(Me, margsMouseMove)

    End Sub

    ''' <summary>
    ''' Repaints this control whenever the inner grid's visibility changes.
    ''' </summary>
    Private Sub spreadCtl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles spreadCtl.VisibleChanged
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Runs on every change to visible, handing the inner grid the enabled state recorded in the
    ''' constructor.
    ''' </summary>
    Private Sub MITAREXSpread_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then
            spreadCtl.Enabled = mbEnabled

        End If

    End Sub

    ''' <summary>
    ''' Keeps the last assigned value, which the getter returns even when the base control reports
    ''' itself hidden because a parent is hidden.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Raises both forms of the edit notification: the EventHandler form with the grid as sender
    ''' and no arguments, and the column/row form.
    ''' </summary>
    Private Sub spreadCtl_EditChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spreadCtl.EditChange
        RaiseEvent EditChange(sender, Nothing)
        RaiseEvent CellEditChange(e.Column, e.Row)
    End Sub

    Private Sub spreadCtl_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spreadCtl.KeyUp
        Dim mouseargs As New SpreadMouseClickArgs
        mouseargs.KeyCode = e.KeyCode
        If e.Shift Then mouseargs.Shift += 1
        If e.Alt Then mouseargs.Shift += 4
        If e.Control Then mouseargs.Shift += 2
        RaiseEvent KeyUpEvent(Me, mouseargs)

    End Sub

    ''' <summary>
    ''' Change is suppressed while tmrSprComboTimer is running; otherwise the changed cell is
    ''' reported, with the grid as sender.
    ''' </summary>
    Private Sub sheet_CellChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles spreadCtl.Change
        If tmrSprComboTimer.Enabled Then Exit Sub

        Dim mouseargs As New SpreadMouseClickArgs


        mouseargs.Col = e.Column
        mouseargs.Row = e.Row

        RaiseEvent Change(sender, mouseargs)
    End Sub

    ''' <summary>
    ''' Every sub-editor the grid would open is cancelled.
    ''' </summary>
    Private Sub spreadCtl_SubEditorOpening(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.SubEditorOpeningEventArgs) Handles spreadCtl.SubEditorOpening
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Reports the old and new cell of a cell change, with the grid as sender.
    ''' </summary>
    Private Sub spreadCtl_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spreadCtl.LeaveCell
        Dim mouseargs As New SpreadLeaveCellArgs

        mouseargs.Col = e.Column
        mouseargs.newCol = e.NewColumn
        mouseargs.Row = e.Row
        mouseargs.newRow = e.NewRow
        RaiseEvent LeaveCell(sender, mouseargs)
    End Sub

    Private Sub spreadCtl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spreadCtl.Enter
        mbFocused = True
    End Sub

    Private Sub spreadCtl_Leave(sender As Object, e As EventArgs) Handles spreadCtl.Leave
        mbFocused = False

    End Sub


    ''' <summary>
    ''' Runs once per SetActiveCell call, stopping the timer before it moves the sheet's active
    ''' cell.
    ''' </summary>
    Private Sub tmrSetActiveCell_Tick(sender As Object, e As System.EventArgs) Handles tmrSetActiveCell.Tick
        tmrSetActiveCell.Enabled = False
        sheet.ActiveColumnIndex = miColActive
        sheet.ActiveRowIndex = miRowActive

    End Sub

    ''' <summary>
    ''' Reports the index of the active column of the view's first sheet as Col1.
    ''' </summary>
    Private Sub spreadCtl_ColumnWidthChanged(sender As Object, e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spreadCtl.ColumnWidthChanged
        Dim args As New SpreadColWidthChangeArgs
        args.Col1 = e.View.Sheets(0).ActiveColumn.Index

        RaiseEvent ColWidthChange(sender, args)
    End Sub
    ''' <summary>
    ''' Creates or overwrites the file, turns off the active sheet's protection and shows its column
    ''' header (both stay that way afterwards), then saves. Only a name ending in lower-case ".xlsx"
    ''' uses the OOXML format; "a.XLSX" is written in the older format.
    ''' </summary>
    Public Sub SaveExcel(ByVal sFile As String)

        Using fs As New IO.FileStream(sFile, IO.FileMode.Create, IO.FileAccess.ReadWrite)
            spreadCtl.ActiveSheet.Protect = False
            spreadCtl.ActiveSheet.ColumnHeaderVisible = True
            If sFile.EndsWith(".xlsx") Then
                spreadCtl.SaveExcel(fs, FarPoint.Excel.ExcelSaveFlags.SaveBothCustomRowAndColumnHeaders Or FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered Or FarPoint.Excel.ExcelSaveFlags.SaveAsViewed Or FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat)
            Else
                spreadCtl.SaveExcel(fs, FarPoint.Excel.ExcelSaveFlags.SaveBothCustomRowAndColumnHeaders Or FarPoint.Excel.ExcelSaveFlags.SaveAsFiltered Or FarPoint.Excel.ExcelSaveFlags.SaveAsViewed)
            End If
            fs.Close()
        End Using

    End Sub


    ''' <summary>
    ''' With the OS flag set, a combo editor that opens is switched to drop-down-list mode.
    ''' </summary>
    Private Sub spreadCtl_EditModeOn(sender As Object, e As EventArgs) Handles spreadCtl.EditModeOn
        If mbRemoteAppWorkaround Then
            Dim aSpread As FarPoint.Win.Spread.FpSpread = sender
            If TypeOf aSpread.EditingControl Is FarPoint.Win.FpCombo Then
                Dim acombo As FarPoint.Win.FpCombo = aSpread.EditingControl
                acombo.ControlType = FarPoint.Win.ControlType.DropDownList
            End If
        End If

    End Sub


    ''' <summary>
    ''' Clears the selection and selects column 1 only, for |Row2 - Row| + 1 rows starting at Row:
    ''' Row 3 with Row2 7 selects rows 3 to 7.
    ''' </summary>
    Public Sub SelectMultipleRows(ByVal Row As Integer, ByVal Row2 As Integer)
        sheet.ClearSelection()
        Dim lrow3 As Integer
        If Row > Row2 Then
            lrow3 = Row - Row2 + 1
        Else
            lrow3 = Row2 - Row + 1
        End If
        sheet.AddSelection(Row, 1, lrow3, 1)
    End Sub

    ''' <summary>
    ''' When the captured method name is OpenFinancialnfo or NewFinancialnfo, focusing the grid
    ''' turns on permanent edit mode and replace mode; spreadCtl_EnterCell applies permanent edit
    ''' mode again on each cell entry.
    ''' </summary>
    Private Sub spreadCtl_GotFocus(sender As Object, e As EventArgs) Handles spreadCtl.GotFocus
        If CallingMethodName.Equals("OpenFinancialnfo") OrElse CallingMethodName.Equals("NewFinancialnfo") Then
            spreadCtl.EditModePermanent = True
            spreadCtl.EditModeReplace = True
        End If

    End Sub


    Private Sub spreadCtl_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spreadCtl.EnterCell
        If CallingMethodName.Equals("OpenFinancialnfo") OrElse CallingMethodName.Equals("NewFinancialnfo") Then
            spreadCtl.EditModePermanent = True
        End If

    End Sub

    ''' <summary>
    ''' Colors one cell, then scrolls viewport 0. Visual Basic applies * before \, so the new top
    ''' row is RowNo \ 2025: row 5000 gives 2, and any row below 2025 gives 0.
    ''' </summary>
    Public Sub SetCellBackColor(ByVal RowNo As Integer, ByVal ColNo As Integer, ByRef color As Color)

        sheet.Cells(RowNo, ColNo).BackColor = color
        spreadCtl.SetViewportTopRow(0, RowNo \ 45 * 45)
    End Sub
    ''' <summary>
    ''' Sets every sheet cell, row 0 included, to white while layout is suspended, then repaints;
    ''' mshCellBackColors keeps its entries, so BackColor can still report the earlier colors.
    ''' </summary>
    Public Sub RefreshCellBackColor()
        With spreadCtl
            .SuspendLayout()
            sheet.Cells(0, 0, sheet.Rows.Count - 1, sheet.Columns.Count - 1).BackColor = Color.White
            spreadCtl.ResumeLayout(True)
            .Refresh()

        End With

    End Sub

#End Region
#Region "Private and Friend methods"
#End Region
#Region "Public Classes"
    ''' <summary>
    ''' Paints selected areas with a backward-diagonal hatch of white and black at alpha 75, so the
    ''' cells show through; a new brush is made and disposed on each paint.
    ''' </summary>
    Public Class SelectionRenderer
        Implements FarPoint.Win.Spread.ISelectionRenderer

        Private mOwner As MITAREXSpread = Nothing

        Public Sub New(ByVal spread As MITAREXSpread)

            mOwner = spread
        End Sub

        Public Sub PaintSelection(ByVal g As System.Drawing.Graphics, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Implements FarPoint.Win.Spread.ISelectionRenderer.PaintSelection
            Dim hbrush As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, Color.FromArgb(75, Color.White), Color.FromArgb(75, Color.Black))
            g.FillRectangle(hbrush, x, y, width, height)
            hbrush.Dispose()


        End Sub
    End Class

    ''' <summary>
    ''' Shared argument type for the mouse, key, click and change events. Button and Shift are bit
    ''' sums (Button: 1 left, 2 right; Shift: 1 Shift, 2 Ctrl, 4 Alt), and Row, Col, X and Y stay -1
    ''' when a handler does not fill them.
    ''' </summary>
    Public Class SpreadMouseClickArgs
        Public ClickType As Integer = 0
        Public Button As Integer = 0
        Public Row As Integer = -1
        Public Col As Integer = -1
        Public X As Integer = -1
        Public Y As Integer = -1
        Public Cancel As Boolean = False
        Public Shift As Integer = 0
        Public KeyCode As Integer
        Public ColumnHeader As Boolean = False
        Public Sub New()

        End Sub

        Public Sub New(ByVal iCol As Integer, ByVal iRow As Integer)
            Col = iCol
            Row = iRow
        End Sub

        Public Sub New(ByVal iClickType As Integer, ByVal iCol As Integer, ByVal iRow As Integer, ByVal ix As Integer, ByVal iy As Integer)
            Col = iCol
            Row = iRow
            ClickType = iClickType
            X = ix
            Y = iy
        End Sub


    End Class

    Public Class SpreadBlockArgs
        Public BlockRow As Integer
        Public BlockRow2 As Integer
        Public BlockCol As Integer
        Public BlockCol2 As Integer

    End Class
    Public Class SpreadTopLeftChangeArgs
        Public newTop As Integer
        Public newLeft As Integer
    End Class
    ''' <summary>
    ''' Old cell (Col, Row) and new cell (newCol, newRow) of a cell change.
    ''' </summary>
    Public Class SpreadLeaveCellArgs
        Public newRow As Integer
        Public newCol As Integer

        Public Col As Integer
        Public Row As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal col As Integer, ByVal row As Integer, ByVal newCol As Integer, ByVal newRow As Integer, ByVal cancel As Boolean)
            Me.newRow = newRow
            Me.newCol = newCol
            Me.Col = col
            Me.Row = row
        End Sub
    End Class
    Public Class SpreadKeyUpArgs

    End Class
    Public Class SpreadComboCloseUpArgs
        Public Row As Integer
        Public Col As Integer
        Public SelChange As Integer
    End Class
    Public Class SpreadEditChangeArgs
        Public Row As Integer
        Public Col As Integer
    End Class
    Public Class SpreadLeaveRowArgs
        Public newRow As Integer
        Public newCol As Integer

        Public Col As Integer
        Public Row As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal col As Integer, ByVal row As Integer, ByVal newCol As Integer, ByVal newRow As Integer, ByVal cancel As Boolean)
            Me.newRow = newRow
            Me.newCol = newCol
            Me.Col = col
            Me.Row = row
        End Sub
    End Class
    Public Class SpreadBeforeUserSortArgs
        Public Col As Integer
        Public DefaultAction As Integer
    End Class
    Public Class SpreadComboDropDownArgs
        Public Col As Integer
        Public Row As Integer
    End Class

    Public Class SpreadRowHeightChangeArgs
        Public Col As Integer
        Public Row As Integer
        Public Row1 As Integer
        Public Row2 As Integer

    End Class
    Public Class SpreadEditErrorArgs
        Public Row As Integer
        Public Col As Integer
    End Class
    ''' <summary>
    ''' Col1 carries the column index that spreadCtl_ColumnWidthChanged fills in.
    ''' </summary>
    Public Class SpreadColWidthChangeArgs
        Public Col1 As Integer

        Public Sub New()

        End Sub

        Public Sub New(ByVal NewColWidth1 As Integer, ByVal NewColWidth2 As Integer)
            Col1 = NewColWidth1
        End Sub
    End Class
    ''' <summary>
    ''' Row and Col of the combo cell that changed, or -1 when not set.
    ''' </summary>
    Public Class SpreadComboSelChangeArgs
        Public Row As Integer = -1
        Public Col As Integer = -1


        Public Sub New()

        End Sub

        Public Sub New(ByVal iCol As Integer, ByVal iRow As Integer)
            Col = iCol
            Row = iRow
        End Sub
    End Class

#End Region

#Region "Enumerators"
    Public Enum UnitTypeConstants
        UnitTypeNormal = 0
        UnitTypeTwips = 2
    End Enum
    ''' <summary>
    ''' Codes for the Action property. The setter acts on ActiveCell, GotoCell, Clear, DeleteCol,
    ''' ClearText, Print and SetCellBorder, and only stores the rest.
    ''' </summary>
    Public Enum ActionConstants
        ActionActiveCell = 0
        ActionGotoCell = 1
        ActionSelectBlock = 2
        ActionClear = 3
        ActionDeleteCol = 4
        ActionDeleteRow = 5
        ActionInsertCol = 6
        ActionInsertRow = 7
        ActionReCalc = 11
        ActionClearText = 12
        ActionPrint = 13
        ActionDeselectBlock = 14
        ActionDSave = 15
        ActionSetCellBorder = 16
        ActionAddMultiSelBlock = 17
        ActionGetMultiSelection = 18
        ActionCopyRange = 19
        ActionMoveRange = 20
        ActionSwapRange = 21
        ActionClipboardCopy = 22
        ActionClipboardCut = 23
        ActionClipboardPaste = 24
        ActionSort = 25
        ActionComboClear = 26
        ActionComboRemove = 27
        ActionReset = 28
        ActionSelModeClear = 29
        ActionVModeRefresh = 30
        ActionSmartPrint = 32
        ActionDefault = 33
        ActionSortNoIndicator = 34
    End Enum
    ''' <summary>
    ''' ScrollBars reads and writes codes 0 to 3; when set, ScrollBarTrackOff and any other code
    ''' hide both bars.
    ''' </summary>
    Public Enum ScrollBarsConstants
        ScrollBarsNone = 0
        ScrollBarsHorizontal = 1
        ScrollBarsVertical = 2
        ScrollBarsBoth = 3
        ScrollBarTrackOff = 4

        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        SS_SCROLLBAR_BOTH = ScrollBarsBoth
        SS_SCROLLBAR_NONE = ScrollBarsNone
        ssScrollBarsAutoBoth = ScrollBarsBoth
        ssScrollBarsBoth = ScrollBarsBoth
        ssScrollBarsNone = ScrollBarsNone
        ssScrollBarsVerticalOnly = ScrollBarsVertical
    End Enum

    Public Enum SortByConstants
        SortByRow = 1
        SortByCol = 2


    End Enum
    ''' <summary>
    ''' Bit flags; SearchCol reads None, PartialMatch and CaseSensitive.
    ''' </summary>
    Public Enum SearchFlagsConstants
        None = 0
        GreaterOrEqual = 1
        PartialMatch = 2
        Value = 4
        CaseSensitive = 8
        SortedAscending = 16
        SortedDescending = 32
    End Enum

    Public Enum PrintTypeConstants
        PrintTypeAll = 0
        PrintTypeCellRange = 1
        PrintTypeCurrentPage = 2
        PrintTypePageRange = 3
    End Enum
    Public Enum OperationModeConstants
        OperationModeNormal = 0
        OperationModeRead = 1
        OperationModeRow = 2
        OperationModeSingle = 3
        OperationModeMulti = 4
        OperationModeExtended = 5
    End Enum
    ''' <summary>
    ''' Codes for the CellType property. CellTypePercent and CellTypeFloat share 14, which is also
    ''' the code the getter reports for number cells.
    ''' </summary>
    Public Enum CellTypeConstants
        CellTypeDate = 0
        CellTypeEdit = 1
        CellTypeInteger = 3
        CellTypePic = 4
        CellTypeStaticText = 5
        CellTypeTime = 6
        CellTypeButton = 7
        CellTypeComboBox = 8
        CellTypePicture = 9
        CellTypeCheckBox = 10
        CellTypeOwnerDrawn = 11
        CellTypeCurrency = 12
        CellTypeNumber = 13
        CellTypePercent = 14
        CellTypeFloat = 14
        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        ssCellTypeComboBox = CellTypeComboBox
    End Enum
    Public Enum UserResizeConstants2
        UserResizeDefault = 0
        UserResizeOn = 1
        UserResizeOff = 2
        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        SS_USER_RESIZE_ON = UserResizeOn
    End Enum
    Public Enum UserResizeConstants
        UserResizeNone = 0
        UserResizeColumns = 1
        UserResizeRows = 2
        UserResizeBoth = 3

        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        UserResizeOff = UserResizeNone
        ssResizeOff = UserResizeNone
    End Enum
    Public Enum HeaderDisplayConstants
        DispBlank = 0
        DispNumbers = 1
        DispLetters = 2
        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        ssHeadersOff = DispBlank
    End Enum

    Public Enum PositionConstants
        PositionUpperLeft = 1
        PositionUpperRight = 2
        PositionLowerLeft = 3
        PositionLowerRight = 4
    End Enum
    Public Enum TypeVAlignConstants
        TypeVAlignGeneral = 0
        TypeVAlignTop = 1
        TypeVAlignCenter = 2
        TypeVAlignBottom = 3
    End Enum

    Public Enum TypeHAlignConstants
        TypeHAlignLeft = 0
        TypeHAlignRight = 1
        TypeHAlignCenter = 2
    End Enum
    Public Enum TypeComboAutoSearchConstants
        TypeComboBoxAutoSearchSingleCharGreater = 1
    End Enum
    Public Enum BorderStyles
        BORDER_STYLE_DEFAULT = 0
        BORDER_STYLE_SOLID = 1
        BORDER_STYLE_DASH = 2
        BORDER_STYLE_DOT = 3
        BORDER_STYLE_DASH_DOT = 4
        BORDER_STYLE_DASH_DOT_DOT = 5
        BORDER_STYLE_BLANK = 6
        BORDER_STYLE_FINE_SOLID = 7
        BORDER_STYLE_FINE_DASH = 8
        BORDER_STYLE_FINE_DOT = 9
        BORDER_STYLE_FINE_DASH_DOT = 10
        BORDER_STYLE_FINE_DASH_DOT_DOT = 11
    End Enum

    ''' <summary>
    ''' Bit flags that combine: LEFT plus BOTTOM is 9. CellBorderType honors every bit that is set,
    ''' while SetCellBorder draws only the first one.
    ''' </summary>
    Public Enum BorderTypes
        BORDER_TYPE_NONE = 0
        BORDER_TYPE_LEFT = 1
        BORDER_TYPE_TOP = 2
        BORDER_TYPE_RIGHT = 4
        BORDER_TYPE_BOTTOM = 8
        BORDER_TYPE_OUTLINE = 16
    End Enum
    Public Enum TypeEditCharSetConstants
        TypeEditCharSetAlphanumeric = 0
        TypeEditCharSetNumeric = 1
        TypeEditCharSetASCII = 2
    End Enum
    Public Enum TypeDateFormatConstants
        TypeDateFormatMMDDYY = 0
        ' Names the insurance screens (060 Insurance) use; no member above stands for them.
        SS_CELL_TYPE_DATE_FORMAT_LONG_DATE = 9801
    End Enum

#End Region

End Class

''' <summary>
''' The spread's user column actions by the name the enterprise preferences (200) set:
''' the default action. UserColAction keeps no value.
''' </summary>
Public Enum UserColAction
    [Default] = 0
End Enum
