' Wraps an Infragistics UltraChart in a user control that is filled cell by cell like a grid.
' Callers set Row and Column to pick a cell, and those setters grow a backing DataTable as needed.
' Assigning Data then stores the value in that cell and rebinds the whole table to the chart.
' ColumnCount and RowCount size the table, and each added column also adds a Series to the Plot
' whose DataPoint list is kept at one point per column. Column labels are kept in an array that is
' pushed to the chart, axis format properties set the chart's label format strings, and nested
' holder classes keep per-part settings, with the label and legend font classes writing font size
' straight to the chart.
Imports System.Collections.Generic
Imports Infragistics.UltraChart.Shared.Events
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports System.Drawing.Printing
Imports System.Drawing

Public Class MITAREXChart
	Implements System.ComponentModel.ISupportInitialize

	''' <summary>
	''' Set in the constructor to the designer's chart, chrt; WithEvents lets
	''' mchart_ChartDataClicked handle its clicks.
	''' </summary>
	Protected WithEvents mChart As Infragistics.Win.UltraWinChart.UltraChart
	''' <summary>
	''' Backing store for chart values: one Double column per chart column, named by its index, and
	''' one row per chart row. Data writes into it and binds it as the chart's data source.
	''' </summary>
	Private mdt As New Data.DataTable
	''' <summary>
	''' Holds the Series list that ColumnCountExtracted keeps in step with mdt's columns.
	''' </summary>
	Private mPlot As New PlotHolder(mChart)
	Private mbAllowSeriesSelection As Boolean = True

	Private mChartType As VtChChartType

	''' <summary>
	''' Raised when a data point is clicked; bCancel is passed by reference so a handler can set it.
	''' </summary>
	Event PartSelected(ByVal sender As Object, ByVal selectedPart As ChartPart, ByVal mouseFlags As Short, ByRef bCancel As Boolean)
	Private mLabelComponent As VtChLabelComponent

	Private mLabelLineStyle As VtChLabelLineStyle

	Private mLabelLocationType As VtChLabelLocationType
	Dim mDataGrid As DataGridHolder
	Private mLegend As LegendHolder

	Private mstrFootnote As String = String.Empty

	Private mTitle As TitleHolder
	''' <summary>
	''' Last requested counts; the RowCount and ColumnCount getters read mdt instead.
	''' </summary>
	Private miRowCount As Integer
	Private miColumnCount As Integer
	Private miRow As Integer

	Private miColumn As Integer
    Private miColumnLabelCount As Integer

	Private miColumnLabelIndex As Integer

	''' <summary>
	''' Last value given to Data; the Data getter returns it whatever the current Row and Column
	''' are.
	''' </summary>
	Private moData As Object
	Private msColumnLabel As String
	''' <summary>
	''' Column labels by column index, starting empty (upper bound -1, length 0) and grown by
	''' ColumnLabel.
	''' </summary>
	Private maColLabels(-1) As String
	Enum AxisFormat
		None = 0
		Number
		Currency
	End Enum
	Private mafAxisY As AxisFormat = AxisFormat.None
	Private mafAxisX As AxisFormat = AxisFormat.None
	''' <summary>
	''' X axis label format saved when FormatAxisX switches into Currency, so it can be put back on
	''' leaving.
	''' </summary>
	Private msAxisXFormat As String

	Private msRowLabel As String

#Region "ISupportInitialize"

	''' <summary>
	''' BeginInit and EndInit are both empty, so designer-generated init calls do nothing here.
	''' </summary>
	Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
	End Sub


    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

