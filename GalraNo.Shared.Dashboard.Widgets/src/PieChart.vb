' Wraps an Infragistics UltraChart in a user control that shows a DataSet as a pie-style chart,
' with a data grid that mirrors the same data. Callers set the data set, column indexes, label
' format and row labels through properties, then call SetPieSeries, which binds the data, builds
' the label format strings and fills the grid. Other members change the chart type, 3D rotation
' and zoom, legend, palette, titles and overlay pictures directly on the chart. Chart events are
' raised again as the control's own events, and hovering a slice shows a tooltip read from a
' chosen column of the first table. Column indexes, row labels and label format are only stored,
' and take effect when SetPieSeries or the ChartType setter next runs.
Imports System.Windows.Forms
Imports System.Data
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Data
Imports Infragistics.UltraChart.Core
Imports Infragistics.UltraChart.Core.Primitives
Imports Infragistics.UltraChart.Data.Series
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Shared.Events
Imports Infragistics.UltraChart.Resources
Imports System.Drawing.Printing

Public Class PieChart

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Data to chart; SetPieSeries binds it to the chart and FillListBox binds it to the grid,
    ''' always using its first table.
    ''' </summary>
    Private mdsData As DataSet
    Private mbLoading As Boolean
    ''' <summary>
    ''' Cached X, Y and Z rotations; the ChartAxis getter returns these values even when reading the
    ''' chart's rotation fails.
    ''' </summary>
    Private maiAxis(3) As Integer
    Private miChartType As Integer
    Private miRowLabelColumn As Integer
    Private miPieDataColumn As Integer
    ''' <summary>
    ''' Explicit row labels; when set, SetPieSeries uses them instead of the row label column.
    ''' </summary>
    Private msRowLabels() As String
    ''' <summary>
    ''' Number format placed inside the DATA_VALUE token of the slice labels; empty means the
    ''' default "#" format.
    ''' </summary>
    Private msLabelFormat As String
    Private miTooltipColumn As Integer

    Event NGMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
    Event NGMouseLeave()
    Private msHiddenColumns As String
    Event ChartClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Only stored here; it reaches the chart on the next SetPieSeries call.
    ''' </summary>
    Public Property RowLabels() As String()
        Get
            Return msRowLabels
        End Get
        Set(ByVal value As String())
            msRowLabels = value
        End Set
    End Property
    ''' <summary>
    ''' The getter reads the chart's own setting, so until SetPieSeries has run it can differ from
    ''' the value last assigned.
    ''' </summary>
    Public Property RowLabelColumn() As Integer
        Get
            Return chartPie.Data.RowLabelsColumn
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
    ''' Each listed column index is excluded from the chart; nothing here includes a column again,
    ''' and any error, such as a null array, is swallowed.
    ''' </summary>
    Public WriteOnly Property ExcludeColumns() As Integer()
        Set(ByVal value As Integer())
            ToggleChartColumns(value)
        End Set
    End Property
    Private Sub ToggleChartColumns(ByVal aiCols() As Integer)
        Try
            For x As Integer = 0 To UBound(aiCols)
                chartPie.Data.IncludeColumn(aiCols(x), False)
            Next
            chartPie.Update()
        Catch ex As Exception
        End Try
    End Sub
    'apply formatting to axis
    Private Sub ApplyAxisFormatting()
        On Error GoTo PROC_ERR
        With chartPie
            ' Only a non-empty format changes the labels; the 2D pie is also switched to custom
            ' label format so the string is used. For example "#,##0.00" gives "<ITEM_LABEL>:
            ' <DATA_VALUE:#,##0.00> (<PERCENT_VALUE:#>%)".
            If Not String.IsNullOrEmpty(msLabelFormat) Then
                .PieChart.Labels.Format = PieLabelFormat.Custom
                .PieChart.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
                .PieChart3D.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
            End If
        End With
        Exit Sub
PROC_ERR:
        MsgBox(Err.Description, , TypeName(Me) & "LoadChart")
    End Sub

    ''' <summary>
    ''' Stores the format only; it is applied by the next ChartType assignment or SetPieSeries call.
    ''' </summary>
    Public Sub LabelFormat(ByVal sLabelFormat As String)
        On Error GoTo PROC_ERR
        msLabelFormat = sLabelFormat
        Exit Sub
