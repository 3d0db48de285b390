' Keeps the report filter form and the global report object gcReport in step. It pushes each
' column's checked state into the column widths and into the matching tab's column list, fills a
' checkbox list of practices and reads it back, and sets up a vertical scroll bar for the taller
' filter panel. It also runs the min/max dialog to collect date or numeric ranges, and it
' dispatches column look-up searches that return XML holding SQL. SetupAvailPracticeList must run
' before SetDatatToGlobalReportPractices, because the latter finds each practice through the ID
' stored on each row. Most routines here write errors to the error log instead of raising them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6.Support
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Bbp
Imports GalraNo.Shared.UserSecurity
Imports TriState = GalraNo.Core.TriState

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Walks gcReport.Columns from index 1, skipping index 0. For each column it sets the width
    ''' from the checked state, then copies that state to the same-named column under the tab named
    ''' by the column's TabName. A tab name that matches no Case updates no tab.
    ''' </summary>
    Private Sub SyncListAndColumns()
        On Error GoTo ErrorHandler

        Dim lPtr As Integer
        Dim sTabName As String
        For lPtr = 1 To gcReport.Columns.Length - 1
            If Not gcReport.Columns(lPtr).Checked Then
                ' Unchecked columns get width 0 and checked ones get width 1, so the width mirrors
                ' the checked state.
                gcReport.Columns(lPtr).ColumnWidth = 0
                gcReport.Columns(lPtr).Checked = False
            Else
                gcReport.Columns(lPtr).ColumnWidth = 1
            End If
            ' sTabName is reused: it first holds the tab name for the Select Case, then each
            ' branch overwrites it with the column's ReportColumnName to use as the key within
            ' that tab.
            sTabName = gcReport.Columns(lPtr).TabName
            Select Case sTabName
                Case "Patients"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    ' A column with no ReportColumnName is skipped, so no lookup is made with a
                    ' Nothing key.
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Patients").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Allergy"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Allergy").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Diagnosis"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Diagnosis").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Problems"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Problems").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Procedure"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Procedure").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Medication"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Medication").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Laboratory"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Laboratory").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If
                Case "Providers"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Providers").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If

                Case "Payers"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("Payers").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If
                Case "StorProc"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("StorProc").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If
                Case "PatientChart"
                    sTabName = gcReport.Columns(lPtr).ReportColumnName
                    If sTabName IsNot Nothing Then
                        gcReport.Tabs("PatientChart").Columns(sTabName).SelectedReportColumn = gcReport.Columns(lPtr).Checked
                    End If
            End Select
        Next lPtr
        Exit Sub

' Resume Next continues with the statement after the failure. Any failing step, such as a lookup
' into Tabs or Columns, is logged and the loop goes on to the next column instead of stopping.
ErrorHandler:
        Err.Source = "frmReportFilter.SyncListAndColumns"
        WriteErrorLog(Err, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Resume Next
    End Sub

    ''' <summary>
    ''' Lines the scroll bar up with picFrame so both span the same vertical extent, and removes the
    ''' border of the scrolled picture.
    ''' </summary>
    Private Sub LoadScrollBar()
        picFilter2.BorderStyle = System.Windows.Forms.BorderStyle.None
        vscrFilter2.Top = picFrame.Top
        vscrFilter2.Height = picFrame.Height
    End Sub

    ''' <summary>
    ''' The scroll value is in twips, and negating it moves picFilter2 up as the value grows. At 96
    ''' DPI (15 twips per pixel), a value of 1500 puts the top at -100 pixels.
    ''' </summary>
    Private Sub vscrFilter2_Change(ByVal newScrollValue As Int32)
        picFilter2.Top = TwipsToPixelsY(-newScrollValue)
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes every step best-effort: a failing assignment is skipped and the
    ''' remaining ones still run.
    ''' </summary>
    Private Sub SetScrollBar()
        On Error Resume Next

        ' A .NET scroll bar can only reach Maximum - LargeChange + 1, so adding LargeChange - 1
        ' makes the reachable range equal the panel height in twips.
        vscrFilter2.Maximum = PixelsToTwipsY((picFilter2.Height)) + vscrFilter2.LargeChange - 1
        ' The bar shows only when the panel is taller than the tab page at index 2.
        vscrFilter2.Visible = PixelsToTwipsY((picFilter2.Height)) > PixelsToTwipsY(tabFilter.TabPages(2).Height)
        ' Small steps are one thirtieth of the reachable range.
        vscrFilter2.SmallChange = (vscrFilter2.Maximum - vscrFilter2.LargeChange + 1) / 30
        ' LargeChange becomes a tenth of the range, and Maximum is shifted by the difference so
        ' the reachable range stays the same. Example: a 3000-twip panel with LargeChange 100
        ' gives Maximum 3099 and range 3000. That yields SmallChange 100 and iLargeChange 300,
        ' then Maximum 3099 + 300 - 100 = 3299, and 3299 - 300 + 1 = 3000.
        Dim iLargeChange As Short = (vscrFilter2.Maximum - vscrFilter2.LargeChange + 1) / 10
        ' This uses the old LargeChange, so it has to run before the next line replaces it.
        vscrFilter2.Maximum = vscrFilter2.Maximum + iLargeChange - vscrFilter2.LargeChange
        vscrFilter2.LargeChange = iLargeChange
    End Sub

    ''' <summary>
    ''' Fills the practice checklist from gcReport.Practices, one row per practice, each checked
    ''' according to that practice's Selected flag. With no Practices collection it shows only the
    ''' current practice, checked, and hides tab 11.
    ''' </summary>
    Private Sub SetupAvailPracticeList()
        On Error GoTo ErrorHandler

        Dim iPosition As Short

        ' The wrapper is created once and reused on later calls; Clear below empties the old rows
        ' before refilling.
        If mclstPractices Is Nothing Then
            mclstPractices = New MITAREXListBox
        End If

        mclstPractices.SetDefault(lstPractice)
        With mclstPractices
            .MMMisc = gobjMisc
            .MMODBC = gobjODBC
            .Clear()

            ' Sets up four columns. Column 0 (row position) and column 2 (practice ID) are hidden
            ' by zero width, column 1 holds the checkbox, and column 3 shows the name at 90% of
            ' the list width.
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gobjMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = .Width * 0.9
            .ColumnText(3) = "Practice Name"

            .ColumnStyle(0) = 256
            .ColumnStyle(1) = 256
            .ColumnStyle(2) = 256
            .UseCheckBox(1)
            .SetHeader()

            .RecalcHorizontalExtent()
            .AutoRespond = False    'Don't want to respond to checkclick events. This kills performance, plus we don't need to respond to the checkclicks.
            If gcReport.Practices IsNot Nothing Then
                For iPosition = 0 To gcReport.Practices.Count - 1
                    ' Each row's text is its fields joined with Chr(9), one field per column in
                    ' the order set above.
                    .AddItem(CStr(iPosition) & Chr(9) & String.Empty & Chr(9) & gcReport.Practices.Item(iPosition).PracticeID & Chr(9) & gcReport.Practices.Item(iPosition).PracticeName, -333)
                    ' The practice ID is also stored as row data, which
                    ' SetDatatToGlobalReportPractices uses to find the practice again.
                    .ItemDataString(.ListCount - 1, Nothing) = gcReport.Practices.Item(iPosition).PracticeID
                    .Checked(.ListCount - 1) = gcReport.Practices.Item(iPosition).Selected
                Next iPosition
            Else
                ' The loop never ran in this branch, so iPosition is still 0 and the single row
                ' gets position 0 and the global current practice ID.
                .AddItem(CStr(iPosition) & Chr(9) & String.Empty & Chr(9) & gsPracticeID & Chr(9) & gobjMisc.PracticeName, -333)
                .ItemDataString(.ListCount - 1, Nothing) = gsPracticeID
                .Checked(.ListCount - 1) = True
                'No need to show Practice tab
                tabFilter.set_TabVisible(11, False)
            End If
            .AutoRespond = True
        End With

        'Just to set it for following a list box with the next filter column.
        lstPractice.TabIndex = 0

        Exit Sub

