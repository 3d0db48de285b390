' Lets a user adjust one chart's settings (type, legend position, 3D rotation, zoom, which of
' several charts, and per-series colors) and reports every change through events; the form itself
' draws no chart. A caller first sets the properties (chart names, series count or a DataSet,
' rotations, type, legend, zoom) and then calls Go, which shows the form modally or, if it is
' already visible, refreshes it. On Load the combo lists are built, the tab order is set, and
' RefreshData copies the stored fields into the controls while mbLoading holds back the chart-type
' and chart-number events. After that each control handler raises its event, and some also update
' the backing field so the properties read back the user's choice.
Imports Infragistics.UltraChart.Shared.Styles
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images.MITAREXImages
Imports GalraNo.Epm.Components.Misc.MITAREXMisc

Public Class NGChartConfiguration

#Region " Variables "
    Private mbDirty As Boolean
    ''' <summary>
    ''' Index into maColors of the series whose color the color button edits; it starts at 1 and
    ''' follows cboSeries.ListIndex once a series is clicked.
    ''' </summary>
    Private miSeriesColor As Integer = 1
    ''' <summary>
    ''' One color per series slot; NGFormUseObjects resizes it to miSeriesCount + 1 entries, keeping
    ''' the colors already there.
    ''' </summary>
    Private maColors As Color()
    Private miLeft As Integer
    Private miTop As Integer
    Private miSeriesCount As Integer
    Private miChartCount As Integer
    Private masChartNames As String()
    Private miChartNumber As Integer
    ''' <summary>
    ''' True only inside the Load handler, so the chart-type and chart-number handlers raise nothing
    ''' while the controls are being filled.
    ''' </summary>
    Private mbLoading As Boolean
    Private mdsData As DataSet
    Private miXRotation, miYRotation, miZRotation,
        miLegend, miChartType, miChartZoom, miLabelCol As Integer
    ''' <summary>
    ''' Integer values of ChartType offered in cboChartType; SetupFormData adds only the values in
    ''' this list that fall between 0 and 50.
    ''' </summary>
    Public maiChartTypes() As Integer = New Integer() {0, 1, 3, 4, 8, 9, 10, 11, 13, 15, 16, 17,
        18, 20, 35, 38, 39, 44, 45, 46, 47, 48}
    ''' <summary>
    ''' Equals the number of entries in maiChartTypes (22).
    ''' </summary>
    Private Const miChartTypeNum As Integer = 22
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
#End Region

#Region " Events "

    Public Event ColorChanged(ByVal oaColor As Color(), ByVal e As EventArgs)
#End Region

#Region " Properties "

    ''' <summary>
    ''' Zero-based index of the selected chart, used directly as cboChartNumber.SelectedIndex;
    ''' ActiveChart below is one-based instead.
    ''' </summary>
    Public Property ChartNumber() As Integer
        Get
            Return miChartNumber
        End Get
        Set(ByVal Value As Integer)
            miChartNumber = Value
        End Set
    End Property

    Public Property ChartNames() As String()
        Get
            Return masChartNames
        End Get
        Set(ByVal value As String())
            masChartNames = value
        End Set
    End Property

    Public ReadOnly Property ActiveChart() As Integer
        Get
            Return cboChartNumber.ListIndex + 1
        End Get
    End Property

    Public Property ChartColor() As Color()
        Get
            Return maColors
        End Get
        Set(ByVal oaColor As Color())
            maColors = oaColor
        End Set
    End Property

    ''' <summary>
    ''' When set, the series names come from the first table's rows, read at column LabelColumn;
    ''' when Nothing, generic "Series n" names are used.
    ''' </summary>
    Public Property Data() As DataSet
        Get
            Return mdsData
        End Get
        Set(ByVal Value As DataSet)
            mdsData = Value
        End Set
    End Property

    Public Property LabelColumn() As Integer
        Get
            Return miLabelCol
        End Get
        Set(ByVal iValue As Integer)
            miLabelCol = iValue
        End Set
    End Property

    Public Property XRotation() As Integer
        Get
            Return miXRotation
        End Get
        Set(ByVal iValue As Integer)
            miXRotation = iValue
        End Set
    End Property

    Public Property YRotation() As Integer
        Get
            Return miYRotation
        End Get
        Set(ByVal iValue As Integer)
            miYRotation = iValue
        End Set
    End Property

    Public Property ZRotation() As Integer
        Get
            Return miZRotation
        End Get
        Set(ByVal iValue As Integer)
            miZRotation = iValue
        End Set
    End Property

    Public Property ChartLegend() As Integer
        Get
            Return miLegend
        End Get
        Set(ByVal iValue As Integer)
            miLegend = iValue
        End Set
    End Property

    Public Property ChartType() As Integer
        Get
            Return miChartType
        End Get
        Set(ByVal iValue As Integer)
            miChartType = iValue
        End Set
    End Property

    Public Property ChartZoom() As Integer
        Get
            Return miChartZoom
        End Get
        Set(ByVal iValue As Integer)
            miChartZoom = iValue
        End Set
    End Property

#End Region

#Region " Control Handlers "

    Private Sub cmdColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColor.Click
        Dim lColor As Integer
        Dim oColor As Color
        ' The dialog opens on the color currently shown in txtColor, so the user starts from the
        ' last color picked.
        With New GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog(Me)
            .Caller = Me
            .CustomColors = True
            .InitColor = txtColor.BackColor.ToArgb()
            .MMColorDialog()
            lColor = .ReturnColor
        End With
        ' On cancel the user is warned and nothing is stored or raised.
        If lColor = -16744256 Then   'cancel was pressed in color dialog 
            MsgBox("You have not successfully selected a color.  " &
                   "Please select a color.", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            oColor = Color.FromArgb(lColor)
            txtColor.BackColor = oColor
            mbDirty = True
        End If
        ' Only a real pick gets here; the whole array is passed with the event, so handlers can
        ' recolor every series from it.
        maColors(miSeriesColor) = oColor
        RaiseEvent ColorChanged(maColors, e)

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Each control is moved to the top of the tab order in turn, so the order of these calls
    ''' decides the final tab order.
    ''' </summary>
    Private Sub SetupTabOrder()
        SetToTopTabIndex(cmdClose)
        SetToTopTabIndex(cboLegend)
        SetToTopTabIndex(txtColor)
        SetToTopTabIndex(cboSeries)
        SetToTopTabIndex(cboChartType)
        SetToTopTabIndex(tbZoom)
        SetToTopTabIndex(tbYAxis)
        SetToTopTabIndex(tbXAxis)
        SetToTopTabIndex(tbZAxis)
        SetToTopTabIndex(cboChartNumber)
    End Sub

    ''' <summary>
    ''' A hidden form is shown modally, and its Load handler then fills the controls; a visible form
    ''' only needs its controls refreshed from the current properties.
    ''' </summary>
    Public Sub Go()
        If Not Visible Then
            ShowDialog()
        Else
            BringToFront()
            RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' Pushes the stored fields into the controls; it needs the combo lists built by
    ''' NGFormUseObjects and SetupFormData first.
    ''' </summary>
    Private Sub RefreshData()
        Dim index As Integer
        Try
            ' With only one chart there is nothing to choose, so the combo is locked on it.
            If cboChartNumber.Items.Count = 1 Then
                cboChartNumber.SelectedIndex = 0
                cboChartNumber.Enabled = False
            Else
                cboChartNumber.SelectedIndex = miChartNumber
            End If
            Dim oChartType As ChartType = miChartType
            ' Only 3D chart types (matched by "3D" in the enum name) can be rotated; for the
            ' others the sliders are zeroed and their frame is disabled.
            If Not oChartType.ToString.Contains("3D") Then
                tbXAxis.Value = 0
                tbYAxis.Value = 0
                tbZAxis.Value = 0
                fraOrientation.Enabled = False
            Else
                ' A value below the minimum but above minus the maximum is wrapped around by
                ' adding the maximum; anything lower is clamped. For example, with a 0 to 360
                ' range, -30 becomes 330 and -400 becomes 0. The same rule is applied to Y and Z
                ' below, against tbXAxis's Minimum and Maximum.
                If miXRotation < tbXAxis.Minimum Then
                    If miXRotation > (tbXAxis.Maximum * -1) Then
                        miXRotation = tbXAxis.Maximum + miXRotation
                    Else
                        miXRotation = tbXAxis.Minimum
                    End If
                ElseIf miXRotation > tbXAxis.Maximum Then
                    miXRotation = tbXAxis.Maximum
                End If
                If miYRotation < tbXAxis.Minimum Then
                    If miYRotation > (tbXAxis.Maximum * -1) Then
                        miYRotation = tbXAxis.Maximum + miYRotation
                    Else
                        miYRotation = tbXAxis.Minimum
                    End If
                ElseIf miYRotation > tbXAxis.Maximum Then
                    miYRotation = tbXAxis.Maximum
                End If
                If miZRotation < tbXAxis.Minimum Then
                    If miZRotation > (tbXAxis.Maximum * -1) Then
                        miZRotation = tbXAxis.Maximum + miZRotation
                    Else
                        miZRotation = tbXAxis.Minimum
                    End If
                ElseIf miZRotation > tbXAxis.Maximum Then
                    miZRotation = tbXAxis.Maximum
                End If
                fraOrientation.Enabled = True
                ' Setting each slider's Value also fires its ValueChanged handler, which raises
                ' Rotate or Zoom even during Load, because those handlers do not check mbLoading.
                tbXAxis.Value = miXRotation
                lblXAxis.Text = "X Axis:" & tbXAxis.Value
                tbYAxis.Value = miYRotation
                lblYAxis.Text = "Y Axis:" & tbYAxis.Value
                tbZAxis.Value = miZRotation
                lblZAxis.Text = "Z Axis:" & tbZAxis.Value
                tbZoom.Value = miChartZoom
                lblZoom.Text = "Zoom Level:" & tbZoom.Value
            End If
            index = 0

            ' Finds the list entry for the current chart type by substring match on ItemData; the
            ' first hit in the sorted list order wins, and the scan gives up after index 50.
            Do
                If cboChartType.Items.Item(index).ItemData.ToString.Contains(oChartType.ToString) Then
                    cboChartType.SelectedIndex = index
                    Exit Do
                End If
                index += 1
            Loop Until index > 50

            ' Rebuilt on every refresh so the series list follows the current Data or series
            ' count.
            cboSeries.Clear()
            If Not mdsData Is Nothing Then
                For index = 0 To mdsData.Tables(0).Rows.Count - 1
                    cboSeries.AddItem(mdsData.Tables(0).Rows(index).Item(miLabelCol), -1)
                Next
            Else
                For index = 0 To miSeriesCount - 1
                    cboSeries.AddItem("Series " & index + 1, -1)
                Next
            End If

            ' Maps the legend value to the entry order set in NGFormUseObjects; any other value
            ' leaves the current selection unchanged.
            Select Case miLegend
                Case LegendLocation.Bottom
                    cboLegend.SelectedIndex = 0
                Case LegendLocation.Left
                    cboLegend.SelectedIndex = 1
                Case LegendLocation.Right
                    cboLegend.SelectedIndex = 2
                Case LegendLocation.Top
                    cboLegend.SelectedIndex = 3
                Case 4
                    cboLegend.SelectedIndex = 4
            End Select
        Catch Ex As Exception
            ' Errors are reported only when the shared message helper exists; otherwise they are
            ' silently dropped.
            If Not mcMisc Is Nothing Then
                mcMisc.MMErrorMsg( _
                    Err, _
                    TypeName(Me), _
                    "RefreshData" _
                )
            End If
        End Try
    End Sub

    Private Sub NGChartConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The order matters: both combo lists must be filled before RefreshData selects
            ' entries in them, and mbLoading must stay set until that is done.
            mbLoading = True
            NGFormUseObjects()
            SetupFormData()
            SetupTabOrder()
            RefreshData()
            Me.CenterToScreen()
            txtColor.BackColor = Color.White
            mbLoading = False
        Catch
            mcMisc.MMErrorMsg( _
                Err, _
                TypeName(Me), _
                "NGChartConfiguration_Load" _
            )
        End Try
    End Sub

    ''' <summary>
    ''' Number of series; it sizes maColors and gives the count of generic series names when Data is
    ''' Nothing.
    ''' </summary>
    Public Property SetSeries() As Integer
        Get
            Return miSeriesCount
        End Get
        Set(ByVal Value As Integer)
            miSeriesCount = Value
        End Set
    End Property

    Private Sub SetupFormData()
        Try
            Dim x As Integer
            Dim oChartType As ChartType
            cboChartType.Clear()
            ' Each listed value is stored both as its enum name (the shown text) and as ItemData,
            ' so the handlers can read the numeric type back.
            For x = 0 To 50
                If Array.IndexOf(maiChartTypes, x) <> -1 Then
                    oChartType = x
                    cboChartType.AddItem(oChartType.ToString, -1)
                    cboChartType.Items.Item(cboChartType.ListCount - 1).ItemData = oChartType
                End If
            Next x
            ' Speedometer is added by hand with ItemData 51, one past the 0 to 50 scan above.
            cboChartType.AddItem("Speedometer", -1)
            cboChartType.Items.Item(cboChartType.ListCount - 1).ItemData = 51
            ' Sorting reorders the entries alphabetically, so list positions do not follow chart
            ' type values; ItemData is what keeps the mapping.
            cboChartType.Sorted = True
        Catch Ex As Exception
            mcMisc.MMErrorMsg( _
                Err, _
                TypeName(Me), _
                "SetupFormData" _
            )
        End Try
    End Sub

    Private Sub NGFormUseObjects()
        Dim index As Integer
        Try
            cboLegend.Clear()
            cboLegend.AddItem("Bottom", -1)
            cboLegend.ItemData(0) = LegendLocation.Bottom
            cboLegend.AddItem("Left", -1)
            cboLegend.ItemData(1) = LegendLocation.Left
            cboLegend.AddItem("Right", -1)
            cboLegend.ItemData(2) = LegendLocation.Right
            cboLegend.AddItem("Top", -1)
            cboLegend.ItemData(3) = LegendLocation.Top
            cboLegend.AddItem("<none>", -1)
            cboLegend.ItemData(4) = 4

            cboChartNumber.Clear()
            ' With no names supplied a single "Chart #1" is offered; an empty array adds no
            ' entries at all.
            If masChartNames Is Nothing Then
                cboChartNumber.AddItem("Chart #1", -1)
            ElseIf masChartNames.Length > 0 Then
                For index = 0 To UBound(masChartNames)
                    cboChartNumber.AddItem("Chart #" & index + 1, -1)
                Next
            End If
            ' Also creates the array if it was Nothing, giving indexes 0 to miSeriesCount.
            ReDim Preserve maColors(miSeriesCount)

            SetupCommandButton(cmdColor, "DRILLSMALL")
            SetupImage(imgImage, "COLORWHEEL")
            ' GetHicon creates an unmanaged icon handle that the form does not own; the icon is
            ' cloned so the form keeps its own copy, and the handle is then released with
            ' DestroyIcon.
            Dim hIcon As IntPtr = CType(imgImage.Image, System.Drawing.Bitmap).GetHicon
            Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            DestroyIcon(hIcon)
        Catch ex As Exception
            mcMisc.MMErrorMsg( _
                Err, _
                TypeName(Me), _
                "NGFormUseObjects" _
            )
        End Try
    End Sub

    ''' <summary>
    ''' Both click events set the same index, so the color button then edits whichever series was
    ''' picked last.
    ''' </summary>
    Private Sub cboSeries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSeries.Click
        miSeriesColor = cboSeries.ListIndex
    End Sub

    Private Sub cboSeries_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSeries.ClickEvent
        miSeriesColor = cboSeries.ListIndex
    End Sub

#End Region

#Region " cboChartType "

    Public Event ChartChanged(ByVal iChartType As Integer, ByVal eventArgs As System.EventArgs)

#Region " cboChartType "
    Private Sub cboChartType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles cboChartType.Change
        If mbLoading Then Exit Sub
        ' The event is raised before miChartType is updated, so a handler that reads ChartType
        ' during it still sees the old type.
        RaiseEvent ChartChanged(cboChartType.ItemData(cboChartType.ListIndex), eventArgs)
        miChartType = cboChartType.ItemData(cboChartType.ListIndex)

        ' Only the frame is toggled here; the slider values are left as they are, unlike in
        ' RefreshData.
        Dim oChartType As ChartType = miChartType
        If Not oChartType.ToString.Contains("3D") Then
            fraOrientation.Enabled = False
        Else
            fraOrientation.Enabled = True
        End If
    End Sub
#End Region
#End Region

#Region " Rotate "

    Public Event Rotate(ByVal sAxis As String, ByVal iDegree As Integer, ByVal e As EventArgs)

#Region " tbXaxis "
    ''' <summary>
    ''' Raises the new angle with the axis letter "X"; the Y and Z handlers below do the same with
    ''' "Y" and "Z".
    ''' </summary>
    Private Sub tbXAxis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbXAxis.ValueChanged
        RaiseEvent Rotate("X", tbXAxis.Value, e)
        lblXAxis.Text = "X Axis:" & tbXAxis.Value
    End Sub
#End Region

#Region " tbYaxis "
    Private Sub tbYAxis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbYAxis.ValueChanged
        RaiseEvent Rotate("Y", tbYAxis.Value, e)
        lblYAxis.Text = "Y Axis:" & tbYAxis.Value
    End Sub
#End Region

#Region " tbZaxis "
    Private Sub tbZAxis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbZAxis.ValueChanged
        RaiseEvent Rotate("Z", tbZAxis.Value, e)
        lblZAxis.Text = "Z Axis:" & tbZAxis.Value
    End Sub
#End Region

#End Region

#Region " cmdClose "
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
#End Region

    Public Event Legend(ByVal iValue As Integer, ByVal eventArgs As System.EventArgs)

#Region " cboLegend "

#Region " cboLegend "
    Private Sub cboLegend_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLegend.ClickEvent
        ' Raises the ItemData of the picked entry, a LegendLocation value or 4 for no legend.
        RaiseEvent Legend(cboLegend.ItemData(cboLegend.ListIndex), eventArgs)
    End Sub
#End Region
#End Region

#Region " Zoom "

    Public Event Zoom(ByVal iValue As Integer, ByVal e As EventArgs)

    Private Sub tbZoom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbZoom.ValueChanged
        RaiseEvent Zoom(tbZoom.Value, e)
        lblZoom.Text = "Zoom Level:" & tbZoom.Value
    End Sub

#End Region

#Region " cboChartNumber "

    Public Event ChartNumberChanged(ByVal sValue As String, ByVal iValue As Integer)

#Region " cboChartNumber "
    Private Sub cboChartNumber_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboChartNumber.ClickEvent
        If mbLoading Then Exit Sub
        ' Stores the zero-based index, then raises it together with that chart's name, which
        ' requires masChartNames to have an entry at this index.
        miChartNumber = cboChartNumber.ListIndex
        RaiseEvent ChartNumberChanged(masChartNames(cboChartNumber.ListIndex), miChartNumber)
    End Sub
#End Region
#End Region

End Class
