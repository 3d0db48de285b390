' Wraps an Infragistics chart control (wChart) in a user control that callers configure through
' properties and then draw with LoadChart. Setters for titles, labels, formats, target and data
' mostly store values in fields; LoadChart later pushes them into the chart in a fixed order,
' binding either a DataSet or an integer array. Properties that act on wChart directly (legend,
' rotation, zoom, colours, axis ranges) take effect at once. Mouse events from the chart are
' either re-raised to the host or shown in a tooltip.
Imports Infragistics.UltraChart.Shared
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Shared.Events
Imports System.ComponentModel
Imports Infragistics.UltraChart.Core

Partial Public Class Chart

	Private miXAxisMin As Integer
	Private miXAxisMax As Integer
	Private miYAxisMin As Integer
	Private miYAxisMax As Integer
	Private miRowLabelColumn As Integer

	Private mlChartType As ChartType
	Private mdsData As DataSet
	Private msSeries1Caption As String
	Private msSeries2Caption As String
	Private msSeries3Caption As String
	Private msTopTitle As String
	Private msBottomTitle As String
	''' <summary>
	''' Fallback data source, used only when mdsData is Nothing.
	''' </summary>
	Private maiArray(,) As Integer
	Private msColLabels() As String
	Private msRowLabels() As String
	Private msYAxisFormat As String
	Private msXAxisFormat As String
	Private meChartType As eChartType
	Private mbLoading As Boolean
	''' <summary>
	''' Holds four elements, but only the first three (X, Y and Z rotation) are read or written.
	''' </summary>
	Private maiAxis(3) As Integer
	Private ngMaxChartTypes As Integer = 3
	Private msHiddenColumns As String
	''' <summary>
	''' Zero or less means the tooltip shows the formatted data value instead of a column from the
	''' DataSet.
	''' </summary>
	Private miTooltipColumn As Integer

	Private mdTarget As Double

#Region " Enums "
	Public Enum eChartType
		ngCol = 0
		ngCol3d = 9
		ngLine2D = 3
		ngLine3D = 11
		ngBar = 1
		ngSpeedometer = 51
	End Enum

	Public Enum eSeriesOrientation
		ngVerticalRight = 1
		ngVerticalLeft = 0
		ngHorizontal = 2
	End Enum
#End Region

