' Wraps a pie-family chart in a user control, exposing its titles, legend, 3D rotation, colors and
' label formats as properties and forwarding its click and mouse events to the host. Callers set
' DataSeries, PieDataColumn, RowLabelColumn or RowLabels and LabelFormatString, then call
' SetPieSeries. That call binds the data set, builds label templates for the current chart type,
' applies row labels and fills the grid through FillListBox. The data set in mdsData is shared by
' the binding, the grid and the hover tooltip: a new one reaches the chart only on the next
' SetPieSeries, but the tooltip reads it at once.
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Shared.Styles


Public Class NGEPMPieChart

#Region " variables "
    ''' <summary>
    ''' Data set supplied through DataSeries; SetPieSeries binds it to the chart and grid, and the
    ''' hover tooltip indexes its first table by the hovered row.
    ''' </summary>
    Private mdsData As DataSet
    Private mbLoading As Boolean
    ''' <summary>
    ''' Cached X, Y and Z rotation angles at indices 0, 1 and 2, written by the ChartXRotation,
    ''' ChartYRotation and ChartZRotation setters. Rotate and ChartRotate change the chart directly
    ''' and bypass this array, so the getters can then return an older angle.
    ''' </summary>
    Private maiAxis(3) As Single
    Private miChartType As Integer
    ''' <summary>
    ''' Stored by the RowLabelColumn setter and pushed to the chart only inside SetPieSeries.
    ''' </summary>
    Private miRowLabelColumn As Integer
    Private miPieDataColumn As Integer
    ''' <summary>
    ''' When not Nothing, SetPieSeries hands these names to the chart instead of reading labels from
    ''' the row label column.
    ''' </summary>
    Private msRowLabels() As String
    ''' <summary>
    ''' Number format placed inside the DATA_VALUE placeholder of label templates. Nothing or empty
    ''' makes SetPieSeries fall back to "#" and makes ApplyAxisFormatting change nothing.
    ''' </summary>
    Private msLabelFormat As String
    ''' <summary>
    ''' Column index in the first table whose value the hover tooltip shows; 0 or less turns the
    ''' tooltip off.
    ''' </summary>
    Private miTooltipColumn As Integer
    Private miLabelFormatType As Integer
    Private msHiddenColumns As String
#End Region
#Region " events "
    ''' <summary>
    ''' Each of these is raised from the matching chartPie handler below, passing the chart rather
    ''' than this control as sender.
    ''' </summary>
    Event ChartClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Event MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Event MouseLeave()
    Event MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
#End Region

