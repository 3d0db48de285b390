' Charts one column of a finished report spreadsheet as a graph in a modal window. The caller sets
' the report name, the spreadsheet source and the report column definitions, then calls Go. On
' load the form builds its toolbar, popup menu and the row and column pickers. Apply turns the
' spreadsheet into a two-column DataSet of description and value and hands it to the chart. Two
' builders exist: one reads each detail row, and the other reads subtotal rows labelled by group.
' A shared chart-configuration object raises events that the form forwards to the chart.
#Region "Imports Statements"

Option Explicit On

Imports GalraNo.[Shared].ReportLibrary
Imports System.Drawing.Printing
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.[Shared].Licensing.License
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

#End Region

''' <summary>
''' The form walks the spreadsheet bound through SetReportSource, using the column list from
''' ReportColumns to choose which spreadsheet columns become labels and values.
''' </summary>
Friend Class frmRptGraph
    Inherits NGEPMBaseForm
    #Region "Variables"

    ''' <summary>
    ''' The minimum height and width are in twips and are enforced in Resize. At 15 twips per pixel
    ''' (96 DPI) they come to 350 by 400 pixels.
    ''' </summary>
    Const mmMinHeight As Short = 5250
    Const mmMinWidth As Short = 6000
    ''' <summary>
    ''' These are indexes into the cmdSmallTool control array. mmNumToolButtons is the highest
    ''' index, not a count, so the toolbar loop 0 To 2 creates three buttons.
    ''' </summary>
    Const mmToolPrint As Short = 0
    Const mmToolPreferences As Short = 1
    Const mmToolClose As Short = 2
    Const mmNumToolButtons As Short = 2

    ''' <summary>
    ''' This starts True so that Resize events fired while the designer and Load set up controls are
    ''' ignored. Load clears it once setup is done.
    ''' </summary>
    Private mbLoading As Boolean = True
    ''' <summary>
    ''' When this is set, Apply uses the group-by builder instead of the per-row builder. Load
    ''' resets it, and MMLoadGraphFilter sets it when any column is flagged ColumnGroupBy.
    ''' </summary>
    Private mbGroupByRpt As Boolean
    ''' <summary>
    ''' Slot 0 is never filled or read. Every loop over this array runs from 1 to UBound, so a
    ''' single-element array means no columns.
    ''' </summary>
    Private macColumns() As MITAREXReportColumns
    Private mcReportFunctions As MITAREXReportFunctions = New MITAREXReportFunctions
    Private moChartConfiguration As GalraNo.Shared.Dashboard.Widgets.NGChartConfiguration
    ''' <summary>
    ''' The report spreadsheet is read cell by cell. Its last column holds a row-type marker that
    ''' the builders compare against the mcReportFunctions row constants.
    ''' </summary>
    Private mcSpread As MITAREXSpread
    Private mnuPopup As MITAREXPopupMenuList = New MITAREXPopupMenuList
    Private msReportName As String
    Private mlHwnd As Integer
    Private moRptGraphParent As Object
    ''' <summary>
    ''' The data builders set this from whether the last value they parsed contained "$".
    ''' DisplayChartUI then uses it to pick the label format.
    ''' </summary>
    Private mbIsMoneyColumn As Boolean = False

    #End Region

    #Region "Constructors, Destructors & Dispose"
    ''' <summary>
    ''' The services are passed to the base form and are also stored in the gc* fields used
    ''' elsewhere in this form. The designer-created button becomes element 0 of the tool button
    ''' array, and MMCreateReportToolbar loads the remaining buttons from it.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, Optional ByVal oODBCRS As NGEPMCDB = Nothing, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        gcMisc = oMisc
        gcODBC = oODBC
        gcODBCRS = oODBCRS
        gcPlayBook = oPlaybook
        gcSecurity = oSecurity
        cmdSmallTool = New MITAREXToolButtonArray
        Me.cmdSmallTool.SetIndex(Me._cmdSmallTool_0, 0)

    End Sub

    #End Region

    #Region "Public Properties"

    ''' <summary>
    ''' The value is only stored; nothing in this form reads it back.
    ''' </summary>
    Public WriteOnly Property RptGraphParent() As Object
        Set(ByVal Value As Object)
            Me.moRptGraphParent = Value
        End Set
    End Property

    Public WriteOnly Property CallerHwnd() As Integer
        Set(ByVal Value As Integer)
            Me.mlHwnd = Value
        End Set
    End Property

    ''' <summary>
    ''' The name is required: Go refuses to open without it. It also supplies the window caption,
    ''' the Tag and the chart title.
    ''' </summary>
    Public WriteOnly Property ReportName() As String
        Set(ByVal Value As String)
            Me.msReportName = Value
        End Set
    End Property

    #End Region

    #Region "Private Functions and Subs"

    Private Sub DestroyToolbar()

    End Sub

    ''' <summary>
    ''' The window gets a fixed 1000 by 800 pixel size and is centred on screen. Resize then
    ''' enforces only the minimum size. Chart type 35 is the starting type, and it is one of the
    ''' types for which the popup menu enables slicing.
    ''' </summary>
    Private Sub MMPositionControls()
        With Me
            .Width = 1000
            .Height = 800
            .Text = msReportName & " - Graph"
            .Tag = msReportName
            .CenterToScreen()
        End With

        Me.Icon = GraphicsHelper.ImageToIcon(MITAREXImages.LoadImageIcon(MITAREXImages.IconType.FACE_CHART_16))
        chartRptGraph.ChartType = 35
    End Sub

    ''' <summary>
    ''' The row picker and the column picker are filled from the report columns. If any column is
    ''' flagged group-by, only the first such column goes into the row picker and the group-by
    ''' builder is selected. Otherwise every visible non-subtotal column is offered as a row.
    ''' Visible subtotal columns are always offered as value columns. A column counts as visible
    ''' when its width is zero or more.
    ''' </summary>
    Private Sub MMLoadGraphFilter()
        Dim bGroupByAdded As Boolean
        Dim iCol As Short

        bGroupByAdded = False
        cboRow.Clear()

        ' Exit For keeps the group-by row list to a single entry. The item data CStr(iCol) is the
        ' report column index that the builders later read back from the selection.
        For iCol = 1 To UBound(macColumns)
            If macColumns(iCol).ColumnGroupBy Then
                cboRow.ListItems.Add(-1, vbNullString, macColumns(iCol).ColumnName, vbNullString, Nothing, 0, False, True, CStr(iCol), Nothing)
                bGroupByAdded = True
                mbGroupByRpt = True
                Exit For
            End If
        Next

        For iCol = 1 To UBound(macColumns)
            If macColumns(iCol).ColumnWidth >= 0 Then
                If macColumns(iCol).SubTotal Then
                    cboColumn.ListItems.Add(-1, vbNullString, macColumns(iCol).ColumnName, vbNullString, Nothing, 0, False, True, CStr(iCol), Nothing)
                Else
                    If Not bGroupByAdded Then
                        cboRow.ListItems.Add(-1, vbNullString, macColumns(iCol).ColumnName, vbNullString, Nothing, 0, False, True, CStr(iCol), Nothing)
                    End If
                End If
            End If
        Next

        ' A picker with exactly one entry is pre-selected.
        If cboRow.ListCount = 1 Then
            cboRow.ListIndex = 0
        End If

        If cboColumn.ListCount = 1 Then
            cboColumn.ListIndex = 0
        End If

        chartRptGraph.ChartTitleTop("Please select data to graph.")
        chartRptGraph.ChartTitleTopFont = New Font("MS Sans Serif", 14, FontStyle.Bold)
        chartRptGraph.ChartTitleTopAlignment = StringAlignment.Center
        chartRptGraph.ChartTitleBottomFont = New Font("MS Sans Serif", 14, FontStyle.Bold)
        chartRptGraph.ChartTitleBottomAlignment = StringAlignment.Center
        ' When both pickers hold a single entry, the chart is drawn at once by running the Apply
        ' handler directly. Otherwise the placeholder title asks the user to choose.
        If cboRow.ListCount = 1 And cboColumn.ListCount = 1 Then
            cmdApply_Click(cmdApply, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Background tiling is skipped in low-resolution mode. Each button after the first is placed
    ''' 30 twips to the right of the one before it, and the Close button gets a further 90 twips. At
    ''' 15 twips per pixel that is a 2 pixel gap, plus 6 more pixels before Close.
    ''' </summary>
    Private Sub MMCreateReportToolbar()

        Dim iSeq As Short

        DestroyToolbar()

        If gbLowRes = False Then
            pnlSmallTool.BackgroundImage = MITAREXImages.GetImage("TRANSACTIONS", "TOOLBAR", "BACKGROUND")
            pnlSmallTool.BackgroundImageLayout = ImageLayout.Tile
        Else
            pnlSmallTool.BackgroundImage = Nothing
        End If

        For iSeq = 0 To mmNumToolButtons
            If iSeq > 0 Then
                ' Element 0 already exists from the designer, so only indexes 1 and 2 are loaded
                ' here.
                Me.cmdSmallTool.Load(iSeq)
            End If
            With cmdSmallTool.Item(iSeq)
                .Visible = True
                .Top = CInt(VB6.TwipsToPixelsY(60))
                If iSeq > 0 Then
                    ' Positions go through twips and back so the gap is expressed in twips, as the
                    ' rest of the layout is.
                    .Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdSmallTool.Item(iSeq - 1).Left) + VB6.PixelsToTwipsX(cmdSmallTool.Item(iSeq - 1).Width) + 30))
                End If
                Select Case iSeq
                    Case mmToolPrint
                        .Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT ENABLED")
                        ToolTip1.SetToolTip(cmdSmallTool.Item(iSeq), "Print Graph")

                    Case mmToolPreferences
                        .Picture = MITAREXImages.GetImage("SHARED", "TOOLBARS", "PROPERTIES ENABLED")
                        ToolTip1.SetToolTip(cmdSmallTool.Item(iSeq), "Graph Configuration")

                    Case mmToolClose
                        .Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "CLOSE ENABLED")
                        ToolTip1.SetToolTip(cmdSmallTool.Item(iSeq), "Close Graph")
                End Select
                If iSeq = mmToolClose Then
                    .Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Left) + 90))
                End If
            End With
        Next iSeq

    End Sub

    ''' <summary>
    ''' One chart row is built per detail line of the report. It returns Nothing when a picker is
    ''' unset or the combo value is blank. After an error it also returns Nothing, except in silent
    ''' mode, where the error is re-thrown instead.
    ''' </summary>
    Private Function MMSetupGraphData() As DataSet

        Dim ds As DataSet
        Dim lActiveRow As Object
        Dim cColumnsToTotal() As Object
        Dim bHasDataToGraph As Boolean
        Dim i As Int16
        Dim dRow As Integer
        Dim curTotal As Object = Nothing
        Dim oCurVal As Object = Nothing
        Dim curDesc As String
        Dim dt As DataTable
        Dim oCol As DataColumn
        Dim dtr As DataRow

        Try

            MMSetupGraphData = Nothing

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If cboRow.ListIndex = -1 Then
                mcMisc.ShowMessageBox("You must select a row to graph on.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            ' The selected combo value maps to a spreadsheet column through the doubling on the
            ' next line. A value of 3, for example, reads descriptions from spreadsheet column 6.
            lActiveRow = mcMisc.MMGetCurrentComboValue(cboRow, 1, cboRow.ListIndex)
            lActiveRow = lActiveRow * 2 'Multiply by 2 to account for the hidden row/col for each regular one in the spreadsheet.
            If Trim(CStr(lActiveRow)) = vbNullString Then
                mcMisc.ShowMessageBox("Internal graphing error." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If cboColumn.ListIndex = -1 Then
                mcMisc.ShowMessageBox("You must select one or more columns to graph on.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            If Not mcMisc.SilentMode Then
                frmFloatingStatus.FloatingCaption = "Preparing Data..."
                frmFloatingStatus.Go()
            End If

            ds = New DataSet

            dt = New DataTable("ChartData")

            oCol = New DataColumn("Description")
            oCol.DataType = System.Type.GetType("System.String")

            dt.Columns.Add(oCol)

            oCol = New DataColumn("Value")
            oCol.DataType = System.Type.GetType("System.Double")

            dt.Columns.Add(oCol)

            ds.Tables.Add(dt)

            ReDim cColumnsToTotal(0)
            ' Only one value column is ever stored here, so the loop below runs exactly once per
            ' row. It is kept as an array so that more columns could be totalled by the same loop.
            cColumnsToTotal(0) = mcMisc.MMGetCurrentComboValue(cboColumn, 0, cboColumn.ListIndex) * 2 'Multiply by 2 to account for the hidden row/col for each regular one in the spreadsheet.

            Dim iUbound As Short
            iUbound = CShort(UBound(cColumnsToTotal))
            bHasDataToGraph = False

            Dim strDequeuedColumn As Object = Nothing

            ' Row 1 is skipped. Each row's type is read from the last spreadsheet column, and only
            ' rows whose marker is none of the subtotal, total, indent, page-break or
            ' end-of-report markers are charted.
            For dRow = 2 To mcSpread.MaxRows
                mcSpread.GetText(mcSpread.MaxCols, dRow, strDequeuedColumn)
                If strDequeuedColumn <> mcReportFunctions.mmSubTotalRow And strDequeuedColumn <> mcReportFunctions.mmRptTotalRow _
                   And strDequeuedColumn <> mcReportFunctions.mmIndentRow And strDequeuedColumn <> mcReportFunctions.mmPageBreakRow _
                   And strDequeuedColumn <> mcReportFunctions.mmEndOfReport Then

                    mcSpread.GetText(lActiveRow, dRow, strDequeuedColumn)
                    ' An empty description cell still produces a labelled slice. Labels are then
                    ' cut to 16 characters before they are stored.
                    If strDequeuedColumn = Nothing Then
                        strDequeuedColumn = "<no desc>"
                    End If

                    curDesc = Strings.Left(CStr(strDequeuedColumn), 16)
                    bHasDataToGraph = False
                    For i = 0 To iUbound
                        mcSpread.GetText(cColumnsToTotal(i), dRow, oCurVal)
                        ' Blank and "$0.00" cells add no chart row. The flag set here is not read
                        ' anywhere else in this form.
                        If Trim(CStr(oCurVal)) = vbNullString Or Trim(CStr(oCurVal)) = "$0.00" Then
                            bHasDataToGraph = True
                        Else

                            mbIsMoneyColumn = (InStr(CStr(oCurVal), "$") > 0)

                            ' The dollar sign is stripped so CDec can parse the text. For example,
                            ' "$12.50" becomes "12.50" and then 12.5. The decimal is stored as a
                            ' string, and the DataTable converts it into the Double "Value"
                            ' column.
                            oCurVal = oCurVal.ToString().Replace("$", String.Empty)

                            dtr = dt.NewRow()

                            dtr("Description") = curDesc
                            dtr("Value") = CStr(CDec(oCurVal))

                            dt.Rows.Add(dtr)

                        End If
                    Next i

                End If

                If Not mcMisc.SilentMode Then
                    ' Progress is scaled to 0–99 by row position. Row 25 of 200 gives CInt(2475 /
                    ' 200), which is 12.
                    frmFloatingStatus.FloatingStatus(CInt((dRow * 99) / mcSpread.MaxRows), 0, "", False)
                End If
            Next dRow

            frmFloatingStatus.StopFloating()

        Catch ex As System.Exception
            frmFloatingStatus.StopFloating()
            ds = Nothing
            mcMisc.ShowMessageBox("Internal reporting error.  Graphing failed." & vbCrLf & "Please contact technical support if this problem persists.", MsgBoxStyle.Exclamation, "")
            If mcMisc.SilentMode Then
                Throw ex
            End If
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

        ' This is outside the Try. After a caught error (outside silent mode) ds is cleared, so
        ' Nothing is returned. A validation exit returns Nothing.
        MMSetupGraphData = ds

    End Function

    ''' <summary>
    ''' One chart row is built per group. It walks the report from top to bottom: the first indent
    ''' row after a subtotal supplies the group label from column 1. The next subtotal row with a
    ''' non-blank, non-"$0.00" value in column 1 emits a row using that label, and then clears the
    ''' label for the next group.
    ''' </summary>
    Private Function MMSetupGraphDataGroupBy() As DataSet

        Dim ds As DataSet
        Dim lActiveRow As Object
        Dim cColumnsToTotal() As Object
        Dim bHasDataToGraph As Boolean
        Dim i As Int16, dRow As Integer
        Dim curTotal As Object = Nothing
        Dim oCurVal As Object
        Dim oGroupBy As Object
        Dim curDesc As String
        Dim dt As DataTable
        Dim oCol As DataColumn
        Dim dtr As DataRow

        Dim iUbound As Int16

        Dim strDeuquedColumn As Object = Nothing
        Dim strDeuquedCurVal As Object = Nothing

        Try

            MMSetupGraphDataGroupBy = Nothing

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            If cboRow.ListIndex = -1 Then
                mcMisc.ShowMessageBox("You must select a row to graph on.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            ' The row selection is only checked to be non-blank here. Labels come from spreadsheet
            ' column 1, not from the selected row column.
            lActiveRow = mcMisc.MMGetCurrentComboValue(cboRow, 1, cboRow.ListIndex)
            If Trim(CStr(lActiveRow)) = vbNullString Then
                mcMisc.ShowMessageBox("Internal graphing error." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If cboColumn.ListIndex = -1 Then
                mcMisc.ShowMessageBox("You must select one or more columns to graph on.", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            ds = New DataSet

            dt = New DataTable("ChartData")

            oCol = New DataColumn("Description")
            oCol.DataType = System.Type.GetType("System.String")

            dt.Columns.Add(oCol)

            oCol = New DataColumn("Value")
            oCol.DataType = System.Type.GetType("System.Double")

            dt.Columns.Add(oCol)

            ds.Tables.Add(dt)

            ReDim cColumnsToTotal(0)

            ' The doubling maps the picked report column to its spreadsheet column, in the same
            ' way as the per-row builder.
            cColumnsToTotal(0) = mcMisc.MMGetCurrentComboValue(cboColumn, 0, cboColumn.ListIndex) * 2
            For i = 0 To UBound(cColumnsToTotal)
                If cColumnsToTotal(i) = vbNullString Then
                    gcMisc.ShowMessageBox("Internal graphing error." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            Next

            If Not mcMisc.SilentMode Then
                frmFloatingStatus.FloatingCaption = "Preparing Data..."
                frmFloatingStatus.Go()
            End If

            iUbound = CShort(UBound(cColumnsToTotal))
            bHasDataToGraph = False

            For dRow = 2 To mcSpread.MaxRows
                mcSpread.GetText(mcSpread.MaxCols, dRow, strDeuquedColumn)
                ' The label is only taken while none is held. Later indent rows inside the same
                ' group leave it unchanged, until a subtotal row clears it.
                If strDeuquedColumn = mcReportFunctions.mmIndentRow Then
                    If oGroupBy = vbNullString Then
                        mcSpread.GetText(1, dRow, oGroupBy)
                    End If
                End If

                If strDeuquedColumn = mcReportFunctions.mmSubTotalRow Then
                    ' The marker variable is reused to hold column 1's text. From here on it no
                    ' longer holds the row type.
                    mcSpread.GetText(1, dRow, strDeuquedColumn)
                    If strDeuquedColumn <> vbNullString And Not Trim(CStr(strDeuquedColumn)) = "$0.00" Then
                        ' Group labels are limited to 30 characters, while per-row descriptions
                        ' are limited to 16.
                        oGroupBy = Strings.Left(CStr(oGroupBy), 30)
                        For i = 0 To iUbound
                            mcSpread.GetText(cColumnsToTotal(i), dRow, strDeuquedColumn)
                            ' A blank subtotal cell is charted as 0 instead of being dropped,
                            ' unlike the per-row builder. "$" is stripped so CDec can parse the
                            ' value.
                            If strDeuquedColumn = vbNullString Then
                                strDeuquedColumn = "0"
                            End If

                            mbIsMoneyColumn = (InStr(CStr(strDeuquedColumn), "$") > 0)

                            strDeuquedColumn = strDeuquedColumn.ToString().Replace("$", String.Empty)

                            dtr = dt.NewRow()
                            dtr("Description") = oGroupBy
                            dtr("Value") = CStr(CDec(strDeuquedColumn))
                            dt.Rows.Add(dtr)

                        Next i
                        oGroupBy = vbNullString
                    End If
                End If

                If Not mcMisc.SilentMode Then
                    frmFloatingStatus.FloatingStatus(CInt((dRow * 99) / mcSpread.MaxRows), 0, "", False)
                End If
            Next dRow

            MMSetupGraphDataGroupBy = ds

            frmFloatingStatus.StopFloating()

        Catch ex As System.Exception
            frmFloatingStatus.StopFloating()
            mcMisc.ShowMessageBox("Internal reporting error.  Graphing failed." & vbCrLf & "Please contact technical support if this problem persists.", MsgBoxStyle.Exclamation, "")
            If mcMisc.SilentMode Then
                Throw ex
            End If
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    #End Region

    #Region "Public interface"

    ''' <summary>
    ''' The form opens modally, so the call returns only after the graph window closes. The report
    ''' name must be set first. The wait cursor set here is reset only on the refusal path; other
    ''' cursor resets happen in Load and the builders.
    ''' </summary>
    Public Sub Go()
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If msReportName = vbNullString Then
                mcMisc.ShowMessageBox("Invalid charting request." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            Me.ShowDialog()

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The spreadsheet is held by reference and read each time Apply runs, so it has to stay
    ''' populated while the form is open.
    ''' </summary>
    Public Sub SetReportSource(ByVal cSpread As MITAREXSpread)

        mcSpread = Nothing
        mcSpread = cSpread

    End Sub

    ''' <summary>
    ''' Name and handle are cleared, and the column list becomes a single unused slot. UBound on an
    ''' array that was never dimensioned raises an error, so SetDefaults or ReportColumns has to run
    ''' before the form loads.
    ''' </summary>
    Public Sub SetDefaults()


        msReportName = vbNullString
        mlHwnd = 0

        Erase macColumns

        ReDim macColumns(0)

    End Sub

    ''' <summary>
    ''' The column array is sized to match the caller's array, and elements 1 to UBound are copied
    ''' in. Slot 0 is left empty, matching the 1-based loops elsewhere.
    ''' </summary>
    Public Sub ReportColumns(ByVal cColumns() As MITAREXReportColumns)

        Dim iCol As Short

        ReDim macColumns(UBound(cColumns))
        For iCol = 1 To UBound(macColumns)
            macColumns(iCol) = New MITAREXReportColumns
            macColumns(iCol) = cColumns(iCol)
        Next

    End Sub


    #End Region

    #Region "Events"

    ''' <summary>
    ''' A Nothing result from either builder leaves the current chart unchanged, because
    ''' DisplayChartUI returns early on Nothing.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        Dim ds As DataSet
        If mbGroupByRpt Then
            ds = MMSetupGraphDataGroupBy()
        Else
            ds = MMSetupGraphData()
        End If

        DisplayChartUI(ds)

    End Sub

    Private Sub cmdSmallTool_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSmallTool.ClickEvent
        ' This blocks a second click from running while a toolbar action is still in progress. It
        ' is cleared once the action ends, also when it throws.
        Static mbExecuting As Boolean

        Dim Index As Short = cmdSmallTool.GetIndex(eventSender)

        If mbExecuting Then Exit Sub
        mbExecuting = True

        ' The tool button is released before its action runs.
        cmdSmallTool.Item(Index).Value = False

        Try
            Select Case Index

                Case mmToolPrint 'Print
                    Dim ps As PrinterSettings = Nothing
                    Dim pgs As PageSettings = Nothing
                    ' The chart's print method is given Nothing for both the printer settings and
                    ' the page settings.
                    chartRptGraph.PrintChart(ps, pgs)

                Case mmToolPreferences
                    LoadChartConfiguration()

                Case mmToolClose
                    Me.Close()
            End Select
        Finally
            mbExecuting = False
        End Try
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The order matters. The configuration object and wait picture are prepared first, then
    ''' layout, toolbar and menu. The pickers are filled last, and filling them may draw the chart
    ''' right away. Resize is held off until mbLoading is cleared and is then called once by hand to
    ''' size the chart.
    ''' </summary>
    Private Sub frmRptGraph_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If gcPlayBook IsNot Nothing Then
            gcPlayBook.MMStatusMsg(StatusMsgCalls.epmINFO_STATUS, "Charting Report...")
        End If

        mcMisc.SetFormDefaults(Me, True)

        mbLoading = True

        mbGroupByRpt = False

        LoadUseObjects()

        MMPositionControls()

        MMCreateReportToolbar()

        MMBuildPopUpMenu()

        MMLoadGraphFilter()

        If gcPlayBook IsNot Nothing Then
            gcPlayBook.MMStatusMsg(StatusMsgCalls.epmClear_STATUS, Nothing)
        End If

        mbLoading = False

        Call frmRptGraph_Resize(Me, Nothing)

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Layout is skipped while loading or while this form or the MDI parent is minimized. Below the
    ''' minimum size the window is grown back, unless it is maximized. The chart fills the client
    ''' area under the two panels. For example, with a client height of 700 px and panels of 40 and
    ''' 30 px, the chart's top is 70 and its height is 630.
    ''' </summary>
    Private Sub frmRptGraph_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If mbLoading Then Exit Sub

        If Not goMDIParent Is Nothing Then
            If goMDIParent.WindowState = FormWindowState.Minimized Then
                Exit Sub
            End If
        End If

        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If

        If VB6.PixelsToTwipsY(Me.Height) < mmMinHeight And Not Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.Height = CInt(VB6.TwipsToPixelsY(mmMinHeight))
        End If

        If VB6.PixelsToTwipsX(Me.Width) < mmMinWidth And Not Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.Width = CInt(VB6.TwipsToPixelsX(mmMinWidth))
        End If

        With chartRptGraph
            .Visible = False 'Hide chart then show it so the chart redraws
            Call .SetBounds(0, CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(pnlSelect.Height) + VB6.PixelsToTwipsY(pnlSmallTool.Height))), Me.ClientRectangle.Width, CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.ClientRectangle.Height) - VB6.PixelsToTwipsY(pnlSmallTool.Height) - VB6.PixelsToTwipsY(pnlSelect.Height))))
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' The column list and references are dropped on close. A reused instance would need
    ''' SetDefaults or ReportColumns again before it loads.
    ''' </summary>
    Private Sub frmRptGraph_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DestroyToolbar()
        Erase macColumns
        mcSpread = Nothing
        mcReportFunctions = Nothing
        moChartConfiguration = Nothing
        mnuPopup = Nothing
    End Sub

    #End Region

    #Region "Methods"

    ''' <summary>
    ''' The configuration object is created only once. Handlers are added only at creation, so
    ''' loading the form again does not attach duplicate handlers.
    ''' </summary>
    Private Sub LoadUseObjects()
        Dim oImg As System.Drawing.Image

        oImg = New Bitmap(1, 1)
        Call MITAREXImages.SetupImage(oImg, "LISTDAYTIMER")
        chartRptGraph.WaitPicture = oImg

        With Me
            If moChartConfiguration Is Nothing Then
                moChartConfiguration = New GalraNo.Shared.Dashboard.Widgets.NGChartConfiguration
                AddHandler moChartConfiguration.ColorChanged, AddressOf frmChartConfiguration_ChartColor
                AddHandler moChartConfiguration.ChartChanged, AddressOf frmChartConfiguration_ChartChanged
                AddHandler moChartConfiguration.Rotate, AddressOf frmChartConfiguration_Rotate
                AddHandler moChartConfiguration.Legend, AddressOf frmChartConfiguration_Legend
                AddHandler moChartConfiguration.Zoom, AddressOf frmChartConfiguration_Zoom
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each configuration event handler passes its value straight to the chart and shows any
    ''' exception text in a message box.
    ''' </summary>
    Private Sub frmChartConfiguration_ChartColor(ByVal oaColor() As Color, ByVal e As System.EventArgs)

        Try
            chartRptGraph.ChartColor = oaColor

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub frmChartConfiguration_ChartChanged(ByVal iValue As Integer, ByVal e As System.EventArgs)

        Try
            chartRptGraph.ChartType = iValue

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub frmChartConfiguration_Rotate(ByVal sAxis As String, ByVal iValue As Integer, ByVal e As System.EventArgs)

        Try
            chartRptGraph.Rotate(sAxis, iValue)

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub frmChartConfiguration_Legend(ByVal iLegend As Integer, ByVal eventArgs As EventArgs)

        Try
            chartRptGraph.ChartLegend = iLegend

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Sub frmChartConfiguration_Zoom(ByVal iValue As Integer, ByVal e As System.EventArgs)

        Try
            chartRptGraph.ChartZoom = CSng(iValue)

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The chart is updated between Loading True and Loading False: new data, label format, pie
    ''' series and a title naming the report and the value column. A Nothing dataset leaves the
    ''' chart as it is.
    ''' </summary>
    Private Sub DisplayChartUI(ByVal ds As DataSet)

        Try
            If ds Is Nothing Then
                Exit Sub
            End If

            With chartRptGraph

                .Loading = True
                .DataSeries = ds

                ' "$#.##" is used when the last value parsed by the builder had a dollar sign, and
                ' "#" is used otherwise.
                If mbIsMoneyColumn Then
                    .LabelFormatString = "$#.##"
                Else
                    .LabelFormatString = "#"
                End If

                .SetPieSeries()
                .ChartTitleTop(msReportName & " - " & cboColumn.Text)
                .ChartTitleBottom(Nothing)
                .Loading = False
            End With

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' The current chart state is copied into the configuration object before its Go is called.
    ''' Changes made there reach the chart through the event handlers wired in LoadUseObjects. The
    ''' pie series is re-applied after Go returns.
    ''' </summary>
    Private Sub LoadChartConfiguration()
        Dim sNames(0) As String

        Try
            If moChartConfiguration Is Nothing Then Exit Sub

            sNames(0) = chartRptGraph.Name
            With moChartConfiguration
                .Data = chartRptGraph.DataSeries
                .ChartNumber = 1
                .ChartColor = chartRptGraph.ChartColor
                .ChartNames = sNames
                .SetSeries = chartRptGraph.SeriesCount
                .ChartLegend = chartRptGraph.ChartLegend
                .ChartType = chartRptGraph.ChartType
                .ChartZoom = CInt(chartRptGraph.ChartZoom)
                .XRotation = CInt(chartRptGraph.ChartXRotation)
                .YRotation = CInt(chartRptGraph.ChartYRotation)
                .ZRotation = CInt(chartRptGraph.ChartZRotation)
                .Go()
            End With
            chartRptGraph.Loading = True
            chartRptGraph.SetPieSeries()
            chartRptGraph.Loading = False

        Catch generatedExceptionName As Exception
            Dim ex As Exception

            ex = generatedExceptionName
            MessageBox.Show(ex.Message)

        Finally

        End Try
    End Sub

    Private Sub chartRptGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartRptGraph.MouseUp
        If (e.Button <> System.Windows.Forms.MouseButtons.Right) Then Exit Sub
        MMProcessPopUpMenu()
    End Sub

    Private Sub MMBuildPopUpMenu()
        With mnuPopup
            Call .AddItem("Chart Desiger...", 0, True, True, False)
            Call .AddItem("Slice Chart...", 0, True, True, False)
            Call .AddItem(.mmSeparator, 0, True, True, False)
            Call .AddItem("Open...", 0, True, True, False)
            Call .AddItem("Save As...", 0, True, True, False)
            Call .AddItem("Print...", 0, True, True, False)
            Call .AddItem("Copy...", 0, True, True, False)
            Call .AddItem("Paste...", 0, True, True, False)
        End With

    End Sub

    ''' <summary>
    ''' The menu is re-enabled each time before it is shown. Open and Paste are always disabled, and
    ''' Slice is enabled only for chart types 4, 13, 20 and 35. The returned item is 1-based in the
    ''' order built by MMBuildPopUpMenu, with 3 being the separator. A result below 1 is treated as
    ''' no selection.
    ''' </summary>
    Private Sub MMProcessPopUpMenu()
        Dim iRet As Short
        Dim oPageSettings As System.Object
        Dim oPrinterSetting As System.Object

        With mnuPopup
            .Item(1).Enabled = True
            Select Case chartRptGraph.ChartType
                Case 4, 13, 20, 35
                    .Item(2).Enabled = True
                Case Else
                    .Item(2).Enabled = False
            End Select

            .Item(4).Enabled = False
            .Item(5).Enabled = True
            .Item(6).Enabled = True
            .Item(7).Enabled = True
            .Item(8).Enabled = False
            .Refresh()

            iRet = CShort(.PopupMenu(-1, Nothing))
        End With

        If iRet < 1 Then Exit Sub

        Select Case iRet
            Case 1
                LoadChartConfiguration()
            Case 2
                ' The caption switches between Slice and Unslice to match each call to
                ' SplitPieChart.
                If mnuPopup.Item(2).Text = "Slice Chart..." Then
                    mnuPopup.Item(2).Text = "Unslice Chart..."
                Else
                    mnuPopup.Item(2).Text = "Slice Chart..."
                End If
                Call chartRptGraph.SplitPieChart()
            Case 3 'Do nothing
            Case 4
                Call OpenChart()
            Case 5
                Call SaveChart()
            Case 6
                Call chartRptGraph.PrintChart(oPrinterSetting, oPageSettings)
            Case 7
                Call chartRptGraph.ChartCopy()
            Case 8
                Call chartRptGraph.ChartPaste()
        End Select

    End Sub

    ''' <summary>
    ''' No file filter is set here. A cancelled dialog ends the method before the chart is touched.
    ''' </summary>
    Private Sub OpenChart()
        Dim cdCommDia As MITAREXCommonDialog
        Dim sFilespec As String

        cdCommDia = New MITAREXCommonDialog(Me)
        With cdCommDia
            .DialogTitle = "Open Galrano Report Graph"
            .FileName = vbNullString
            .FilterIndex = 1
            .flags = 2048 'FileMustExist
            .Caller = Me
            Call .MMFileOpen()
            sFilespec = .FileName
            If .Cancelled Then
                Exit Sub
            End If
        End With

        Call chartRptGraph.ChartOpen(sFilespec)

        cdCommDia = Nothing

    End Sub

    Private Sub SaveChart()
        Dim cdCommDia As MITAREXCommonDialog
        Dim sFilespec As String

        cdCommDia = New MITAREXCommonDialog(Me)
        With cdCommDia
            .DialogTitle = "Save Galrano Report Graph"
            .FileName = vbNullString
            .Filter = "Galrano Report Graph(*.jpeg)|*.jpeg||"
            .FilterIndex = 1
            .flags = 2048 + 4 '4=FileAlreadyExists, 2048=FileMustExist
            .Caller = Me
            Call .MMFileSave()
            sFilespec = .FileName
            If .Cancelled Then
                Exit Sub
            End If
        End With

        ' ".jpeg" is added only when the name has no dot at all. For example, "graph" becomes
        ' "graph.jpeg", while "graph.png" is saved unchanged.
        If InStr(1, sFilespec, ".") = 0 Then sFilespec = sFilespec & ".jpeg"

        Call chartRptGraph.ChartSave(sFilespec)

        cdCommDia = Nothing

    End Sub

    #End Region

End Class