#End Region
    ''' <summary>
    ''' Replacing Plot swaps the series list that ColumnCountExtracted fills.
    ''' </summary>
    <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Plot() As PlotHolder
		Get
			Return mPlot
		End Get
		Set(ByVal Value As PlotHolder)
			mPlot = Value
		End Set
	End Property 'Plot

	Public Sub PrintChart()
		mChart.PrintChart()
	End Sub 'PrintChart

	<System.ComponentModel.Browsable(False)> Public Property AllowSeriesSelection() As Boolean
		Get
			Return mbAllowSeriesSelection
		End Get
		Set(ByVal Value As Boolean)
			mbAllowSeriesSelection = Value
		End Set
	End Property 'AllowSeriesSelection


	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ChartType() As VtChChartType
		Get
			Return mChartType
		End Get
		Set(ByVal Value As VtChChartType)
			mChartType = Value
		End Set
	End Property 'ChartType
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Default Public Overloads Property ChartData(ByVal row As Integer, ByVal part As Integer) As Single
		Get
			Dim x As Single = 0
			' Reads the cell as text and parses it; an unset cell is DBNull, whose text is empty,
			' so parsing fails and 0 is returned. A row or column index outside mdt throws.
			Single.TryParse(mdt.Rows(row).Item(part).ToString, x)
			Return x
		End Get
		Set(ByVal Value As Single)

		End Set
	End Property 'ChartData

	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property LabelComponent() As VtChLabelComponent
		Get
			Return mLabelComponent
		End Get
		Set(ByVal Value As vtchLabelComponent)
			mLabelComponent = Value
		End Set
	End Property 'LabelComponent

	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property LabelLineStyle() As VtChLabelLineStyle
		Get
			Return mLabelLineStyle
		End Get
		Set(ByVal Value As VtChLabelLineStyle)
			mLabelLineStyle = Value
		End Set
	End Property

	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property LabelLocationType() As VtChLabelLocationType
		Get
			Return mLabelLocationType
		End Get
		Set(ByVal Value As VtChLabelLocationType)
			mLabelLocationType = Value
		End Set
	End Property
	<ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property DataGrid() As DataGridHolder
		Get
			Return mDataGrid
		End Get
	End Property 'DataGrid
	<ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property Legend() As LegendHolder
		Get
			Return mLegend
		End Get
	End Property


	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property FootnoteText() As String
		Get
            Return Me.mstrFootnote
		End Get
		Set(ByVal strVal As String)
			mstrFootnote = strVal
		End Set
    End Property
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property TitleText() As String
		Get
			' Passes straight through to the Title holder's Text.
			Return mTitle.Text
		End Get
		Set(ByVal Value As String)

			mTitle.Text = Value
		End Set
	End Property 'TitleText

	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Title() As TitleHolder
		Get
			Return mTitle
		End Get
		Set(ByVal Value As TitleHolder)
			mTitle = Value
		End Set
	End Property 'Title
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property RowCount() As Integer
		Get
			Return mdt.Rows.Count
		End Get
		Set(ByVal Value As Integer)
			' Any count not above the current one clears every row first and rebuilds blank rows,
			' so setting the same count wipes all values. A larger count keeps existing rows: with
			' 5 rows, setting 3 leaves 3 empty rows, setting 7 keeps the 5 and adds 2, and 0
			' leaves the table empty.
			If Value <= mdt.Rows.Count Then mdt.Rows.Clear()
			miRowCount = Value
			Do While mdt.Rows.Count < Value
				RowExtracted()
			Loop
		End Set
    End Property
    Private Sub RowExtracted()
        ' The new row's cells are all unset (DBNull) until Data fills them.
        Dim dr As Data.DataRow = mdt.NewRow
        mdt.Rows.Add(dr)

    End Sub
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Row() As Integer
		Get
			Return miRow
		End Get


		Set(ByVal Value As Integer)

			miRow = Value
			' This grows the table until a row exists at index Value and never removes rows. The Data setter
			' indexes Rows(Row), which needs a row at that index.
			Do While mdt.Rows.Count <= Value
                RowExtracted()
            Loop
		End Set
    End Property 'Row
    ''' <summary>
    ''' Each pass adds one Double column, one Series, and then one DataPoint to every series,
    ''' including the new one. The new series is then topped up so every series holds one point
    ''' per column.
    ''' </summary>
    Private Sub ColumnCountExtracted(value As Integer)
        Dim objSeries As Series
        Dim objDataPoint As DataPoint
        miColumnCount = value
        ' Worked case from empty, value 2: pass one adds column "0" and series A, and A gets one
        ' point; pass two adds column "1" and series B, A gets its second point and B its first,
        ' then B is padded to 2. A value not above the current column count only stores
        ' miColumnCount.
        Do While mdt.Columns.Count < value
            ' Names each new column after its index at the time of adding, so from an empty table
            ' the names run "0", "1", "2".
            mdt.Columns.Add(mdt.Columns.Count.ToString, GetType(Double))
            Plot.SeriesCollection.Add(New Series(mChart))
            For Each objSeries In Plot.SeriesCollection
                objDataPoint = New DataPoint(mChart)
                objSeries.DataPoints.Add(objDataPoint)
            Next
            ' The series just added is last in the list and got only one point in the loop above,
            ' so it is padded to the column count.
            objSeries = Plot.SeriesCollection(Plot.SeriesCollection.Count - 1)
            Do While objSeries.DataPoints.Count < mdt.Columns.Count
                objSeries.DataPoints.Add(New DataPoint(mChart))
            Loop
            objSeries = Nothing
        Loop

    End Sub
 	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ColumnCount() As Integer
		Get
			' Reports the table's real column count, not the last requested value.
			Return mdt.Columns.Count
		End Get
        Set(ByVal Value As Integer)
            ' As with RowCount, any count not above the current one discards all columns, the
            ' values held in them and every series, then rebuilds from zero.
            If Value <= mdt.Columns.Count Then
                mdt.Columns.Clear()
                Plot.SeriesCollection.Clear()
            End If
            ColumnCountExtracted(Value)
 
        End Set
	End Property 'ColumnCount


	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Column() As Integer
		Get
			Return miColumn
		End Get
        Set(ByVal Value As Integer)
            ' miColumnCount becomes Value + 1 even when the table was already wider.
            miColumn = Value
            ' Setting the current column also grows the table until a column exists at that index. It
            ' never removes any.
            ColumnCountExtracted(Value + 1)
        End Set
	End Property
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ColumnLabelCount() As Integer
		Get
			Return miColumnLabelCount
		End Get
		Set(ByVal Value As Integer)

			miColumnLabelCount = Value

		End Set
	End Property 'ColumnLabelCount

	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ColumnLabelIndex() As Integer
		Get
			Return miColumnLabelIndex
		End Get
		Set(ByVal Value As Integer)
			miColumnLabelIndex = Value
		End Set
	End Property 'ColumnLabelIndex

	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Data() As Object
		Get

			Return moData
		End Get
		Set(ByVal Value As Object)
			' Row and Column must be set first: their setters make sure the cell exists, while
			' this line throws for an index past the table. A value that cannot convert to Double
			' is rejected by the DataTable.
			mdt.Rows.Item(Row).Item(Column) = Value

			moData = Value
			' Every assignment rebinds the whole table, so filling many cells rebinds once per
			' cell.
			mChart.Data.DataSource = mdt
			mChart.Data.DataBind()

		End Set
	End Property

	Public Property FormatAxisX() As MITAREXChart.AxisFormat
		Get
			Return mafAxisX
		End Get
		Set(ByVal Value As MITAREXChart.AxisFormat)
			If Value = AxisFormat.Currency Then
				' The current format is saved only when switching into Currency, so setting
				' Currency twice keeps the original string rather than saving the currency
				' pattern.
				If mafAxisX <> AxisFormat.Currency Then msAxisXFormat = chrt.Axis.X.Labels.ItemFormatString
				' Leaving Currency puts back the format string that was in place before it. With
				' "$#,###,###,00.##", 1234.5 shows as "$1,234.5" and 5 as
				' "$05".
				chrt.Axis.X.Labels.ItemFormatString = "<DATA_VALUE:$#,###,###,00.##>"
			ElseIf mafAxisX = AxisFormat.Currency Then
				chrt.Axis.X.Labels.ItemFormatString = msAxisXFormat
			End If
			mafAxisX = Value
		End Set
	End Property 'FormatAxisX

	Public Property FormatAxisY() As MITAREXChart.AxisFormat
		Get
			Return mafAxisY
		End Get
		Set(ByVal Value As MITAREXChart.AxisFormat)
			mafAxisY = Value
			' Only Currency changes the Y labels; other values just record the setting and leave
			' the current format string in place, including a currency one set earlier.
			If Value = AxisFormat.Currency Then
				chrt.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:$#,###,###,00.##>"
			End If
		End Set
	End Property
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ColumnLabel() As String
		Get
			' Returns the last label set, for whichever column was current then.
			Return msColumnLabel
		End Get
		Set(ByVal Value As String)
			msColumnLabel = Value

			' Grows the array to index Column, keeping earlier labels; gaps stay Nothing. With an
			' empty array and Column 2, it becomes three entries with only index 2 set.
			If maColLabels.Length <= Column Then
				ReDim Preserve maColLabels(Column)
			End If
			maColLabels(Column) = Value
			' The whole array is passed each time, so the chart gets labels for every column up to
			' the highest one set.
			mChart.Data.SetColumnLabels(maColLabels)
			' Also writes the label into the array the chart hands back from GetColumnLabels, at
			' the same index.
			mChart.Data.GetColumnLabels()(Column) = Value


		End Set
	End Property
	<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>  Public Property RowLabel() As String
		Get
			Return msRowLabel
		End Get
		Set(ByVal Value As String)
			msRowLabel = Value
		End Set
    End Property
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mChart = chrt
        ' The holders are created after mChart is assigned, so each gets the live chart reference.
        mDataGrid = New DataGridHolder
        mLegend = New LegendHolder(mChart)
        mTitle = New TitleHolder(mChart)
    End Sub 'New

    Private Sub mchart_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles mChart.ChartDataClicked
        ' Reports any clicked data point as a point part, with Index1 holding the clicked data
        ' column and mouse flags 0.
        Dim part As New ChartPart
        part.Part = VtChPartType.VtChPartTypePoint
        part.Index1 = e.DataColumn
        Dim bCancel As Boolean
        RaiseEvent PartSelected(Me, part, 0, bCancel)

    End Sub

    Private Sub chrt_MouseUp(sender As Object, e As MouseEventArgs) Handles chrt.MouseUp
        If (e.Button And MouseButtons.Right) = MouseButtons.Right Then
        End If
    End Sub

	Private Sub PrintChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintChartToolStripMenuItem.Click
		' Both the context menu item and the print link go through PrintChart, which hands
		' printing to the chart.
		PrintChart()

	End Sub 'PrintChartToolStripMenuItem_Click

	Private Sub llPrint_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llPrint.LinkClicked
		PrintChart()

	End Sub 'llPrint_LinkClicked

	Private Sub MITAREXChart_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		' Keeps the print link 3 pixels above the higher of two edges: the control's own bottom,
		' or the parent form's client bottom if that cuts the control off.
		Dim iBottom As Integer = Me.Height

        If Me.ParentForm IsNot Nothing Then
            Dim x = Me.ParentForm.ClientRectangle
            ' Maps the form's client bottom into this control's coordinates through screen
            ' coordinates. Example: height 500, form bottom maps to 420, link height 17, so Top =
            ' 420 - 17 - 3 = 400.
            Dim iFormBottom As Integer = Me.PointToClient(Me.ParentForm.PointToScreen(New Point(0, x.Bottom))).Y
            If iFormBottom < iBottom Then iBottom = iFormBottom
        End If
        llPrint.Top = iBottom - llPrint.Height - 3
    End Sub
    #Region "Classes"
	Partial Public Class TitleHolder
        Public mChart As Infragistics.Win.UltraWinChart.UltraChart
        ''' <summary>
        ''' Text, Visible, Font and Location only store values in the fields below; none of them
        ''' writes to the chart.
        ''' </summary>
        <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Text() As String
            Get
                Return msTitle

            End Get
            Set(ByVal Value As String)
                msTitle = Value

            End Set


        End Property 'Text

        <System.ComponentModel.Browsable(False)> Public Property [Visible]() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal Value As Boolean)
                mbVisible = Value
            End Set
        End Property
        <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Font() As System.Drawing.Font
            Get
                Return mfnt
            End Get
            Set(ByVal Value As System.Drawing.Font)
                mfnt = Value
            End Set
        End Property 'Font

        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Location() As System.Drawing.Point
            Get
                Return mptLoc
            End Get
            Set(ByVal Value As System.Drawing.Point)
                mptLoc = Value
            End Set
        End Property

        Private msTitle As String
        Private mbVisible As Boolean
        Private mfnt As System.Drawing.Font
        Private mptLoc As System.Drawing.Point
    End Class
	''' <summary>
	''' Edits the chart-wide font, not a per-label font: every LabelFont built on the same chart
	''' changes the same Font.
	''' </summary>
	Public Class LabelFont
		Public mChart As Infragistics.Win.UltraWinChart.UltraChart
        Sub New(ByVal chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart
        End Sub
        <System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Size() As Single
            Get
                Return mChart.Font.Size
            End Get
            Set(ByVal Value As Single)
                Dim fntOld As System.Drawing.Font = mChart.Font
                ' Font objects cannot be resized, so a new font is built from the old family name
                ' and style with the size in points. A 10-point bold font set to 12 becomes a
                ' 12-point bold font of the same family.
                mChart.Font = New System.Drawing.Font(fntOld.FontFamily.Name, Value, fntOld.Style, System.Drawing.GraphicsUnit.Point)
                fntOld = Nothing
            End Set
        End Property 'Size

    End Class
    ''' <summary>
    ''' One Series per mdt column; its DataPoints list is kept at one point per column by
    ''' ColumnCountExtracted.
    ''' </summary>
    Public Class Series
        Public mChart As Infragistics.Win.UltraWinChart.UltraChart
        Sub New(chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart

        End Sub
        Private mDataPoints As New List(Of DataPoint)
        Public ReadOnly Property DataPoints() As System.Collections.Generic.List(Of GalraNo.Epm.Components.UI.MITAREXChart.DataPoint)
            Get
                Return mDataPoints
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Each point has its own label settings holder and its own brush, defaulting to black.
    ''' </summary>
    Public Class DataPoint
        Public mChart As Infragistics.Win.UltraWinChart.UltraChart
        Sub New(chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart
            mDataPointLabel = New DataPointLabelHolder(chart)
        End Sub
        Private mDataPointLabel As DataPointLabelHolder
        Private mBrsh As System.Drawing.Brush = New SolidBrush(System.Drawing.Color.Black)
        Private mclrBrush As System.Drawing.Color = Drawing.Color.Black

        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Property DataPointLabel() As DataPointLabelHolder
            Get
                Return mDataPointLabel
            End Get
            Set(ByVal Value As DataPointLabelHolder)
                mDataPointLabel = Value
            End Set
        End Property
		<ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Property BrushColor() As System.Drawing.Color
			Get
				Return mclrBrush
			End Get
			Set(ByVal Value As System.Drawing.Color)
				mclrBrush = Value
                ' The old brush is disposed before being replaced, since brushes hold graphics
                ' resources.
                mBrsh.Dispose()
                mBrsh = New System.Drawing.SolidBrush(Value)
            End Set
		End Property 'BrushColor

    End Class 'datapoint
    ''' <summary>
    ''' Stores label settings per point; only VTFont reaches the chart, and it changes the chart's
    ''' whole font.
    ''' </summary>
    Public Class DataPointLabelHolder
		Public mChart As Infragistics.Win.UltraWinChart.UltraChart
		Sub New(ByVal chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart
            mLabelFont = New LabelFont(chart)
        End Sub
        Private mLabelFont As LabelFont

		Private mLocationType As VtChLabelLocationType


		Private mComponent As VtChLabelComponent


        Private mLineStyle As VtChLabelLineStyle


        Private mValueFormat As String


		Private mText As String

		<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Property LocationType() As vtchLabelLocationType
			Get

				Return mLocationType
			End Get
			Set(ByVal Value As vtchLabelLocationType)
				mLocationType = Value

			End Set
		End Property 'LocationType

		<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Property Component() As vtchLabelComponent
			Get

				Return mComponent
			End Get
			Set(ByVal Value As vtchLabelComponent)
				mComponent = Value

			End Set
		End Property 'Component


        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Property LineStyle() As vtchLabelLineStyle
            Get

                Return mLineStyle
            End Get
            Set(ByVal Value As vtchLabelLineStyle)
                mLineStyle = Value

            End Set
        End Property 'LineStyle
		<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Property ValueFormat() As String
			Get
				Return mValueFormat
			End Get
			Set(ByVal Value As String)
				mValueFormat = Value

			End Set
		End Property 'ValueFormat


        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal Value As String)
                mText = Value

            End Set
        End Property

        ReadOnly Property VTFont() As LabelFont
            Get
                Return mLabelFont
            End Get
        End Property

    End Class
    Public Class PlotHolder
        Public mChart As Infragistics.Win.UltraWinChart.UltraChart
        ''' <summary>
        ''' DataSeriesInRow defaults to True and is only stored; nothing shown reads it.
        ''' </summary>
        Private mbDataSeriesInRow As Boolean = True
        Sub New(ByVal chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart
        End Sub

        Private mSeries As New List(Of Series)
        ReadOnly Property SeriesCollection() As List(Of Series)
            Get
                Return mSeries
            End Get
        End Property
        <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Property DataSeriesInRow() As Boolean
			Get
				Return mbDataSeriesInRow
			End Get
			Set(ByVal Value As Boolean)
				mbDataSeriesInRow = Value
            End Set
		End Property 'DataSeriesInRow
    End Class
	Public Class LegendFont
		Private mChart As Infragistics.Win.UltraWinChart.UltraChart
		Sub New(ByVal chart As Infragistics.Win.UltraWinChart.UltraChart)
			mChart = chart
		End Sub
		<System.ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Size() As Single
			Get
				' Prefers the legend's own font and falls back to the chart font when the legend
				' or its font is Nothing.
				Dim fnt As System.Drawing.Font = mChart.Font

				If mChart.Legend IsNot Nothing AndAlso mChart.Legend.Font IsNot Nothing Then _
				fnt = mChart.Legend.Font
				Return fnt.Size
			End Get
			Set(ByVal Value As Single)

				' Nothing happens when the chart has no legend. Otherwise the new legend font
				' copies family and style from the legend font, or from the chart font when the
				' legend has none; a 9-point regular chart font and no legend font give a 14-point
				' regular legend font when 14 is set.
				If mChart.Legend IsNot Nothing Then
					Dim fnt As System.Drawing.Font = mChart.Font
					If mChart.Legend IsNot Nothing AndAlso mChart.Legend.Font IsNot Nothing Then _
					fnt = mChart.Legend.Font
					Dim fntOld As System.Drawing.Font = fnt
					mChart.Legend.Font = New System.Drawing.Font(fntOld.FontFamily.Name, Value, fntOld.Style, System.Drawing.GraphicsUnit.Point)
					fntOld = Nothing
				End If
			End Set
		End Property 'Size

	End Class
	''' <summary>
	''' Gives access to the legend font through VTFont; MITAREXChart's constructor builds it with
	''' the chart it wraps.
	''' </summary>
	Public Class LegendHolder
        Private mLegendFont As LegendFont
        Private mChart As Infragistics.Win.UltraWinChart.UltraChart

        Public ReadOnly Property VTFont() As LegendFont
            Get
                Return mLegendFont
            End Get
        End Property
        Sub New(ByVal chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart
            mLegendFont = New LegendFont(chart)
        End Sub

	End Class
	Public Class DataGridHolder
		Public Sub DeleteRows(ByVal row As Integer, ByVal rowCount As Integer)
		End Sub 'DeleteRows


	End Class

	''' <summary>
	''' Describes a chart element for PartSelected; for point clicks Index1 is the clicked data
	''' column.
	''' </summary>
	Public Class ChartPart
		Public Part As VtChPartType
		Public Index1 As Integer
	End Class

	#End Region
#Region "Enums"
	''' <summary>
	''' Codes stored by the label and chart-type properties above; of all these enum values, only
	''' VtChPartTypePoint is acted on, when a point is clicked.
	''' </summary>
	Enum VtChLabelComponent
		VtChLabelComponentValue
		VtChLabelComponentPercent
		VtChLabelComponentSeriesName
	End Enum

	Enum VtChLabelLineStyle
		VtChLabelLineStyleStraight
		VtChLabelLineStyleBent
	End Enum

	Enum VtChLabelLocationType
		VtChLabelLocationTypeOutside
		VtChLabelLocationTypeAbovePoint
	End Enum
	''' <summary>
	''' ChartType stores a value of this enum but does not change how the chart draws.
	''' </summary>
	Enum VtChChartType
		VtChChartType3dDoughnut
	End Enum
	Enum VtChPartType
		VtChPartTypePoint
		VtChPartTypePointLabel
		VtChPartTypeSeries
    End Enum
 
#End Region
End Class