#Region " chart public properties "
    Public Property RowLabels() As String()
        Get
            Return msRowLabels
        End Get
        Set(value As String())
            msRowLabels = value
        End Set
    End Property
    ''' <summary>
    ''' The getter reads the chart's current setting while the setter only stores the field, so a
    ''' value set here is not read back until SetPieSeries has copied it to the chart.
    ''' </summary>
    Public Property RowLabelColumn() As Integer
        Get
            Return Me.chartPie.Data.RowLabelsColumn
        End Get
        Set(ByVal value As Integer)
            miRowLabelColumn = value
        End Set
    End Property

    Public Property PieDataColumn() As Integer
        Get
            Return miPieDataColumn
        End Get
        Set(ByVal value As Integer)
            miPieDataColumn = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning hides the listed column indexes on the chart at once rather than storing them.
    ''' </summary>
    Public WriteOnly Property ExcludeColumns() As Integer()
        Set(ByVal value As Integer())
            ToggleChartColumns(value)
        End Set
    End Property
    ''' <summary>
    ''' An empty array has UBound -1, so the loop is skipped but Update still runs. Nothing or a bad
    ''' index throws into the empty Catch: columns already excluded stay excluded and Update is
    ''' skipped.
    ''' </summary>
    Private Sub ToggleChartColumns(ByVal aiCols As Integer())
        Dim i As Integer

        Try
            For i = 0 To UBound(aiCols)
                Me.chartPie.Data.IncludeColumn(aiCols(i), False)
            Next
            Me.chartPie.Update()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called from the ChartType setter and only acts when a label format string exists. It writes
    ''' the same template to the 2D and 3D pie labels; doughnut and funnel labels are set only by
    ''' SetPieSeries. For msLabelFormat "#,##0" the template is "&lt;ITEM_LABEL&gt;:
    ''' &lt;DATA_VALUE:#,##0&gt; (&lt;PERCENT_VALUE:#&gt;%)". Any error is shown in a message box
    ''' titled "LoadChart".
    ''' </summary>
    Private Sub ApplyAxisFormatting()

        On Error GoTo localErr
        With Me.chartPie
            If msLabelFormat IsNot Nothing AndAlso msLabelFormat.Length > 0 Then
                .PieChart.Labels.Format = CType(5, PieLabelFormat)
                .PieChart.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
                .PieChart3D.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
            End If
        End With

        Exit Sub
localErr:
        MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadChart")
    End Sub

    ''' <summary>
    ''' The setter only stores the format; it reaches the chart on the next ChartType assignment or
    ''' SetPieSeries call.
    ''' </summary>
    Public Property LabelFormatString() As String
        Get
            Return msLabelFormat
        End Get
        Set(ByVal value As String)
            msLabelFormat = value
        End Set
    End Property
    ''' <summary>
    ''' Applied to the 2D pie labels at once, but a later ChartType assignment with a format string
    ''' set replaces it with the fixed format used in ApplyAxisFormatting.
    ''' </summary>
    Public Property LabelFormatType() As Integer
        Get
            Return miLabelFormatType
        End Get
        Set(ByVal value As Integer)
            miLabelFormatType = value
            Me.chartPie.PieChart.Labels.Format = CType(value, PieLabelFormat)
        End Set
    End Property
    Public Property ToolTipColumn() As Integer
        Get
            Return miTooltipColumn
        End Get
        Set(ByVal value As Integer)
            miTooltipColumn = value
        End Set
    End Property
    ''' <summary>
    ''' The integer is cast straight to the chart's type enumeration, so callers must pass that
    ''' enumeration's values. The setter also sets the empty-chart message and reapplies pie label
    ''' formatting, then calls Update and Refresh so the new type is drawn at once.
    ''' </summary>
    Public Property ChartType() As Integer
        Get
            Return CType(Me.chartPie.ChartType, Integer)
        End Get
        Set(ByVal value As Integer)
            Me.chartPie.ChartType = CType(value, Infragistics.UltraChart.Shared.Styles.ChartType)
            Me.chartPie.EmptyChartText = "No chart data or chart type is unsupported for this data set."
            ApplyAxisFormatting()
            Me.chartPie.Update()
            Me.chartPie.Refresh()
        End Set
    End Property

    Public Property HiddenColumns() As String
        Get
            Return msHiddenColumns
        End Get
        Set(ByVal Value As String)
            msHiddenColumns = Value
        End Set
    End Property