PROC_ERR:
        MsgBox(Err.Description, , TypeName(Me) & "LoadChart")
    End Sub

    ''' <summary>
    ''' A column index of 0 or less turns hover tooltips off.
    ''' </summary>
    Public Property ToolTipColumn() As Integer
        Get
            Return miTooltipColumn
        End Get
        Set(ByVal value As Integer)
            miTooltipColumn = value
        End Set
    End Property

    Public Property ChartType() As Integer
        Get
            Return chartPie.ChartType
        End Get
        Set(ByVal iChartType As Integer)
            ' Applies the stored label format after the type change and then redraws.
            chartPie.ChartType = iChartType
            chartPie.EmptyChartText = "No chart data or chart type is unsupported for this data set."
            ApplyAxisFormatting()
            chartPie.Update()
            chartPie.Refresh()
        End Set
    End Property
    Public Property HiddenColumns() As String
        Get
            Return msHiddenColumns
        End Get
        Set(ByVal sHiddenColumns As String)
            msHiddenColumns = sHiddenColumns
        End Set
    End Property

    ''' <summary>
    ''' Passing True sets X rotation to 135 and Y and Z to 0; passing False leaves the rotation
    ''' unchanged.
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
            Return chartPie.Transform3D.Scale
        End Get
        'passed integer but stored as float
        Set(ByVal iZoom As Integer)
            ' Zero or negative zoom values are ignored, so the chart keeps its current scale.
            If iZoom > 0 Then
                chartPie.Transform3D.Scale = iZoom

            End If
        End Set
    End Property

    ''' <summary>
    ''' The value 4 stands for a hidden legend; every other value is passed through as the legend
    ''' location.
    ''' </summary>
    Public Property ChartLegend() As Integer
        Get
            If chartPie.Legend.Visible = False Then
                Return 4 ' custom none location
            Else
                Return chartPie.Legend.Location
            End If
        End Get
        Set(ByVal iValue As Integer)
            If iValue = 4 Then '4 Is none
                chartPie.Legend.Visible = False
            Else
                chartPie.Legend.Visible = True
                chartPie.Legend.Location = iValue
            End If
        End Set
    End Property    'chart legend 
    Public Property ChartAxis() As Integer()
        Get
            Try
                maiAxis(0) = chartPie.Transform3D.XRotation
                maiAxis(1) = chartPie.Transform3D.YRotation
                maiAxis(2) = chartPie.Transform3D.ZRotation
            Catch ex As Exception
            Finally
                ' Inside a property getter, assigning to the property's own name sets the value it
                ' returns, so the cached array is returned after a failed read too.
                ChartAxis = maiAxis
            End Try
        End Get
        Set(ByVal value As Integer())
            ' Expects at least three elements in X, Y, Z order.
            chartPie.Transform3D.XRotation = value(0)
            chartPie.Transform3D.YRotation = value(1)
            chartPie.Transform3D.ZRotation = value(2)
        End Set
    End Property
    Public Sub ChartTitleTop(ByVal sValue As String)
        chartPie.TitleTop.Text = sValue
    End Sub
    Public Sub ChartTitleBottom(ByVal sValue As String)
        chartPie.TitleBottom.Text = sValue
    End Sub
    Public Property WaitPicture() As Image
        Get
            Return picWait.Image
        End Get
        Set(ByVal value As Image)
            picWait.Image = value
        End Set
    End Property

    Public Property DataSeries() As DataSet
        Get
            Return mdsData
        End Get
        Set(ByVal value As DataSet)
            mdsData = value
        End Set
    End Property

    Public Property Loading() As Boolean
        Get
            Return mbLoading
        End Get
        Set(ByVal value As Boolean)
            ' Shows the loading picture on top of the chart while loading and sends it behind when
            ' done.
            mbLoading = value
            picLoading.Visible = mbLoading
            If mbLoading = True Then
                picLoading.BringToFront()
            Else
                picLoading.SendToBack()
            End If
        End Set
    End Property


    Public Property ToggleWaitPicture() As Boolean
        Get
            Return picWait.Visible
        End Get
        Set(ByVal value As Boolean)
            picWait.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' With no bound data source it counts chart series; otherwise it counts rows of the first
    ''' table. If the cast or lookup throws, the getter falls through and returns 0.
    ''' </summary>
    Public ReadOnly Property SeriesCount() As Integer
        Get

            Dim odsRes As DataSet
            Try
                odsRes = chartPie.DataSource
                If odsRes Is Nothing Then
                    Return chartPie.Series.Count
                Else
                    Return odsRes.Tables(0).Rows.Count
                End If
            Catch
            End Try
        End Get
    End Property

    Public Sub ChartRotate(Optional ByVal iZorder As Integer = 0)
        'rotate
        chartPie.Transform3D.ZRotation = iZorder
    End Sub

    Public Property ChartColor() As System.Drawing.Color()
        Get
            ' Reading the palette also switches the chart to the custom linear color model.
            chartPie.ColorModel.ModelStyle = ColorModels.CustomLinear
            Return chartPie.ColorModel.CustomPalette
        End Get
        Set(ByVal value As System.Drawing.Color())
            chartPie.ColorModel.ModelStyle = ColorModels.CustomLinear
            chartPie.ColorModel.CustomPalette = value
            chartPie.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Only "X", "Y" and "Z" in upper case are matched; any other axis name does nothing.
    ''' </summary>
    Public Sub Rotate(ByVal sAxis As String, ByVal iValue As Integer)
        Select Case sAxis
            Case "Z"
                chartPie.Transform3D.ZRotation = iValue
            Case "Y"
                chartPie.Transform3D.YRotation = iValue
            Case "X"
                chartPie.Transform3D.XRotation = iValue
        End Select
    End Sub
    'returns number of different charts based on data type
    Public ReadOnly Property MaxChartTypes As Integer
        Get
            ' Matches the six cases handled by ToggleCharts.
            MaxChartTypes = 6
        End Get
    End Property

    Public Sub ToggleCharts(ByVal iChartType As Integer)
        Try
            ' Any value below 7, including 0 and negative values, brings the chart to the front,
            ' even when no case below then matches.
            If iChartType < 7 Then
                chartPie.BringToFront()
            End If
            Select Case iChartType

                Case 1
                    chartPie.ChartType = CType(35, Infragistics.UltraChart.Shared.Styles.ChartType)
                Case 2
                    chartPie.ChartType = CType(20, Infragistics.UltraChart.Shared.Styles.ChartType)
                Case 3
                    chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
                Case 4
                    chartPie.ChartType = CType(4, Infragistics.UltraChart.Shared.Styles.ChartType)
                Case 5
                    chartPie.ChartType = CType(45, Infragistics.UltraChart.Shared.Styles.ChartType)
                Case 6
                    chartPie.ChartType = CType(44, Infragistics.UltraChart.Shared.Styles.ChartType)
                ' Unmatched values keep the current chart type.
                Case Else

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetPieSeries()
        Dim sLabelFormat As String
        Try
            sLabelFormat = "<ITEM_LABEL>: <DATA_VALUE:#> (<PERCENT_VALUE:#>%)"

            With chartPie
                ' A data column of 0 or less falls back to column 1.
                If miPieDataColumn > 0 Then
                    .PieChart.ColumnIndex = miPieDataColumn
                Else
                    .PieChart.ColumnIndex = 1
                End If
                ' The chart is hidden when no data set is assigned, so an empty chart is not
                ' shown.
                If mdsData Is Nothing Then
                    chartPie.Visible = False
                Else
                    chartPie.Visible = True
                End If
                ' Binding comes before the label and row label settings, so those settings are
                ' applied to the newly bound data.
                .DataSource = mdsData ' chart data
                .DataBind() ' bind it
                If Len(msLabelFormat) > 0 Then
                    sLabelFormat = "<ITEM_LABEL>: <DATA_VALUE:" & msLabelFormat & "> (<PERCENT_VALUE:#>%)"
                Else
                    sLabelFormat = "<ITEM_LABEL>: <DATA_VALUE:#> (<PERCENT_VALUE:#>%)"
                End If
                .PieChart3D.Labels.FormatString = sLabelFormat
                .PieChart.Labels.FormatString = sLabelFormat
                .Data.RowLabelsColumn = miRowLabelColumn
                ' An explicit row label array takes priority; without it the labels come from the
                ' row label column.
                If msRowLabels IsNot Nothing Then
                    .Data.SetRowLabels(msRowLabels)
                Else
                    .Data.UseRowLabelsColumn = True
                    .Data.RowLabelsColumn = miRowLabelColumn
                End If
            End With
            ' Keeps the grid in step with the data just bound to the chart.
            FillListBox()
        Catch
            ' Any failure while binding or formatting is shown to the user instead of being raised
            ' to the caller.
            MsgBox("bad chart data: " & Err.Description)
        End Try

    End Sub

    Public Sub FillListBox()
        On Error GoTo PROC_ERR
        ' When called from another thread, it runs again on the control's thread through Invoke,
        ' so the grid is only changed on the UI thread.
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf FillListBox)
            Me.Invoke(d)
        Else
            If mdsData IsNot Nothing AndAlso mdsData.Tables.Count > 0 Then
                dgData.DataSource = mdsData
                ' A DataTable's ToString returns its table name, so the grid shows the first
                ' table.
                dgData.DataMember = mdsData.Tables(0).ToString
                dgData.Update()
            End If
        End If
        Exit Sub
PROC_ERR:
        MsgBox(Err.Description & TypeName(Me) & "FillListBox", MsgBoxStyle.Exclamation)
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Event ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs)
    Private Sub chartPie_ChartDataClicked(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.ChartDataClicked
        RaiseEvent ChartDataClicked(sender, e)
    End Sub
    Private Sub chartPie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chartPie.Click
        RaiseEvent ChartClicked(sender, e)
    End Sub

    Private Sub chartPie_DataItemOut(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.DataItemOut
        Try
            ttMain.Hide(Nothing)
        Catch
        End Try
    End Sub

    Private Sub chartPie_DataItemOver(ByVal sender As Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataEventArgs) Handles chartPie.DataItemOver
        Try
            With ttMain
                ' The tooltip joins the slice's row label with the tooltip column value from the
                ' matching row of the first table; any error, such as no data set, is swallowed.
                If miTooltipColumn > 0 Then
                    .SetToolTip(chartPie, e.RowLabel & ": " & mdsData.Tables(0).Rows(e.DataRow).Item(miTooltipColumn).ToString)
                End If
            End With
        Catch
        End Try

    End Sub

    Private Sub chartPie_InvalidDataReceived(ByVal sender As System.Object, ByVal e As Infragistics.UltraChart.Shared.Events.ChartDataInvalidEventArgs) Handles chartPie.InvalidDataReceived
        ' Replaces the chart's message whenever the bound data cannot be drawn.
        e.Text = "No data exists, please modify your filter criteria."
    End Sub

    Private Sub chartPie_MouseLeave1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chartPie.MouseLeave
        RaiseEvent NGMouseLeave()
    End Sub

    Private Sub chartPie_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chartPie.MouseMove
        RaiseEvent NGMouseMove(sender, e)
    End Sub

    Public Sub PrintChart(ByVal oPrinter As PrinterSettings, ByVal oPage As PageSettings)
        chartPie.PrintChart(oPrinter, oPage)
    End Sub
    Public Sub SetBorder(ByVal iThickness As Int32)
        chartPie.Border.Thickness = iThickness
    End Sub

End Class
