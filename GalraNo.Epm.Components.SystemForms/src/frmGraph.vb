' Shows a modal form that charts one clinical measurement for one patient over time, and lets the
' user configure, save, print or copy the chart. The caller sets PatientName, HIN and GraphType,
' then calls Go. The Load handler reads those values, prepares the form, builds the right-click
' menu and runs MMGraphClinicals. MMGraphClinicals picks the encounter column and label from
' GraphType, loads the patient's patient_encounter rows in timestamp order through the database
' object, and binds them to chartClinicData as a DataSet. Right-clicking the chart opens the popup
' menu, whose choices call the configuration object, the file dialogs and the chart's own print,
' copy and paste methods.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.App
Imports System.Drawing.Printing
Imports GalraNo.Data

Friend Class frmGraph
    Inherits System.Windows.Forms.Form
	'
	' This form is used to display Clinical Data in graph form.

    'internal vars

	Private mcMisc As MITAREXMisc
	''' <summary>
	''' These service objects are set only in the constructor, and the Load handler uses them, so
	''' New must receive all three before the form is shown.
	''' </summary>
	Private mcODBC As NGEPMCDB
	Private mcPlaybook As MITAREXPlayBook
    Private msHIN As String = String.Empty
    ''' <summary>
    ''' MMGraphClinicals handles values 13 to 21, where 16 means blood pressure with two value
    ''' columns; any other value leaves the chart without data.
    ''' </summary>
    Private mlGraphType As Integer
    Private msPtName As String = String.Empty
    ''' <summary>
    ''' Created on the first MMFormUseObjects call and kept for the life of the form, so its event
    ''' handlers are attached only once.
    ''' </summary>
    Private moChartConfiguration As GalraNo.Shared.Dashboard.Widgets.NGChartConfiguration
    ''' <summary>
    ''' Filled by MMBuildPopUpMenu during Load; MMProcessPopUpMenu later addresses its entries by
    ''' position.
    ''' </summary>
    Private mnuPopup As New MITAREXPopupMenuList

    ''' <summary>
    ''' Frees the unmanaged icon handle that GetHicon creates in MMFormUseObjects.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function
    '
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes, and the Load handler reads the properties, so
    ''' PatientName, HIN and GraphType must be set before Go is called.
    ''' </summary>
    Public Sub Go()
        ShowDialog()
    End Sub

    ''' <summary>
    ''' These write-only properties only store their values; nothing redraws if they are set after
    ''' Load has run.
    ''' </summary>
    Public WriteOnly Property PatientName() As String
        Set(Value As String)
            msPtName = Value
        End Set
    End Property
    Public WriteOnly Property HIN() As String
        Set(Value As String)
            msHIN = Value
        End Set
    End Property
    Public WriteOnly Property GraphType() As Integer
        Set(Value As Integer)
            mlGraphType = Value
        End Set
    End Property


    ''' <summary>
    ''' DBLoadArray fills this array as (column, row), with columns in the order of the Columns
    ''' list: 1 enc_id, 2 enc_timestamp, then 3 and, for blood pressure, 4. The loop reads rows 1 to
    ''' mlNumRows.
    ''' </summary>
    Private masSQLData(,) As String
    Private miNumCols As Short
    Private mlNumRows As Integer


    Private Sub MMGraphClinicals()
        '************************************************************************************
        ' DESCRIPTION:  we gather the appropriate data & feed it into the chart
        ' Parameters:   none
        ' Returns:      none
        '************************************************************************************

        Dim x As Short
        Dim iRetVal As Short
        Dim rsData As DataSet
        Dim tb As DataTable
        Dim col As DataColumn
        Dim row As DataRow
        Dim sClinicalLabel As String
        Dim sColName As String
        Dim cTTData As MITAREXTransType

        cTTData = New MITAREXTransType
        cTTData.Init()

        ' Each case sets the column list fragment, the chart label and a column format. Types 18
        ' to 21 take their label from a practice preference rather than a fixed string.
        Select Case mlGraphType
            Case 14
                sColName = "weight"
                sClinicalLabel = "Weight"
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 15
                sColName = "pulse"
                sClinicalLabel = "Pulse"
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 17
                sColName = "temperature"
                sClinicalLabel = "Temperature"
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 13
                sColName = "height"
                sClinicalLabel = "Height"
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 16
                sColName = "bp_diastolic, bp_systolic"
                sClinicalLabel = "Blood Pressure"
                cTTData.FormatCol(4) = TransTypeFormat.mmFormatFloat
            Case 18
                sColName = "ud_clinical1"
                sClinicalLabel = CStr(mcODBC.GetPracticePref(PreferenceKeyID.mmUDClinical1, False))
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 19
                sColName = "ud_clinical2"
                sClinicalLabel = CStr(mcODBC.GetPracticePref(PreferenceKeyID.mmUDClinical2, False))
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 20
                sColName = "ud_clinical3"
                sClinicalLabel = CStr(mcODBC.GetPracticePref(PreferenceKeyID.mmUDClinical3, False))
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case 21
                sColName = "ud_clinical4"
                sClinicalLabel = CStr(mcODBC.GetPracticePref(PreferenceKeyID.mmUDClinical4, False))
                cTTData.FormatCol(3) = TransTypeFormat.mmFormatFloat
            Case Else
                Exit Sub
        End Select

        ' For example, a GraphType of 14 with patient name "A B" gives the title "Graph of Weight
        ' for A B".
        text = "Graph of " & sClinicalLabel & " for " & msPtName

        With cTTData
            .Trans = "Select"
            .Table = "patient_encounter"
            .Columns = "enc_id, enc_timestamp," & sColName
            ' Single quotes in the practice ID and HIN are doubled so they stay inside the SQL
            ' string literals; for example, ab'c becomes ab''c.
            .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msHIN, "'", "''") & "'"
            .OrderBy = "order by enc_timestamp asc"

            .FormatCol(2) = TransTypeFormat.MMFormatDateTime
            ' These assignments run after the Select, so they replace the column 3 format it set.
            ' Single-value types end with the money format, and blood pressure ends with integer
            ' formats for both columns.
            If mlGraphType = 16 Then
                .FormatCol(3) = TransTypeFormat.mmFormatInt
                .FormatCol(4) = TransTypeFormat.mmFormatInt
            Else
                .FormatCol(3) = TransTypeFormat.mmFormatMoney
            End If

        End With

        ' DBLoadArray fills masSQLData, miNumCols and mlNumRows, and its return code is passed to
        ' mcMisc.Process.
        iRetVal = mcODBC.DBLoadArray(cTTData, masSQLData, miNumCols, mlNumRows, Nothing)
        x = mcMisc.Process(iRetVal)
        ' populate the table datatable

        'initialize table
        rsData = New DataSet
        ' The table has a String Description and a Double Value1, plus a Double Value2 only for
        ' blood pressure, where Value1 holds bp_diastolic and Value2 holds bp_systolic.
        tb = New DataTable("ClinicData")

        'initialize columns
        col = New DataColumn("Description")
        col.DataType = System.Type.GetType("System.String")
        tb.Columns.Add(col)
        col = New DataColumn("Value1")
        col.DataType = System.Type.GetType("System.Double")
        tb.Columns.Add(col)
        If mlGraphType = 16 Then
            col = New DataColumn("Value2")
            col.DataType = System.Type.GetType("System.Double")
            tb.Columns.Add(col)
        End If

        'add table to dataset
        rsData.Tables.Add(tb)

        'datarows
        row = tb.NewRow
        ' This leading row, with an empty description and zero, comes before every encounter row,
        ' so the table holds at least one row even when no encounter passes the filter.
        row("Description") = String.Empty
        row("Value1") = "0"
        tb.Rows.Add(row)

        With chartClinicData
            For x = 1 To mlNumRows
                ' An encounter is charted only when its timestamp is not blank and Val of its
                ' first value is above zero. For example, "0" or "" is skipped, while "72.5" is
                ' kept.
                If Trim(masSQLData(2, x)) <> vbNullString Then
                    If Val(Trim(masSQLData(3, x))) > 0 Then
                        If mlGraphType = 16 Then
                            'add datarow to datatable 
                            row = tb.NewRow
                            row("Description") = masSQLData(2, x)
                            ' CDec parses the trimmed text, and the DataTable converts the
                            ' resulting string to the Double column; for example, " 72.5 " is
                            ' stored as 72.5.
                            row("Value1") = CStr(CDec(Trim(masSQLData(3, x))))
                            ' When the systolic value is blank, Value2 stays DBNull for that row
                            ' while the diastolic value is still charted.
                            If Trim(masSQLData(4, x)) <> vbNullString Then row("Value2") = CStr(CDec(Trim(masSQLData(4, x))))
                            tb.Rows.Add(row)
                        Else
                            'add datarow to datatable 
                            row = tb.NewRow
                            row("Description") = masSQLData(2, x)
                            row("Value1") = CStr(CDec(Trim(masSQLData(3, x))))
                            tb.Rows.Add(row)
                        End If
                    End If
                End If
            Next x
        End With

        With chartClinicData
            ' Chart settings and the data source are changed between Loading = True and Loading =
            ' False; LoadChartConfiguration uses the same bracket around its refresh.
            .Loading = True
            .ChartLegendVisible = False

            'add table to chart
            .DataSeries = rsData

            .SetPieSeries()
            .ChartTitleTop(sClinicalLabel)
            ' Only the top title is set, to the measurement label; the bottom title is cleared.
            .ChartTitleBottom(vbNullString)

            'restore the control
            .Loading = False
        End With
        cTTData = Nothing
    End Sub


    ''' <summary>
    ''' The tab order runs from the chart to the Close button.
    ''' </summary>
    Private Sub SetTabOrder()

        '  Form control:   Tab Stop   Tab Index  ControlName                ControlCaption

        chartClinicData.TabIndex = 0      '      yes         0             chartClinicData     ()
        cmdClose.TabIndex = 1      '      yes         1             cmdClose            ()

    End Sub

    Private Sub MMFormUseObjects()
        '************************************************************************************
        ' DESCRIPTION:  GET THE FORM READY...CONTROL POPULATION/COLORS/ETC...
        ' Parameters:   none
        ' Returns:      none
        '************************************************************************************
        Dim imgTemp As System.Drawing.Image = New Bitmap(1, 1)
        Dim lImageColor As Integer
        '
        lImageColor = System.Drawing.ColorTranslator.ToOle(pnlHelpNote(0).BackColor)

        '  Sets form defaults
        mcMisc.SetFormDefaults(Me, True)

        '   Setup Command Buttons
        MITAREXImages.SetupCommandButton(cmdClose, "")

        '   Setup Images
        MITAREXImages.SetupImage(imgForm, "EKG")

        '   Setup Images
        MITAREXImages.SetupImage(imgTemp, "LISTDAYTIMER")
        ' The icon is cloned so the form keeps its own copy, because DestroyIcon frees the handle
        ' made by GetHicon right after.
        Dim hIcon As IntPtr = CType(imgForm.Image, Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        pnlHelpNote(0).BackColor = System.Drawing.ColorTranslator.FromOle(lImageColor)
        '
        '   Setup Chart Configuration
        If moChartConfiguration Is Nothing Then
            moChartConfiguration = New GalraNo.Shared.Dashboard.Widgets.NGChartConfiguration
            AddHandler moChartConfiguration.ColorChanged, AddressOf frmChartConfiguration_ChartColor
            AddHandler moChartConfiguration.ChartChanged, AddressOf frmChartConfiguration_ChartChanged
            AddHandler moChartConfiguration.Rotate, AddressOf frmChartConfiguration_Rotate
            AddHandler moChartConfiguration.Legend, AddressOf frmChartConfiguration_Legend
            AddHandler moChartConfiguration.Zoom, AddressOf frmChartConfiguration_Zoom
        End If
        '

    End Sub

    Private Sub cmdClose_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' The order matters here. MMFormUseObjects creates the configuration object, MMBuildPopUpMenu
    ''' must run before any right-click indexes the menu, and MMGraphClinicals binds the data after
    ''' the chart type is set.
    ''' </summary>
    Private Sub frmGraph_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles Me.Load
        Cursor.Current = Cursors.WaitCursor
        SetTabOrder()

        ' This sets the initial chart type; the configuration object's ChartChanged event can
        ' replace it later.
        chartClinicData.ChartType = 10

        MMFormUseObjects()
        MMBuildPopUpMenu()

        Call MMGraphClinicals()
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, vbNullString)

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only the forced clear-chart message has an effect, and it closes the form; all other message
    ''' IDs are ignored.
    ''' </summary>
    Public Sub CCOWProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)
        '************************************************************************************
        ' DESCRIPTION: Process CCOW message
        ' Parameters:   MsgID - the numeric identifier corresponding to the message (see enumerations list CALLS)
        '               objCaller - the object caller (not used in this procedure)
        '               avParams - a variant array (not used in this procedure)
        ' Returns:      n/a
        '************************************************************************************
        Select Case MsgID
            Case QBCalls.mmWRPollForcedClearChart
                Close()
        End Select
    End Sub

    ''' <summary>
    ''' The configuration object raises this handler and the four below. Each applies one setting to
    ''' chartClinicData and shows any exception's message in a message box instead of letting it
    ''' escape.
    ''' </summary>
    Private Sub frmChartConfiguration_ChartColor(oaColor() As System.Drawing.Color, e As System.EventArgs)
        Try
            chartClinicData.ChartColor = oaColor
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmChartConfiguration_ChartChanged(iValue As Integer, e As System.EventArgs)
        Try
            chartClinicData.ChartType = iValue
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmChartConfiguration_Rotate(sAxis As String, iValue As Integer, e As System.EventArgs)
        Try
            chartClinicData.Rotate(sAxis, iValue)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmChartConfiguration_Legend(iLegend As Integer, eventArgs As System.EventArgs)
        Try
            chartClinicData.ChartLegend = iLegend
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmChartConfiguration_Zoom(iValue As Integer, e As System.EventArgs)
        Try
            chartClinicData.ChartZoom = iValue
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the chart's current colors, series count and name to the configuration object, then
    ''' calls Go. Afterwards the chart is refreshed between Loading flags, while its events update
    ''' the chart through the handlers above. Nothing happens if MMFormUseObjects has not yet
    ''' created the object.
    ''' </summary>
    Private Sub LoadChartConfiguration()
        Dim oaColor() As System.Drawing.Color = Nothing
        Dim iSeriesCount As Integer
        Dim saChartNames(0) As String

        Try
            If Not moChartConfiguration Is Nothing Then
                oaColor = chartClinicData.ChartColor
                iSeriesCount = chartClinicData.SeriesCount
                saChartNames(0) = chartClinicData.Name
                '
                With moChartConfiguration
                    .ChartNumber = 1
                    .ChartColor = oaColor
                    .SetSeries = iSeriesCount
                    .ChartNames = saChartNames
                    .Go()
                End With
                chartClinicData.Loading = True
                chartClinicData.Refresh()
                chartClinicData.Loading = False
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub chartClinicData_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chartClinicData.MouseUp
        ' Only a right-button release opens the menu; other buttons are ignored.
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then Exit Sub
        MMProcessPopUpMenu()
    End Sub

    ''' <summary>
    ''' Entries are enabled or disabled again before every display, with Open and Paste turned off.
    ''' The returned choice is the entry's position in MMBuildPopUpMenu's add order, and a value
    ''' below 1 means nothing was chosen.
    ''' </summary>
    Private Sub MMProcessPopUpMenu()
        Dim iMenuChoice As Short

        '   Initialize popupmenu
        With mnuPopup
            '   System menu items
            .Item(1).Enabled = True
            .Item(3).Enabled = False
            .Item(4).Enabled = True
            .Item(5).Enabled = True
            .Item(6).Enabled = True
            .Item(7).Enabled = False 'Paste Graph

            '   Refresh menu
            .Refresh()

            '   Show popup menu and store return value
            iMenuChoice = .PopupMenu(-1, Nothing)
        End With

        '   If no choice, quit
        If iMenuChoice < 1 Then Exit Sub

        '   Process menu choice
        Select Case iMenuChoice
            Case 1 '// Configure
                LoadChartConfiguration()
            Case 3
                OpenChart()
            Case 4
                SaveChart()
            Case 5
                Dim oPPS As PrinterSettings = Nothing
                Dim oPSS As PageSettings = Nothing
                ' Nothing is passed for both printer and page settings, leaving their handling to
                ' PrintChart.
                chartClinicData.PrintChart(oPPS, oPSS)
            Case 6
                chartClinicData.ChartCopy()
            Case 7
                chartClinicData.ChartPaste()
        End Select

    End Sub

    ''' <summary>
    ''' Shows an open-file dialog and loads the chosen file into the chart. No filter is set, so the
    ''' dialog's FilterIndex of 1 has no list to choose from.
    ''' </summary>
    Private Sub OpenChart()
        ' Set Default Values
        Dim oCCmDlg As New MITAREXCommonDialog(Me)
        Dim sFile As String
        With oCCmDlg
            .DialogTitle = "Open Galrano Report Graph"
            .FileName = vbNullString
            .FilterIndex = 1
            .flags = &H800 'cdlOFNPathMustExist
            .Caller = Me
            .MMFileOpen()
            sFile = .FileName
            ' FileName is read before the cancel check, but ChartOpen is reached only when the
            ' dialog was not cancelled.
            If .Cancelled = True Then Exit Sub
        End With
        Call chartClinicData.ChartOpen(sFile)
    End Sub

    ''' <summary>
    ''' Shows a save dialog filtered to .jpeg, and returns without saving if it is cancelled.
    ''' </summary>
    Private Sub SaveChart()
        Dim oCCmDlg As New MITAREXCommonDialog(Me)
        Dim sFile As String
        With oCCmDlg
            .DialogTitle = "Save Galrano Report Graph"
            .FileName = vbNullString
            .Filter = "Galrano Report Graph(*.jpeg)|*.jpeg||"
            .FilterIndex = 1
            .flags = &H804 'cdlOFNPathMustExist + cdlOFNHideReadOnly
            .Caller = Me
            .MMFileSave()
            sFile = .FileName
            If .Cancelled = True Then Exit Sub
        End With
        ' The extension is added only when the file name itself has none. For example,
        ' "C:\v1.2\chart" is saved as "C:\v1.2\chart.jpeg".
        If System.IO.Path.GetExtension(sFile) = "" Then sFile = sFile & ".jpeg"
        chartClinicData.ChartSave(sFile)
    End Sub

    ''' <summary>
    ''' The add order sets each entry's position: 1 configure, 2 separator, 3 open, 4 save, 5 print,
    ''' 6 copy, 7 paste. MMProcessPopUpMenu relies on these positions when enabling entries and
    ''' dispatching choices.
    ''' </summary>
    Private Sub MMBuildPopUpMenu()
        '************************************************************************************
        ' DESCRIPTION:  Build the popup menu
        ' Parameters:   none
        ' Returns:      none
        '************************************************************************************
        With mnuPopup
            .AddItem("Chart Desiger...", 0, True, True, False)
            .AddItem(.mmSeparator, 0, True, True, False)
            .AddItem("Open...", 0, True, True, False)
            .AddItem("Save As...", 0, True, True, False)
            .AddItem("Print...", 0, True, True, False)
            .AddItem("Copy...", 0, True, True, False)
            .AddItem("Paste...", 0, True, True, False)
        End With
    End Sub

  
End Class
