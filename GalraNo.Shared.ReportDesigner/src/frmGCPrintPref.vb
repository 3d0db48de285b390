' A modal dialog that lets the user pick either a memorized audit report or a Gantt chart report
' and set the Gantt chart header options. On load it fills the memorized report combo from
' report_properties and then asks for the practice's library report against that combo. It also
' restores the header settings from user preferences and defaults to the memorized report. OK
' copies the choice into the public properties and sets GenerateRpt, and Cancel clears
' GenerateRpt. The caller reads those properties after Go returns.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security

Friend Class frmGCPrintPref
    Inherits Epm.Base.NGEPMBaseForm

    Public Enum ReportType
        MemorizedRpt = 1
        GanttChartRpt = 2
    End Enum

    ''' <summary>
    ''' Values match the Key strings given to the cboGanttChartRpt items in MMSetupControls: key "2"
    ''' is Errors Only and key "1" is All Encounters.
    ''' </summary>
    Public Enum EnumGCReportType
        AllEncounters = 1
        ErrorsOnly = 2
    End Enum

#Region "Private Vars:"
    ''' <summary>
    ''' Shared by both SQL branches, each of which calls Init before setting the table, columns and
    ''' where clause.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Only element 1 is set, to cboMemRpt, as the target passed to DBTransSingle in the SELECT
    ''' branch.
    ''' </summary>
    Private moTrans(1) As Object
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private _RptType As ReportType
    Private _RptId As String
    Private _RptTypeId As String
    Private _mbDirty As Boolean
    Private _GCRptType As EnumGCReportType
    Private _MainTitle As String
    Private _GenerateRpt As Boolean
    ''' <summary>
    ''' Created once per form instance and filled with Add in GetAllPreferences, so each key can be
    ''' added only once per instance; a repeated Add raises an exception.
    ''' </summary>
    Private _RptHeaderOpts As New Dictionary(Of String, String)
    ''' <summary>
    ''' Compared with the chosen RptId in GetAllPreferences to detect a request for the same
    ''' memorized report again.
    ''' </summary>
    Private _FromRptId As String
#End Region

    Public Sub New(oMisc As Epm.Components.Misc.MITAREXMisc,
                   oODBC As Epm.Components.Odbc.NGEPMCDB,
                   Optional oODBCRS As Epm.Components.Odbc.NGEPMCDB = Nothing,
                   Optional oPlaybook As Epm.Components.Playbook.MITAREXPlayBook = Nothing,
                   Optional oEventSettings As Epm.Components.EventSettings.MITAREXEventSettings = Nothing,
                   Optional oSecurity As MITAREXSecurity = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        InitializeComponent()
    End Sub

    Public Property RptType As ReportType
        Get
            Return _RptType
        End Get
        Set
            _RptType = value
        End Set
    End Property

    Public Property RptId As String
        Get
            Return _RptId
        End Get
        Set
            _RptId = value
        End Set
    End Property

    Public Property RptTypeId As String
        Get
            Return _RptTypeId
        End Get
        Set
            _RptTypeId = value
        End Set
    End Property

    Public Property Dirty As Boolean
        Get
            Return _mbDirty
        End Get
        Set
            _mbDirty = value
        End Set
    End Property

    Public Property GC_RptType As EnumGCReportType
        Get
            Return _GCRptType
        End Get
        Set
            _GCRptType = value
        End Set
    End Property

    Public Property RptHeader_MainTitle As String
        Get
            Return _MainTitle
        End Get
        Set
            _MainTitle = value
        End Set
    End Property

    Public Property GenerateRpt As Boolean
        Get
            Return _GenerateRpt
        End Get
        Set
            _GenerateRpt = value
        End Set
    End Property

    Public Property RptHeaderOpts As Dictionary(Of String, String)
        Get
            Return _RptHeaderOpts
        End Get
        Set
            _RptHeaderOpts = value
        End Set
    End Property

    Public Property FromRptId As String
        Get
            Return _FromRptId
        End Get
        Set
            _FromRptId = value
        End Set
    End Property

    ''' <summary>
    ''' Applies the form defaults and loads the print icon, then builds the window icon from that
    ''' same image, so the image must be set first.
    ''' </summary>
    Private Sub MMFormUseObjects()
        Dim oMisc As Epm.Components.Misc.MITAREXMisc
        oMisc = mcMisc
        oMisc.SetFormDefaults(Me, True)
        imgIcon.Image = Epm.Components.Images.MITAREXImages.GetImage("SHARED", "TOOLBAR", "ANES PRINT RPT ENABLED")
        oMisc = Nothing

        'Change the Window icon to the form image
        Icon = GraphicsHelper.ImageToIcon(imgIcon.Image)
    End Sub

    ''' <summary>
    ''' Both buttons close the form, so ShowDialog returns after OK or Cancel and the properties
    ''' hold the result.
    ''' </summary>
    Public Sub Go()
        ShowDialog()
    End Sub

    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(chkDateTime)
        SetToTopTabIndex(chkHeaderAllPages)
        SetToTopTabIndex(chkReportType)
        SetToTopTabIndex(chkTargetEncInfo)
        SetToTopTabIndex(chkPracticeTitle)
        SetToTopTabIndex(txtRptMainTitle)
        SetToTopTabIndex(cboGanttChartRpt)
        SetToTopTabIndex(rbtnGanttChartRpt)
        SetToTopTabIndex(cboMemRpt)
        SetToTopTabIndex(rbtnMemAuditRpt)
    End Sub

    ''' <summary>
    ''' The order matters: controls are filled before the cached values are applied. Checking
    ''' rbtnMemAuditRpt raises CheckedChanged, which disables grpHeaderOpts. The dirty flag is
    ''' cleared only after all of this, so the form starts clean.
    ''' </summary>
    Private Sub frmGCPrintPref_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        gcPlayBook.MMStatusMsg(StatusMsgCalls.MMSB_setReady, vbNullString)

        SetTabOrder()

        mcMisc.SetFormDefaults(Me, True)
        MMFormUseObjects()
        MMSetupControls()
        SetValuesFromCache()
        rbtnMemAuditRpt.Checked = True
        cmdOK.Select()
        _mbDirty = False

        gcPlayBook.MMStatusMsg(StatusMsgCalls.MMSB_setNormal, vbNullString)
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Each preference is read with GetUserPref(key, False), and the boolean ones are compared with
    ''' True. Any error jumps to L1, is reported, and leaves the remaining controls unchanged.
    ''' </summary>
    Private Sub SetValuesFromCache()
        On Error GoTo L1

        ' The length test uses the trimmed value but the untrimmed value is stored. A blank value
        ' such as "   " falls back to the default title, while " Audit " is kept with its spaces.
        If gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.GCARFRMainTitleKey, False).ToString.Trim.Length > 0 Then
            txtRptMainTitle.Text = gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.GCARFRMainTitleKey, False).ToString
        Else 'default value
            txtRptMainTitle.Text = "Anesthesia Concurrency Audit"
        End If
        If gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.GCARFRPracticeTitleKey, False) = True Then
            chkPracticeTitle.Checked = True
        Else
            chkPracticeTitle.Checked = False
        End If
        If gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.GCARFRRptTypeKey, False) = True Then
            chkReportType.Checked = True
        Else
            chkReportType.Checked = False
        End If
        If gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.GCARFRDateTimeKey, False) = True Then
            chkDateTime.Checked = True
        Else
            chkDateTime.Checked = False
        End If
        If gcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.GCARFRTargetEncInfoKey, False) = True Then
            chkTargetEncInfo.Checked = True
        Else
            chkTargetEncInfo.Checked = False
        End If