#Region " Events "

	Public Event ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs)

	Private Sub wChart_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles wChart.ChartDataClicked
		Try
			RaiseEvent ChartDataClicked(sender, e)
		Catch
		End Try
	End Sub

	Public Property HiddenColumns() As String
		Get
			Return msHiddenColumns
		End Get
		Set(ByVal value As String)
			msHiddenColumns = value
		End Set
	End Property

	Public Property Target() As Double
		Get
			Return mdTarget
		End Get
		Set(ByVal value As Double)
			mdTarget = value
		End Set
	End Property


	Public Event ChartClicked(ByVal sender As Object, ByVal e As EventArgs)
	Private Sub wChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles wChart.Click
		Try
			RaiseEvent ChartClicked(sender, e)
		Catch
		End Try
	End Sub

	Private Sub wChart_DataItemOut(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles wChart.DataItemOut
		Try
			ttMain.Hide(Nothing)
		Catch
		End Try
	End Sub

	Private Sub wChart_DataItemOver(ByVal sender As System.Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles wChart.DataItemOver
		Try
			With ttMain
				If miTooltipColumn > 0 Then
					' A positive ToolTipColumn reads that column from the hovered row of the first
					' table, so column 0 can never be chosen. If the chart is bound to the array
					' instead, mdsData is Nothing and the exception is swallowed, leaving the
					' previous tooltip.
					.SetToolTip(wChart, e.RowLabel & ": " & mdsData.Tables(0).Rows(e.DataRow).Item(miTooltipColumn).ToString)
				Else
					' Uses the Y axis format, so an empty format gives Format's default text.
					.SetToolTip(wChart, e.RowLabel & ": " & Format(e.DataValue, msYAxisFormat))
				End If
			End With
		Catch
		End Try
	End Sub

	Private Sub wChart_InvalidDataReceived(ByVal sender As System.Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataInvalidEventArgs) Handles wChart.InvalidDataReceived
		' Replaces the chart's own message when bound data cannot be charted.
		e.Text = "No data exists.  Please modify your filter criteria."
	End Sub

	Public Event NGMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

	Private Sub wChart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles wChart.MouseMove
		RaiseEvent NGMouseMove(sender, e)
	End Sub

#End Region

#Region " Properties "

	Public Property Loading() As Boolean
		Get
			Return mbLoading
		End Get
		Set(ByVal value As Boolean)
			mbLoading = value
		End Set
	End Property

	Public Property ChartType1() As eChartType
		Get
			Return meChartType
		End Get
		Set(ByVal Value As eChartType)
			meChartType = Value
		End Set
	End Property

	Public Property XAxisMin() As Integer
		Get
			Return miXAxisMin
		End Get
		Set(ByVal Value As Integer)
			miXAxisMin = Value
		End Set
	End Property

	Public Property ToolTipColumn() As Integer
		Get
			Return miTooltipColumn
		End Get
		Set(ByVal Value As Integer)
			miTooltipColumn = Value
		End Set
	End Property

	Public Property XAxisMax() As Integer
		Get
			Return miXAxisMax
		End Get
		Set(ByVal Value As Integer)
			miXAxisMax = Value
		End Set
	End Property

	Public Property YAxisMin() As Integer
		Get
			Return miYAxisMin
		End Get
		Set(ByVal Value As Integer)
			miYAxisMin = Value
		End Set
	End Property

	Public Property YAxisMax() As Integer
		Get
			Return miYAxisMax
		End Get
		Set(ByVal Value As Integer)
			miYAxisMax = Value
		End Set
	End Property
	Public Property Series1Caption() As String
		Get
			Return msSeries1Caption
		End Get
		Set(ByVal Value As String)
			msSeries1Caption = Value
		End Set
	End Property
	Public Property Series2Caption() As String
		Get
			Return msSeries2Caption
		End Get
		Set(ByVal Value As String)
			msSeries2Caption = Value
		End Set
	End Property
	Public Property Series3Caption() As String
		Get
			Return msSeries3Caption
		End Get
		Set(ByVal Value As String)
			msSeries3Caption = Value
		End Set
	End Property

	Public Sub ScrollBars(ByVal bXAxis As Boolean, ByVal bYAxis As Boolean, ByVal iXScale As Double, ByVal iYScale As Double)
		With wChart
			.Axis.X.ScrollScale.Visible = bXAxis
			If bXAxis = True Then
				.Axis.X.ScrollScale.Scale = iXScale
				.Axis.X.ScrollScale.Width = 15
			End If

			.Axis.Y.ScrollScale.Visible = bYAxis
			If bYAxis = True Then
				.Axis.Y.ScrollScale.Scale = iYScale
				.Axis.Y.ScrollScale.Width = 15
			End If
		End With
	End Sub

	Public Property ChartLegend() As Integer
		Get
			' The value 4 stands for a hidden legend. Any other value is passed straight to
			' Legend.Location. For example, setting 4 hides the legend, and setting 2 shows it at
			' that location.
			If wChart.Legend.Visible = False Then
				Return 4
			Else
				Return wChart.Legend.Location
			End If
		End Get
		Set(ByVal Value As Integer)
			If Value = 4 Then
				wChart.Legend.Visible = False
			Else
				wChart.Legend.Visible = True
				wChart.Legend.Location = Value
			End If
		End Set
	End Property

	Public WriteOnly Property SwapRowsAndColumns() As Boolean
		Set(ByVal Value As Boolean)
			wChart.Data.SwapRowsAndColumns = Value
		End Set
	End Property
	Public WriteOnly Property HideColumnLabels() As Boolean
		Set(ByVal Value As Boolean)
			wChart.Axis.X.Labels.Visible = Not (Value)
		End Set
	End Property
	Public WriteOnly Property HideRowLabels() As Boolean
		Set(ByVal value As Boolean)
			wChart.Axis.Y.Labels.Visible = Not (value)
		End Set
	End Property

	Public Sub SeriesOrientation(ByVal sAxis As String, ByVal iValue As Integer)
		' Upper-casing makes the axis letter case-insensitive, unlike Rotate. Letters other than
		' X, Y and Z are ignored.
		Select Case UCase(sAxis)
			Case "X"
				' Orientation is reset before the new value is applied, so earlier custom settings
				' do not carry over.
				wChart.Axis.X.Labels.SeriesLabels.ResetOrientation()
				wChart.Axis.X.Labels.SeriesLabels.Orientation = iValue
				wChart.Axis.X.Labels.SeriesLabels.FontColor = Color.Black
				wChart.Axis.X.Labels.SeriesLabels.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
			Case "Y"
				wChart.Axis.Y.Labels.SeriesLabels.ResetOrientation()
				wChart.Axis.Y.Labels.Visible = True

				wChart.Axis.Y.Labels.SeriesLabels.Orientation = iValue
				wChart.Axis.Y.Labels.SeriesLabels.FontColor = Color.Black
				wChart.Axis.Y.Labels.SeriesLabels.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
			Case "Z"
				' The Z axis gets no label settings; it only repaints the control.
				Refresh()
		End Select
	End Sub

	Public ReadOnly Property MaxChartTypes() As Integer
		Get
			' Matches the four cases handled by ToggleCharts.
			Return 4
		End Get
	End Property

	Public Property ChartType() As Integer
		Get
			Return wChart.ChartType
		End Get
		Set(ByVal value As Integer)
			' Stored as well as applied because LoadChart reapplies mlChartType after clearing the
			' data. The getter reads the chart, not this field.
			mlChartType = value
			wChart.ChartType = value
			wChart.EmptyChartText = "No chart data or chart type is unsupported for this data set."
			' Axis label formats are reapplied with each type change so that the new chart type
			' still shows the stored format strings.
			ApplyAxisFormatting()
			wChart.Update()
		End Set
	End Property

	Public Property TopTitle() As String
		Get
			Return msTopTitle
		End Get
		Set(ByVal Value As String)
			msTopTitle = Value
		End Set
	End Property

	Public Property BottomTitle() As String
		Get
			Return msBottomTitle
		End Get
		Set(ByVal Value As String)
			msBottomTitle = Value
		End Set
	End Property

	Public Property WaitPicture() As Image
		Get
			Return picWait.Image
		End Get
		Set(ByVal Value As Image)
			picWait.Image = Value
		End Set
	End Property

	Public Property ToggleWaitPicture() As Boolean
		Get
			Return picWait.Visible
		End Get
		Set(ByVal Value As Boolean)
			picWait.Visible = Value
		End Set
	End Property

	Public Property DataArray() As Integer(,)
		Get
			Return maiArray
		End Get
		Set(ByVal Value As Integer(,))
			maiArray = Value
		End Set
	End Property

	Public Property ColLabels() As String()
		Get
			Return msColLabels
		End Get
		Set(ByVal Value As String())
			msColLabels = Value
		End Set
	End Property

	Public Property RowLabels() As String()
		Get
			Return msRowLabels
		End Get
		Set(ByVal Value As String())
			msRowLabels = Value
		End Set
	End Property

#End Region

#Region " Methods "

	''' <summary>
	''' Stores the limits and switches both axes to a custom range. The chart then ignores its
	''' automatic scaling until RangeType is changed again.
	''' </summary>
	Public Sub ChartAxisRanges(ByVal iXmin As Integer, ByVal iXmax As Integer, ByVal iYmin As Integer, _
	ByVal iYmax As Integer)
		miXAxisMin = iXmin
		miXAxisMax = iXmax
		miYAxisMin = iYmin
		miYAxisMax = iYmax

		With wChart
			.Axis.Y.RangeType = AxisRangeType.Custom
			.Axis.X.RangeType = AxisRangeType.Custom

			.Axis.X.RangeMin = miXAxisMin
			.Axis.X.RangeMax = miXAxisMax
			.Axis.Y.RangeMin = miYAxisMin
			.Axis.Y.RangeMax = miYAxisMax
		End With
	End Sub
	''' <summary>
	''' Maps 1 to 4 onto column, 3D column, line and 3D line. Any other value leaves the chart type
	''' unchanged.
	''' </summary>
	Public Sub ToggleCharts(ByVal iChartType As Integer)
		Select Case iChartType
			Case 1
				ChartType = eChartType.ngCol
			Case 2
				ChartType = eChartType.ngCol3d
			Case 3
				ChartType = eChartType.ngLine2D
			Case 4
				ChartType = eChartType.ngLine3D
		End Select
	End Sub
	''' <summary>
	''' Draws the chart from the stored fields. Configure titles, labels, formats, data, row label
	''' column and target first, then call this. Any error jumps to the label at the end and is
	''' dropped silently.
	''' </summary>
	Public Sub LoadChart()

		Dim iArray(,) As Integer
		Dim l As New NGCustomLayer
		On Error GoTo LoadChartError

		' Calls from a worker thread are re-run on the control's UI thread through Invoke.
		If Me.InvokeRequired = True Then
			Me.Invoke(New MethodInvoker(AddressOf LoadChart))
		Else
			iArray = maiArray

			With wChart
				' Clearing the data first keeps the old binding from being redrawn while the chart
				' type and source change.
				.Data = Nothing
				.ChartType = mlChartType
				SetTitle()

				' The chart is hidden only when both sources are empty.
				If mdsData Is Nothing And iArray Is Nothing Then
					wChart.Visible = False
				Else
					wChart.Visible = True
				End If

				' A DataSet takes priority over the integer array when both are set.
				If mdsData Is Nothing Then
					.Data.DataSource = iArray
				Else
					.Data.DataSource = mdsData
				End If

				' Labels are applied after DataBind so that they attach to the newly bound rows
				' and columns.
				.Data.DataBind()
				.Data.SetColumnLabels(msColLabels)
				' Explicit row labels win. Otherwise the labels come from the data column at index
				' miRowLabelColumn.
				If msRowLabels Is Nothing = False Then
					.Data.SetRowLabels(msRowLabels)
				Else
					.Data.UseRowLabelsColumn = True
					.Data.RowLabelsColumn = miRowLabelColumn
				End If

				l.Target = mdTarget

				' Clearing first stops repeated loads from stacking several copies of the custom
				' layer.
				.Layer.Clear()
				.Layer.Add("My Layer", l)

				' Draw order: the default chart layer first, then the custom layer on top.
				.UserLayerIndex = New String() {"Default", "My Layer"}
				.InvalidateLayers()
				ApplyAxisFormatting()

				.Update()
				' Reached only on success, so a failed load leaves Loading unchanged.
				Loading = False
			End With
		End If
LoadChartError:
	End Sub

	Private Sub ApplyAxisFormatting()
		On Error GoTo LoadChartError

		With wChart
			' An empty or Nothing format leaves that axis's label format as it was. For example,
			' "#,##0" becomes "<DATA_VALUE:#,##0>".
			If String.IsNullOrEmpty(msYAxisFormat) = False Then
				.Axis.Y.Labels.ItemFormat = Styles.AxisItemLabelFormat.DataValue
				.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:" & msYAxisFormat & ">"
			End If
			If String.IsNullOrEmpty(msXAxisFormat) = False Then
				.Axis.X.Labels.ItemFormat = Styles.AxisItemLabelFormat.DataValue
				.Axis.X.Labels.ItemFormatString = "<DATA_VALUE:" & msXAxisFormat & ">"
			End If
		End With
		Exit Sub
LoadChartError:
		' The message box is titled with the control's type name followed by " LoadChart", even
		' when the call comes through the ChartType setter.
		MsgBox(Err.Description, MsgBoxStyle.OkOnly, TypeName(Me) & " LoadChart")
	End Sub

	''' <summary>
	''' Only stores the formats. They reach the chart on the next LoadChart or ChartType assignment.
	''' </summary>
	Public Sub ChartAxisFormats(ByVal sXAxisFormat As String, ByVal sYAxisFormat As String)
		On Error GoTo LoadChartError

		msXAxisFormat = sXAxisFormat
		msYAxisFormat = sYAxisFormat
		Exit Sub
LoadChartError:
		MsgBox(Err.Description, MsgBoxStyle.OkOnly, TypeName(Me) & " LoadChart")
	End Sub

	Public Sub New()
		MyBase.New()
		InitializeComponent()
		wChart.Axis.PE.ElementType = 16
		wChart.Axis.PE.Fill = Color.LightSlateGray
		wChart.Axis.PE.FillGradientStyle = 7
		wChart.Axis.PE.FillStopColor = Color.White
		ttMain.ShowAlways = True
		' Sets all four legend margins to 5. The last argument is not used by ChartMargin.
		ChartMargin(5, 5, 5, 5, 10)
		ttMain.ReshowDelay = 10
		wChart.LineChart.Thickness = 5
		ttMain.AutomaticDelay = 100
	End Sub
#End Region

#Region "ChartColumnsHide"
	Public WriteOnly Property ExcludeColumns() As Integer()
		Set(ByVal Value() As Integer)
			ToggleChartColumns(Value)
		End Set
	End Property

	Private Sub ToggleChartColumns(ByVal aiCols() As Integer)
		Try

			' Each listed column index is excluded from the current binding. UBound on a Nothing
			' array throws and is swallowed. A bad index part-way through leaves the earlier
			' columns already excluded.
			For i As Integer = 0 To UBound(aiCols)
				wChart.Data.IncludeColumn(aiCols(i), False)
			Next
		Catch ex As Exception

		End Try
	End Sub
#End Region

#Region "Chart3d"

	Public Property ChartAxis() As Integer()
		Get
			Try
				' The three current rotations are copied into the shared field array. The same
				' array instance is returned each time, so a caller that keeps it sees it change
				' on the next read.
				maiAxis(0) = CInt(wChart.Transform3D.XRotation)
				maiAxis(1) = CInt(wChart.Transform3D.YRotation)
				maiAxis(2) = CInt(wChart.Transform3D.ZRotation)
			Catch ex As Exception
			Finally
				' Assigning to the property name inside Get sets the return value. It runs in
				' Finally so that the last known angles are still returned if reading fails.
				ChartAxis = maiAxis
			End Try
		End Get
		Set(ByVal Value() As Integer)
			' Needs at least three elements; a shorter array throws here, since the setter has no
			' error handling.
			wChart.Transform3D.XRotation = Value(0)
			wChart.Transform3D.YRotation = Value(1)
			wChart.Transform3D.ZRotation = Value(2)
		End Set
	End Property

	Public Sub Rotate(ByVal sAxis As String, ByVal iValue As Integer)
		Select Case sAxis
			Case "Z"
				wChart.Transform3D.ZRotation = iValue
			Case "Y"
				wChart.Transform3D.YRotation = iValue
			Case "X"
				wChart.Transform3D.XRotation = iValue
		End Select
	End Sub

	Public Sub ChartRotate(Optional ByVal iZorder As Integer = 0)
		wChart.Transform3D.ZRotation = iZorder
	End Sub

	''' <summary>
	''' True applies 135° X rotation with Y and Z at zero. False does nothing.
	''' </summary>
	Public Sub ChartDefaultAxisEnabled(ByVal bValue As Boolean)
		Dim iAxis(3) As Integer
		If bValue = True Then
			iAxis(0) = 135
			iAxis(1) = 0
			iAxis(2) = 0
			ChartAxis = iAxis
		End If
	End Sub


	Public Property ChartZoom() As Integer
		Get
			Return CInt(wChart.Transform3D.Scale)
		End Get
		Set(ByVal Value As Integer)
			' Zero and negative zoom values are ignored.
			If Value > 0 Then
				wChart.Transform3D.Scale = Value
			End If
		End Set
	End Property

	Public Property ChartColor() As System.Drawing.Color()
		Get
			' Reading the palette also switches the chart to the custom linear colour model as a
			' side effect.
			wChart.ColorModel.ModelStyle = Styles.ColorModels.CustomLinear
			Return wChart.ColorModel.CustomPalette

		End Get
		Set(ByVal Value() As System.Drawing.Color)
			wChart.ColorModel.ModelStyle = Styles.ColorModels.CustomLinear
			wChart.ColorModel.CustomPalette = Value
			wChart.Refresh()
		End Set
	End Property

	Public Sub ChartMargin(ByVal ileft As Integer, ByVal iRight As Integer, ByVal iTop As Integer, ByVal iBottom As Integer, ByVal iLegendPercentage As Integer)
		wChart.Legend.Margins.Left = ileft
		wChart.Legend.Margins.Right = iRight
		wChart.Legend.Margins.Bottom = iBottom
		wChart.Legend.Margins.Top = iTop
	End Sub
#End Region

	Public Property RowLabelColumn() As Integer
		Get
			' Reads the chart's current setting. The setter only stores a value, which LoadChart
			' applies when no row labels are supplied.
			Return wChart.Data.RowLabelsColumn
		End Get
		Set(ByVal value As Integer)
			miRowLabelColumn = value
		End Set
	End Property
	Public ReadOnly Property SeriesCount() As Integer
		Get
			' For a DataSet this gives the first table's row count. For the array it gives the
			' upper bound of the first dimension; a 3-by-n array returns 2.
			If mdsData Is Nothing Then
				If IsNothing(maiArray) = True Then
					Return 0
				Else
					Return UBound(maiArray, 1)
				End If
			Else
				Return mdsData.Tables(0).Rows.Count
			End If
		End Get
	End Property

	Private Sub SetTitle()
		With wChart
			.TitleTop.Text = msTopTitle
			.TitleTop.FontColor = Color.White
			' The top title is always made visible and wraps. The bottom title's visibility is
			' left unchanged.
			.TitleTop.Visible = True
			.TitleTop.WrapText = True

			.TitleBottom.Text = msBottomTitle
			.TitleBottom.FontColor = Color.White
		End With
	End Sub
	Public Property DataSeries() As DataSet
		Get
			Return mdsData
		End Get
		Set(ByVal Value As DataSet)
			mdsData = Value
		End Set
	End Property

	Private Sub wChart_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles wChart.VisibleChanged
		' Loading tracks whether the chart has a data source each time its visibility changes.
		If wChart.DataSource Is Nothing = True Then
			Loading = True
		Else
			Loading = False
		End If
	End Sub

	Public Sub PrintChart(ByVal oPrinter As System.Drawing.Printing.PrinterSettings, ByVal oPage As System.Drawing.Printing.PageSettings)
		' Prints using the given printer and page settings through the chart's own print support.
		wChart.PrintChart(oPrinter, oPage)
	End Sub
End Class