#End Region
#Region " chart functions "

    ''' <summary>
    ''' Only True acts, resetting the angles to 135, 0 and 0 through the rotation properties so
    ''' maiAxis stays in step; False leaves the current angles.
    ''' </summary>
    Public Sub ChartDefaultAxisEnabled(ByVal bValue As Boolean)
        If (bValue) Then
            Me.ChartXRotation = 135
            Me.ChartYRotation = 0
            Me.ChartZRotation = 0
        End If
    End Sub
    ''' <summary>
    ''' Zero or negative scales are ignored and the previous scale is kept.
    ''' </summary>
    Public Property ChartZoom() As Single
        Get
            Return Me.chartPie.Transform3D.Scale
        End Get
        Set(ByVal value As Single)
            If value > 0 Then
                Me.chartPie.Transform3D.Scale = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses 4 as a sentinel for a hidden legend. The getter returns 4 whenever the legend is
    ''' hidden, whatever location is stored; any other value shows the legend at that cast location.
    ''' </summary>
    Public Property ChartLegend() As Integer
        Get
            If Me.chartPie.Legend.Visible = False Then
                Return CType(4, LegendLocation)
            Else
                Return CType(Me.chartPie.Legend.Location, Integer)
            End If
        End Get
        Set(ByVal value As Integer)
            'a value of 4 is no legend
            If value = 4 Then
                Me.chartPie.Legend.Visible = False
            Else
                Me.chartPie.Legend.Visible = True
                Me.chartPie.Legend.Location = CType(value, LegendLocation)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changes only visibility, so the stored location comes back when the legend is shown again.
    ''' </summary>
    Public Property ChartLegendVisible() As Boolean
        Get
            Return Me.chartPie.Legend.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.chartPie.Legend.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Each rotation property writes the angle to maiAxis and to the chart's 3D transform; its
    ''' getter returns the cached copy, not the chart's value.
    ''' </summary>
    Public Property ChartXRotation() As Single
        Get
            Return maiAxis(0)
        End Get
        Set(ByVal Value As Single)
            maiAxis(0) = Value
            Me.chartPie.Transform3D.XRotation = maiAxis(0)
        End Set
    End Property
    Public Property ChartYRotation() As Single
        Get
            Return maiAxis(1)
        End Get
        Set(ByVal Value As Single)
            maiAxis(1) = Value
            Me.chartPie.Transform3D.YRotation = maiAxis(1)
        End Set
    End Property
    Public Property ChartZRotation() As Single
        Get
            Return maiAxis(2)
        End Get
        Set(ByVal Value As Single)
            maiAxis(2) = Value
            Me.chartPie.Transform3D.ZRotation = maiAxis(2)
        End Set
    End Property
    ''' <summary>
    ''' Sets the top title text; there is no getter for it.
    ''' </summary>
    Public Sub ChartTitleTop(ByVal sValue As String)
        Me.chartPie.TitleTop.Text = sValue
    End Sub
    Public Property ChartTitleTopFont() As System.Drawing.Font
        Get
            Return Me.chartPie.TitleTop.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            Me.chartPie.TitleTop.Font = value
        End Set
    End Property
    Public Property ChartTitleTopAlignment() As System.Drawing.StringAlignment
        Get
            Return Me.chartPie.TitleTop.HorizontalAlign
        End Get
        Set(ByVal value As System.Drawing.StringAlignment)
            Me.chartPie.TitleTop.HorizontalAlign = value
        End Set
    End Property
    Public Property ChartTitleBottomFont() As System.Drawing.Font
        Get
            Return Me.chartPie.TitleBottom.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            Me.chartPie.TitleBottom.Font = value
        End Set
    End Property
    Public Property ChartTitleBottomAlignment() As System.Drawing.StringAlignment
        Get
            Return Me.chartPie.TitleBottom.HorizontalAlign
        End Get
        Set(ByVal value As System.Drawing.StringAlignment)
            Me.chartPie.TitleBottom.HorizontalAlign = value
        End Set
    End Property
    Public Sub ChartTitleBottom(ByVal sValue As String)
        Me.chartPie.TitleBottom.Text = sValue
    End Sub

#Region " waiting picture "
    Public Property WaitPicture() As Image
        Get
            Return Me.picWait.Image
        End Get
        Set(ByVal Value As Image)
            Me.picWait.Image = Value
        End Set
    End Property
    Public Property DataSeries() As DataSet
        Get
            Return mdsData
        End Get
        Set(ByVal Value As DataSet)
            mdsData = Value
        End Set
    End Property
    ''' <summary>
    ''' While True the loading picture is shown and raised above the chart; False hides it and sends
    ''' it behind the other controls.
    ''' </summary>
    Public Property Loading() As Boolean
        Get
            Return mbLoading
        End Get
        Set(ByVal Value As Boolean)
            mbLoading = Value
            Me.picLoading.Visible = mbLoading
            If mbLoading Then
                Me.picLoading.BringToFront()
            Else
                Me.picLoading.SendToBack()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Despite the name, this sets visibility to the given value rather than flipping it.
    ''' </summary>
    Public Property ToggleWaitPicture() As Boolean
        Get
            Return picWait.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.picWait.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' With no data source it counts the chart's Series collection; otherwise it returns the row
    ''' count of the first table, e.g. 5 rows gives 5. A non-DataSet source or a data set without
    ''' tables throws into the empty Catch, and the property returns 0.
    ''' </summary>
    Public ReadOnly Property SeriesCount() As Integer
        Get
            Try
                Dim ds As DataSet = Me.chartPie.DataSource
                If ds Is Nothing Then
                    Return Me.chartPie.Series.Count
                Else
                    Return CType(ds.Tables(0).Rows.Count, Integer)
                End If
            Catch

            End Try
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Writes the Z angle directly, so ChartZRotation keeps returning its earlier cached value.
    ''' With no argument it resets Z to 0.
    ''' </summary>
    Public Sub ChartRotate(Optional ByVal iZorder As Integer = 0)
        Me.chartPie.Transform3D.ZRotation = CType(iZorder, Single)
    End Sub
    ''' <summary>
    ''' Both the getter and the setter switch the chart to the custom color model, so just reading
    ''' this property changes the chart's model style. Only the setter refreshes the chart.
    ''' </summary>
    Public Property ChartColor() As Color()
        'set the color model of the chart to custom
        'to allow a user to modify the colors.
        Get
            Me.chartPie.ColorModel.ModelStyle = CType(4, Infragistics.UltraChart.Shared.Styles.ColorModels)
            Return Me.chartPie.ColorModel.CustomPalette
        End Get
        Set(ByVal value As Color())
            Me.chartPie.ColorModel.ModelStyle = CType(4, Infragistics.UltraChart.Shared.Styles.ColorModels)
            Me.chartPie.ColorModel.CustomPalette = value
            Me.chartPie.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Any other string, including lowercase "x", matches no case and changes nothing. Angles set
    ''' here are not cached in maiAxis.
    ''' </summary>
    Public Sub Rotate(ByVal sAxis As String, ByVal iValue As Integer)
        'rotates the multi-dimensional charts.
        'sAxis: X, Y or Z (case sensitive)
        'iValue: number between 0 and 360 for the
        'desired angle.
        Select Case sAxis
            Case "Z"
                Me.chartPie.Transform3D.ZRotation = iValue
            Case "Y"
                Me.chartPie.Transform3D.YRotation = iValue
            Case "X"
                Me.chartPie.Transform3D.XRotation = iValue

        End Select
    End Sub

    ''' <summary>
    ''' Matches the six chart types, numbered 1 to 6, that ToggleCharts accepts.
    ''' </summary>
    Public ReadOnly Property MaxChartTypes() As Integer
        Get
            Return 6
        End Get
    End Property

    ''' <summary>
    ''' Values below 7 bring the chart to the front, including 0 and negatives, which then match no
    ''' case and leave the type unchanged; 7 or more does nothing. For example, 3 selects the 3D
    ''' pie. Unlike the ChartType setter, this does not reapply label formats or call Update and
    ''' Refresh.
    ''' </summary>
    Public Sub ToggleCharts(ByVal iChartType As Integer)
        Try
            If iChartType < 7 Then Me.chartPie.BringToFront()
            Select Case iChartType
                Case 1
                    'Doughnut 3D
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
                    Return
                Case 2
                    'Doughnut
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
                    Return
                Case 3
                    'Pie 3D
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                    Return
                Case 4
                    'Pie
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
                    Return
                Case 5
                    'Funnel 3D
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart3D
                    Return
                Case 6
                    'Funnel
                    Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart
                    Return

            End Select
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " creates chart properties from a pie chart setup "
    ''' <summary>
    ''' Order matters: the data column is set before binding, binding comes before the per-type
    ''' label templates and row labels, and the grid and repaint come last. Any exception stops the
    ''' sequence and shows "bad chart data" with the error text.
    ''' </summary>
    Public Sub SetPieSeries()
        Try
            Dim sb As New System.Text.StringBuilder()
            Dim sPercentFormat As String
            Dim sItemLabelFormat As String
            'check for datasource
            With chartPie
                ' A column of 0 or less falls back to column 1, e.g. 0 gives 1 while 3 stays 3.
                If miPieDataColumn > 0 Then
                    .PieChart.ColumnIndex = miPieDataColumn
                Else
                    .PieChart.ColumnIndex = 1
                End If

                ' With no data set the chart is hidden, but binding still runs, and FillListBox
                ' later reports the null access in its own message box.
                If mdsData Is Nothing Then
                    chartPie.Visible = False
                Else
                    Me.chartPie.Visible = True
                End If

                .DataSource = mdsData
                .DataBind()
                'build label format
                If Len(msLabelFormat) > 0 Then
                    sPercentFormat = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
                Else
                    sPercentFormat = "<ITEM_LABEL>: <DATA_VALUE:" & "#" & "> (<PERCENT_VALUE:#>%)"
                End If
                ' Axis charts and two further types given by number get separate X and Z axis
                ' templates; area charts also get a Y template. Pie, doughnut, funnel, pyramid and
                ' cone types get the combined template, and any other type keeps its labels.
                Select Case chartPie.ChartType
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart, _
                        Infragistics.UltraChart.Shared.Styles.ChartType.BarChart, _
                        Infragistics.UltraChart.Shared.Styles.ChartType.LineChart, _
                        Infragistics.UltraChart.Shared.Styles.ChartType.StackColumnChart, _
                        Infragistics.UltraChart.Shared.Styles.ChartType.StackBarChart, _
                        Infragistics.UltraChart.Shared.Styles.ChartType.StackLineChart, _
                        CType(38, Infragistics.UltraChart.Shared.Styles.ChartType), _
                        CType(39, Infragistics.UltraChart.Shared.Styles.ChartType)
                        ' For axis charts the percentage is dropped: X labels show the formatted
                        ' value and Z labels show the item name followed by ": ".
                        sItemLabelFormat = "<ITEM_LABEL>: "
                        If Len(msLabelFormat) > 0 Then
                            sPercentFormat = "<DATA_VALUE:" & msLabelFormat & ">"
                        Else
                            sPercentFormat = "<DATA_VALUE:#>"
                        End If
                        With chartPie.Axis
                            .X.Labels.ItemFormat = CType(4, AxisItemLabelFormat)
                            .Z.Labels.ItemFormat = CType(4, AxisItemLabelFormat)

                            .X.Labels.ItemFormatString = sPercentFormat
                            .Z.Labels.ItemFormatString = sItemLabelFormat

                            .X.Labels.ResetVisible()
                            .Z.Labels.ResetVisible()

                        End With

                    Case Infragistics.UltraChart.Shared.Styles.ChartType.AreaChart, _
                        Infragistics.UltraChart.Shared.Styles.ChartType.StackAreaChart
                        sItemLabelFormat = "<ITEM_LABEL>: "
                        If Len(msLabelFormat) > 0 Then
                            sPercentFormat = "<DATA_VALUE:" & msLabelFormat & ">"
                        Else
                            sPercentFormat = "<DATA_VALUE:#>"
                        End If
                        ' The StringBuilder only receives this value template, so the Y axis ends
                        ' up with the same string as the X axis.
                        If Len(msLabelFormat) > 0 Then
                            sb.Append("<DATA_VALUE:" & msLabelFormat & ">")
                        Else
                            sb.Append("<DATA_VALUE:#>")
                        End If
                        With chartPie.Axis
                            .X.Labels.ItemFormat = CType(4, AxisItemLabelFormat)
                            .Z.Labels.ItemFormat = CType(4, AxisItemLabelFormat)
                            .Y.Labels.ItemFormat = CType(4, AxisItemLabelFormat)

                            .X.Labels.ItemFormatString = sPercentFormat
                            .Z.Labels.ItemFormatString = sItemLabelFormat
                            .Y.Labels.ItemFormatString = sb.ToString

                            .X.Labels.ResetVisible()
                            .Z.Labels.ResetVisible()
                            .Y.Labels.ResetVisible()

                        End With
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.ConeChart3D
                        chartPie.ConeChart3D.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
                        chartPie.DoughnutChart.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
                        chartPie.DoughnutChart3D.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart
                        chartPie.FunnelChart.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.FunnelChart3D
                        chartPie.FunnelChart3D.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
                        chartPie.PieChart.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                        chartPie.PieChart3D.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PyramidChart
                        chartPie.PyramidChart.Labels.FormatString = sPercentFormat
                    Case Infragistics.UltraChart.Shared.Styles.ChartType.PyramidChart3D
                        chartPie.PyramidChart3D.Labels.FormatString = sPercentFormat
                End Select
                ' With explicit names, SetRowLabels supplies the labels; otherwise the chart reads
                ' them from the row label column.
                .Data.RowLabelsColumn = miRowLabelColumn
                If Me.msRowLabels IsNot Nothing Then
                    .Data.SetRowLabels(Me.msRowLabels)
                Else
                    .Data.UseRowLabelsColumn = True
                    .Data.RowLabelsColumn = miRowLabelColumn
                End If
            End With
            ' Runs after binding so the grid shows the same data set the chart was given.
            FillListBox()
            Me.chartPie.Refresh()
        Catch ex As Exception
            MsgBox("bad chart data: " & Err.Description)
        End Try
    End Sub

#End Region

#Region " miscellaneous "
    ''' <summary>
    ''' When called off the UI thread it re-enters itself through Invoke so the grid is touched only
    ''' on its own thread. It binds the grid to the first table, using that table's ToString value
    ''' as the data member, and skips binding when there are no tables. Errors are shown with the
    ''' type name and "FillListBox".
    ''' </summary>
    Public Sub FillListBox()
        'call a chart data object and pass it 
        'data from this report
        On Error GoTo localErr
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf FillListBox))
        Else
            If mdsData.Tables.Count > 0 Then
                dgData.DataSource = mdsData
                dgData.DataMember = mdsData.Tables(0).ToString
                dgData.Update()
            End If
        End If
        Exit Sub
localErr:
        MsgBox(Err.Description & TypeName(Me) & "FillListBox", MsgBoxStyle.Exclamation)
    End Sub


#End Region

#Region " events "
    Public Event ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs)

    Private Sub chartPie_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.ChartDataClicked
        RaiseEvent ChartDataClicked(sender, e)
    End Sub
    ''' <summary>
    ''' A double-click on a data item toggles slice separation through SplitPieChart.
    ''' </summary>
    Private Sub chartPie_ChartDataDoubleClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.ChartDataDoubleClicked
        SplitPieChart()
    End Sub
    Private Sub chartPie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chartPie.Click
        RaiseEvent ChartClicked(sender, e)
    End Sub
    ''' <summary>
    ''' Hides the tooltip when the pointer leaves a data item; any error is ignored.
    ''' </summary>
    Private Sub chartPie_DataItemOut(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.DataItemOut
        Try
            Me.ttMain.Hide(Nothing)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Shows the row label plus the value of column miTooltipColumn in the first table's row with
    ''' the chart's row index. For example, row 2 with column 3 shows the label, ": " and
    ''' Rows(2)(3). Index or null errors are swallowed and no tooltip appears.
    ''' </summary>
    Private Sub chartPie_DataItemOver(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.DataItemOver
        Try
            With Me.ttMain
                If miTooltipColumn > 0 Then
                    .SetToolTip(Me.chartPie, e.RowLabel & ": " & mdsData.Tables(0).Rows(e.DataRow)(miTooltipColumn).ToString)
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the chart's message for invalid data with a prompt to change the filter.
    ''' </summary>
    Private Sub chartPie_InvalidDataReceived(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataInvalidEventArgs) Handles chartPie.InvalidDataReceived
        e.Text = "No data exists, please modify your filter criteria."
    End Sub
    Private Sub chartPie_MouseLeave1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chartPie.MouseLeave
        RaiseEvent MouseLeave()
    End Sub
    Private Sub chartPie_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartPie.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub

    ''' <summary>
    ''' Passes the printer and page settings straight to the chart's own print routine.
    ''' </summary>
    Public Sub PrintChart(ByVal oPrinter As System.Drawing.Printing.PrinterSettings, ByVal oPage As System.Drawing.Printing.PageSettings)
        Me.chartPie.PrintChart(oPrinter, oPage)
    End Sub
    Public Sub SetBorder(ByVal iThickness As Integer)
        Me.chartPie.Border.Thickness = iThickness
    End Sub

    Private Sub chartPie_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartPie.MouseUp
        RaiseEvent MouseUp(sender, e)
    End Sub
#End Region

#Region " more options "
    ''' <summary>
    ''' Copies the chart to the clipboard using the chart's own copy method.
    ''' </summary>
    Public Sub ChartCopy()
        Me.chartPie.CopyToClipboard()
    End Sub
    Public Sub ChartPaste()
        On Error Resume Next
        Dim oData As Object = Clipboard.GetDataObject
        If Not oData Is Nothing Then Me.chartPie = CType(oData, Object)
    End Sub
    ''' <summary>
    ''' One split flag for every pie-family type; it flips even when the current type matches no
    ''' case, so the next supported type starts from the flipped state.
    ''' </summary>
    Private mbSplit As Boolean
    ''' <summary>
    ''' Starting from False, the first call breaks all slices apart and the second joins them again,
    ''' for the 2D and 3D pie and doughnut types only.
    ''' </summary>
    Public Sub SplitPieChart()
        mbSplit = Not mbSplit
        With Me.chartPie
            'split pie charts
            Select Case .ChartType
                Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart
                    .PieChart.BreakAllSlices = mbSplit
                Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart
                    .DoughnutChart.BreakAllSlices = mbSplit
                Case Infragistics.UltraChart.Shared.Styles.ChartType.DoughnutChart3D
                    .DoughnutChart3D.BreakAllSlices = mbSplit
                Case Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                    .PieChart3D.BreakAllSlices = mbSplit
            End Select
        End With
    End Sub

#End Region
#Region " imports and exports "
    Public Sub ChartOpen(ByVal sFile As String)
        Me.chartPie.LoadPreset(sFile, True)
    End Sub
    ''' <summary>
    ''' Always writes a JPEG image, whatever extension sFile has.
    ''' </summary>
    Public Sub ChartSave(ByVal sFile As String)
        Me.chartPie.SaveTo(sFile, System.Drawing.Imaging.ImageFormat.Jpeg)
    End Sub


#End Region

End Class