L0:
        Exit Sub
' Error handler: reports through MMErrorMsg and then leaves through L0.
L1:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "SetValuesFromCacheError")
        GoTo L0
    End Sub

    ''' <summary>
    ''' GenerateRpt is cleared so the caller sees the dialog as cancelled.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        GenerateRpt = False
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        GetAllPreferences()
        Me.Close()
    End Sub

    ''' <summary>
    ''' GenerateRpt starts True. The memorized branch reads columns 1 and 2 of the selected row,
    ''' which are report_id and report_type_id in the column order of the LOAD query. The Gantt
    ''' branch maps the item Key to GC_RptType and fills RptHeaderOpts with "1"/"0" flags from the
    ''' checkboxes.
    ''' </summary>
    Private Sub GetAllPreferences()
        GenerateRpt = True
        If rbtnMemAuditRpt.Checked Then
            RptType = ReportType.MemorizedRpt
            RptId = gcMisc.MMGetCurrentComboValue(cboMemRpt, 1, cboMemRpt.ListIndex)
            RptTypeId = gcMisc.MMGetCurrentComboValue(cboMemRpt, 2, cboMemRpt.ListIndex)
            'to handle case when you print the same report after printing it,w/o making any change
            If (_FromRptId = RptId) Then
                GenerateRpt = False
            End If
        ElseIf rbtnGanttChartRpt.Checked Then
            RptType = ReportType.GanttChartRpt
            ' Key holds the string "2" or "1" from MMSetupControls and is compared with an integer
            ' here. With any other key, GC_RptType keeps its previous value.
            If cboGanttChartRpt.ListItems(cboGanttChartRpt.ListIndex).Key = 2 Then
                GC_RptType = EnumGCReportType.ErrorsOnly
            ElseIf cboGanttChartRpt.ListItems(cboGanttChartRpt.ListIndex).Key = 1 Then
                GC_RptType = EnumGCReportType.AllEncounters
            End If
            RptHeader_MainTitle = txtRptMainTitle.Text
            RptHeaderOpts.Add("Report_Title", txtRptMainTitle.Text)
            RptHeaderOpts.Add("Practice_Title", IIf(chkPracticeTitle.Checked, "1", "0"))
            RptHeaderOpts.Add("Show_Report_type", IIf(chkReportType.Checked, "1", "0"))
            ' The displayed text ("Errors Only" or "All Encounters") is stored here, not the key.
            RptHeaderOpts.Add("GC_Report_type", cboGanttChartRpt.ListItems(cboGanttChartRpt.ListIndex).Text)
            RptHeaderOpts.Add("Date_Time_Show", IIf(chkDateTime.Checked, "1", "0"))
            RptHeaderOpts.Add("Target_Enc_Info", IIf(chkTargetEncInfo.Checked, "1", "0"))
            RptHeaderOpts.Add("Print_Header_AllPages", IIf(chkHeaderAllPages.Checked, "1", "0"))
        End If
    End Sub

    ''' <summary>
    ''' LOAD must run before SELECT because SELECT passes the already filled cboMemRpt to
    ''' DBTransSingle. The Gantt combo is given Errors Only first and set to index 0, so that is the
    ''' default.
    ''' </summary>
    Private Sub MMSetupControls()

        SQL("LOAD")
        SQL("SELECT")

        cboGanttChartRpt.Items.Add(CInt("0"), CStr(2), "Errors Only", Nothing, Nothing, 0, False, True, Nothing, Nothing)
        cboGanttChartRpt.Items.Add(CInt("1"), CStr(1), "All Encounters", Nothing, Nothing, 0, False, True, Nothing, Nothing)
        cboGanttChartRpt.ListIndex = 0
    End Sub

    ''' <summary>
    ''' sType picks the query. Any value other than "LOAD" or "SELECT" only switches the cursor.
    ''' Errors are reported through MMErrorMsg and the sub exits.
    ''' </summary>
    Private Sub SQL(sType As String)
        On Error GoTo L1

        Cursor.Current = Cursors.WaitCursor

        Dim lTransRow As Short

        Select Case sType
            Case "LOAD"
                ' The combo is cleared first so repeated loads do not duplicate rows.
                cboMemRpt.Clear()

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "report_properties"
                    .Columns = "description, report_id,report_type_id"
                    .Where = "where report_type = " & 42
                    ' Sorting by description sets the row order in cboMemRpt. The column list
                    ' fixes the indexes read later: 0 is description, 1 is report_id and 2 is
                    ' report_type_id.
                    .OrderBy = "order by description"
                    .FormatCol(0) = TransTypeFormat.mmFormatNoDeselect
                End With
                lTransRow = mcMisc.Process(mcODBC.DBTransMulti(cboMemRpt, mcTrans, miNumCols, mlNumRows))

            Case "SELECT"

                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' Joins the audit library to practice_misc so that only the library linked to
                    ' the current practice is returned.
                    .Table = "ac_audit_lib_mstr aclib inner join practice_misc pmisc on aclib.ac_audit_lib_id  = pmisc.ac_audit_lib_id  "
                    .Columns = "aclib.mem_report_id "
                    ' Single quotes in the practice ID are doubled to keep the SQL literal intact,
                    ' e.g. A'B becomes A''B.
                    .Where = "where pmisc.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' "
                    moTrans(1) = cboMemRpt
                End With
                lTransRow = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        End Select

        Cursor.Current = Cursors.Default
L0:
        Exit Sub
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Both radio handlers share the same logic, so whichever one fires, grpHeaderOpts is enabled
    ''' only while the Gantt chart option is checked.
    ''' </summary>
    Private Sub rbtnGanttChartRpt_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnGanttChartRpt.CheckedChanged
        If rbtnGanttChartRpt.Checked = True Then
            grpHeaderOpts.Enabled = True
        ElseIf rbtnMemAuditRpt.Checked = True Then
            grpHeaderOpts.Enabled = False
        End If

    End Sub

    Private Sub rbtnMemAuditRpt_CheckedChanged(sender As Object, e As EventArgs) Handles rbtnMemAuditRpt.CheckedChanged
        If rbtnGanttChartRpt.Checked = True Then
            grpHeaderOpts.Enabled = True
        ElseIf rbtnMemAuditRpt.Checked = True Then
            grpHeaderOpts.Enabled = False
        End If
    End Sub

End Class