' Logs the error and leaves the sub. An error while filling rows skips the line that turns
' AutoRespond back on, so it stays False.
ErrorHandler:
        Err.Source = "frmReportFilter.SetupAvailPracticeList"
        WriteErrorLog(Err, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Copies each row's checkbox state back to gcReport.Practices. It finds each practice by the
    ''' ID string that SetupAvailPracticeList stored as row data, not by row position.
    ''' </summary>
    Private Sub SetDatatToGlobalReportPractices()
        On Error GoTo ErrorHandler

        Dim lPtr As Integer
        With mclstPractices
            ' The loop counter is 1-based while list rows are 0-based, hence lPtr - 1; an empty
            ' list runs no iterations.
            For lPtr = 1 To .ListCount
                gcReport.Practices.Item(.ItemDataString(CShort(lPtr - 1), Nothing)).Selected = .Checked(lPtr - 1)
            Next lPtr
        End With
        Exit Sub

' A failure on any row is logged and ends the sub, so later rows are not copied. This includes the
' case where gcReport.Practices is Nothing in the single-practice setup.
ErrorHandler:
        Err.Source = "frmReportFilter.SetDatatToGlobalReportPractices"
        WriteErrorLog(Err, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Sub

    ''' <summary>
    ''' Opens frmMinMax modally, seeded from the arguments, and writes the chosen range back through
    ''' the ByRef parameters and the msValueFrom/msValueTo fields. Variable dates come back as
    ''' From/To strings, fixed dates as year, month and day values, and numeric ranges as Min/Max
    ''' strings.
    ''' </summary>
    Private Sub SetMinMaxValue(ByRef objComboBox As Object, ByRef eDataType As ValueDataType,
        ByRef sValueFrom As String, ByRef sValueTo As String, Optional ByRef bTemplateFilter As Boolean = False,
        Optional ByRef iYear As Short = 0, Optional ByRef iMonth As Short = 0,
        Optional ByRef iDay As Short = 0, Optional ByRef eDateType As MITAREXReportColumns.DateType = 0,
        Optional ByRef iYearEntries As Short = 0, Optional ByRef iMonthEntries As Short = 0,
        Optional ByRef bEntries As Boolean = False, Optional ByRef bNoVariableDate As Boolean = False)
        On Error GoTo ErrorHandler
        Dim oFrmMinMax As frmMinMax = New frmMinMax

        With oFrmMinMax
            .MinMaxDataType = eDataType
            .TemplateFilter = bTemplateFilter
            .Entries = bEntries
            .ColumnDateType = eDateType
            .NoVariableDate = bNoVariableDate
            ' Date types receive day, month, year and the From/To dates, while numeric types
            ' receive Min/Max. Any other type opens the dialog with neither.
            If eDataType = ValueDataType.MinMaxDate Then
                .Day_Renamed = iDay
                .Month_Renamed = iMonth
                .Year_Renamed = iYear
                .FromDate = sValueFrom
                .ToDate = sValueTo

            ElseIf eDataType = ValueDataType.MinMaxNumeric Then
                .MinValue = sValueFrom
                .MaxValue = sValueTo
            End If
            ' ShowDialog(Me) blocks until the dialog closes and makes this form its owner.
            .ShowDialog(Me)
            ' The date type is copied back before the cancel check. A cancelled dialog therefore
            ' still updates meDateType and eDateType, but leaves every other output as it was
            ' passed in.
            meDateType = .ColumnDateType
            eDateType = .ColumnDateType
            If .Cancel Then GoTo ExitHandler

            ' Every output is cleared from here on, so any case the branches below do not match
            ' returns empty strings and zeros.
            msValueFrom = ""
            msValueTo = ""
            sValueFrom = ""
            sValueTo = ""
            iYear = 0
            iMonth = 0
            iDay = 0
            iYearEntries = 0
            iMonthEntries = 0

            If meDateType = MITAREXReportColumns.DateType.Variable And eDataType = ValueDataType.MinMaxDate Then
                msValueFrom = .FromDate
                msValueTo = .ToDate
                sValueFrom = msValueFrom
                sValueTo = msValueTo
                ' An empty bound, or one beginning with an underscore, counts as no range. The
                ' combo resets to its first entry and both strings are blanked, though msValueFrom
                ' and msValueTo keep the dialog text.
                If InStr(msValueFrom, "_", CompareMethod.Binary) = 1 Or InStr(msValueTo, "_", CompareMethod.Binary) = 1 _
                    Or Len(msValueFrom) = 0 Or Len(msValueTo) = 0 Then
                    ' objComboBox is typed Object, so SelectedIndex is bound late at run time
                    ' under Option Strict Off.
                    objComboBox.SelectedIndex = 0
                    sValueFrom = String.Empty
                    sValueTo = String.Empty
                End If
            ElseIf meDateType = MITAREXReportColumns.DateType.Variable And eDataType = ValueDataType.MinMaxNumeric Then
                sValueFrom = .MinValue
                sValueTo = .MaxValue
            ElseIf meDateType = MITAREXReportColumns.DateType.Fixed Then
                iYear = .Year_Renamed
                iMonth = .Month_Renamed
                iDay = .Day_Renamed
                iYearEntries = .YearEntries
                iMonthEntries = .MonthEntries

                ' All three values being zero means no fixed period was chosen.
                If iYear = 0 And iMonth = 0 And iDay = 0 Then
                    'This is also enough to handle the <All>/both entries entry.
                    objComboBox.SelectedIndex = 0
                    sValueFrom = String.Empty
                    sValueTo = String.Empty
                Else
                    ' For fixed date make the To date today's date
                    sValueTo = Date.Today.ToString("MM/dd/yyyy")
                    sValueFrom = mobjUtility.ConvertDate(iYear, iMonth, iDay)
                End If
            End If

        End With

' Every path ends here, including cancel and errors arriving through Resume ExitHandler, so the
' dialog is always disposed.
ExitHandler:
        If oFrmMinMax IsNot Nothing Then oFrmMinMax.Dispose()
        oFrmMinMax = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SetMinMaxValue"
        WriteErrorLog(Err, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Resume ExitHandler
    End Sub

    Private Sub LoadAbnormalFlags(ByRef objList As System.Windows.Forms.ComboBox)
        With objList
            .Items.Insert(0, "<none>")
            .Items.Insert(1, "N")
            .Items.Insert(2, "H")
            .Items.Insert(3, "HH")
            .Items.Insert(4, ">")
            .Items.Insert(5, "L")
            .Items.Insert(6, "LL")
            .Items.Insert(7, "<")
            .Items.Insert(8, "A")
            .Items.Insert(9, "AA")
            .Items.Insert(10, "U")
            .Items.Insert(11, "D")
            .Items.Insert(12, "B")
            .Items.Insert(13, "W")
            .Items.Insert(14, "S")
            .Items.Insert(15, "MS")
            .Items.Insert(16, "VS")
            .Items.Insert(17, "R")
            .Items.Insert(18, "I")

        End With
    End Sub


    ''' <summary>
    ''' Runs the search routine chosen by eColumnSearch. Each routine takes the report database
    ''' client and RestoreSQL and fills XML. RestoreSQL and SQL are then derived from that XML, and
    ''' the SQL is stored on objColumn.
    ''' </summary>
    Private Sub SearchColumnXML(ByRef objColumn As ZALRONIXColumn, ByRef XML As String, ByRef SQL As String, _
                                ByRef RestoreSQL As String, ByRef eColumnSearch As ColumnSearch)
        On Error GoTo ErrorHandler
        ' Both outputs are cleared first, so an eColumnSearch value with no matching Case returns
        ' empty XML and SQL and, below, an empty RestoreSQL.
        XML = String.Empty
        SQL = String.Empty
        Select Case eColumnSearch
            Case frmReportFilter.ColumnSearch.LabID
                SearchLabID(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.ProviderSearch
                SearchProvider(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.PAYER
                SearchPayer(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.Modifier
                SearchModifier(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.DiagStatus
                SearchDiagStatus(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.DiagSeverity
                SearchDiagSeverity(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.ProcedureDiagnosis
                SearchProcedureDiagnosis(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.Location
                SearchLocation(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.MedicationDiagnosis
                ' MedicationDiagnosis shares the procedure-diagnosis search, and
                ' UDS_Primary_med_coverage further down shares the payer search.
                SearchProcedureDiagnosis(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.UDS_HomelessStatus
                ' SearchUDS serves many filters; the string in the last argument is the only thing
                ' that differs between these cases.
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_homeless_status")
            Case frmReportFilter.ColumnSearch.UDS_MigrantWorker
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_migrant_worker_status")
            Case frmReportFilter.ColumnSearch.UDS_LanguageBarrier
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_language_barrier")
            Case frmReportFilter.ColumnSearch.UDS_Race
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "race")
            Case frmReportFilter.ColumnSearch.UDS_Ethnicity
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ethnicity")
            Case frmReportFilter.ColumnSearch.UDS_Pub_hsng_pri_care
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_pub_hsng_pri_care")
            Case frmReportFilter.ColumnSearch.UDS_School_hlth_ctr
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_school_hlth_ctr")
            Case frmReportFilter.ColumnSearch.UDS_Tribal_affiliation
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_tribal_affiliation")
            Case frmReportFilter.ColumnSearch.UDS_Blood_quantum
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_blood_quantum")
            Case frmReportFilter.ColumnSearch.UDS_Ihs_elig_status
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_ihs_elig_status")
            Case frmReportFilter.ColumnSearch.UDS_Tribal_class
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_tribal_classification")
            Case frmReportFilter.ColumnSearch.UDS_Decendancy
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_decendancy")
            Case frmReportFilter.ColumnSearch.UDS_Community_code
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "uds_community_code")
            Case frmReportFilter.ColumnSearch.UDS_Primary_med_coverage
                SearchPayer(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.UD_demo1
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo1")

            Case frmReportFilter.ColumnSearch.UD_demo2
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo2")

            Case frmReportFilter.ColumnSearch.UD_demo3
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo3")

            Case frmReportFilter.ColumnSearch.UD_demo4
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo4")
            Case frmReportFilter.ColumnSearch.UD_demo5
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo5")

            Case frmReportFilter.ColumnSearch.UD_demo6
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo6")

            Case frmReportFilter.ColumnSearch.UD_demo7
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo7")
            Case frmReportFilter.ColumnSearch.UD_demo8
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo8")

            Case frmReportFilter.ColumnSearch.UD_demo9
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo9")

            Case frmReportFilter.ColumnSearch.UD_demo10
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo10")
            Case frmReportFilter.ColumnSearch.UD_demo11
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo11")
            Case frmReportFilter.ColumnSearch.UD_demo12
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo12")
            Case frmReportFilter.ColumnSearch.UD_demo13
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo13")

            Case frmReportFilter.ColumnSearch.UD_demo14
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "ud_demo14")

            Case frmReportFilter.ColumnSearch.SlidingFee
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "sliding_fee_id")

            Case frmReportFilter.ColumnSearch.PatientPovertyCat
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "patient_pov_id")
            Case frmReportFilter.ColumnSearch.DEALevel
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "dea_id")
            Case frmReportFilter.ColumnSearch.PatientStatus
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "patient_status_id")
            Case frmReportFilter.ColumnSearch.PersonSex
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "sex")
            Case frmReportFilter.ColumnSearch.PersonZip
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "zip")
            Case frmReportFilter.ColumnSearch.Vaccine
                SearchVaccine(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.PatientContactPref
                SearchUDS(gcTopReport.ReportDB.DBClient, RestoreSQL, XML, "contact_pref")
            Case frmReportFilter.ColumnSearch.ProblemClinicalStatus
                SearchProblemClinicalStatus(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.User
                SearchProblemResolvedBy(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.VFCReason
                SearchVFCReason(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
            Case frmReportFilter.ColumnSearch.RiskLevel
                SearchRiskLevel(gcTopReport.ReportDB.DBClient, RestoreSQL, XML)
        End Select
        ' RestoreSQL was an input to the search and is now replaced by the returned XML with its
        ' SQL tags renamed. Example: "<SQL>abc</SQL>" becomes "<RestoreSQL>abc</RestoreSQL>", and
        ' empty XML gives an empty RestoreSQL.
        RestoreSQL = Replace(XML, "<SQL>", "<RestoreSQL>")
        RestoreSQL = Replace(RestoreSQL, "</SQL>", "</RestoreSQL>")
        If Len(XML) > 0 Then
            SQL = mobjUtility.ExtractXMLToken(XML, "SQL", False)
            ' If the SQL token comes back empty, the RestoreSQL token of the same XML is tried
            ' instead.
            If Len(SQL) = 0 Then
                SQL = mobjUtility.ExtractXMLToken(XML, "RestoreSQL", False)
            End If
            ' objColumn.SQL changes only when the search returned XML; otherwise the column keeps
            ' its previous SQL.
            objColumn.SQL = SQL
        End If

ExitHandler:
        Exit Sub

' Errors are logged and the sub leaves through ExitHandler, so the outputs hold whatever was set
' before the failure.
ErrorHandler:
        Err.Source = "frmReportFilter.SearchColumnXML"
        WriteErrorLog(Err, System.Reflection.MethodBase.GetCurrentMethod().Name)
        Resume ExitHandler
    End Sub

End Class
