' Opens the shared search dialogs that let a user pick report filter criteria, and fills combo and
' list boxes from report-database queries. Each search method creates one dialog, binds it to a
' database client, sets single-return mode and shows it. When a saved restore string exists, the
' dialog is seeded with it so earlier choices reappear; otherwise it gets the current criteria
' string. The parameterised searches hand both strings back through ByRef arguments, while the
' medication, allergy, procedure and diagnosis searches keep them in form fields or on gcReport
' tabs and copy the extracted SQL onto that tab's TabSQL (or TabSQL_Exclude). Every method traps
' errors with On Error, logs them through WriteErrorLog and falls through to a common exit, and
' only the search methods also call DisplayError.
Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Member Variables"

#End Region

#Region "Search for Tabs functions"
    ''' <summary>
    ''' All the parameterised searches share this shape: a non-empty RestoreSQL is shown and then
    ''' copied into XML after the call, otherwise XML is shown. Because both strings are ByRef, the
    ''' caller reads the results from its own variables.
    ''' </summary>
    Private Sub SearchLabID(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        ' On any error, control jumps to ErrorHandler, which sets the source, shows and logs the
        ' error, then resumes at PROC_EXIT.
        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchLab
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchLab.SearchReturnModeDialog.Single
        'Set the search property to the subtab that is active
        If gcReport.Tabs("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then
            ' Only the Immunization order type on the Laboratory tab changes the dialog's search
            ' type; any other value keeps the dialog's own default.
            PopUpScreen.SearchType = GalraNo.Shared.CmnDlgs.SearchLab.OrderTypeDialog.Immunization
        End If
        ' Example: with RestoreSQL holding a saved string R, Show receives R and XML equals R
        ' afterwards; with RestoreSQL empty, XML is passed in and whatever it holds afterwards is
        ' returned.
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        ' Reached on both the normal path and after ErrorHandler, so the dialog reference is
        ' dropped either way.
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchLabID"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Same restore-or-current flow as SearchLabID, with the provider dialog and no search type
    ''' set.
    ''' </summary>
    Private Sub SearchProvider(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchProviders
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchProviders.SearchReturnModeDialog.Single
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchProvider"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Same flow with the payer dialog.
    ''' </summary>
    Private Sub SearchPayer(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchPayer
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchPayer.SearchReturnModeDialog.Single
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchPayer"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchLocation(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchLocation
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchLocation.SearchReturnModeDialog.Single
        ' The location list comes from LocationListByUserID and is assigned before Show, so the
        ' dialog already holds it when it opens.
        PopUpScreen.LocationsString = LocationListByUserID()
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchLocation"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Same flow with the modifier dialog left at its default search type.
    ''' </summary>
    Private Sub SearchModifier(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchModifier
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchModifier.SearchReturnModeDialog.Single
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchModifier"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchVaccine(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchModifier
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchModifier.SearchReturnModeDialog.Single
        ' Vaccine, VFC reason and problem clinical status searches reuse the modifier dialog and
        ' differ only in the SearchType set here.
        PopUpScreen.SearchType = GalraNo.Shared.CmnDlgs.SearchModifier.SearchTypeDialog.Vaccine
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchVaccine"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchVFCReason(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchModifier
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchModifier.SearchReturnModeDialog.Single
        PopUpScreen.SearchType = GalraNo.Shared.CmnDlgs.SearchModifier.SearchTypeDialog.VFCReasons
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchVaccine"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchProblemClinicalStatus(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchModifier
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchModifier.SearchReturnModeDialog.Single
        PopUpScreen.SearchType = GalraNo.Shared.CmnDlgs.SearchModifier.SearchTypeDialog.Problem_Clinical_Status
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchProblemClinicalStatus"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchProcedureDiagnosis(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        ' Uses the diagnosis dialog with the caller's database client, unlike SearchDiagnosis,
        ' which binds to gcTopReport.ReportDB.DBClient and keeps its results on the form.
        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchDiagnosis
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchDiagnosis.SearchReturnModeDialog.Single
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchProcedureDiagnosis"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub


    ''' <summary>
    ''' Fills a ComboBox with the distinct, non-blank, trimmed values of one column from a
    ''' report-database query and selects the first item.
    ''' </summary>
    Public Sub LoadSearchCombo(ByRef SQL_Input As Boolean, ByRef objCombo As ComboBox, ByVal SQL_Query As String, ByRef FieldName As String, Optional ByVal blnClear As Boolean = True)

        On Error GoTo ErrorHandler

        Dim siCount As Short
        Dim strText As String

        ' With blnClear False, existing items stay, and the duplicate check below also skips rows
        ' equal to them, so repeated calls merge several queries into one list.
        If blnClear = True Then objCombo.Items.Clear()

        ' Nothing is queried unless SQL_Input is True and SQL_Query is non-empty; the combo is
        ' then only cleared (if asked) and reselected.
        If SQL_Input And Len(SQL_Query) > 0 Then
            If Not String.IsNullOrEmpty(FieldName) Then
                ' SQL_Query is ByVal, so the appended ORDER BY on FieldName stays local and the
                ' caller's query text does not change.
                SQL_Query = SQL_Query & " Order by " & FieldName
            End If
            Using dbread As New GalraNo.Data.SmartDataReader(SQL_Query, gcTopReport.ReportDB.DBClient)
                While dbread.Read
                    ' Values are trimmed before the blank and duplicate checks: rows 'A', ' A ',
                    ' '' and 'B' leave the combo holding A and B in that order.
                    strText = Trim(dbread(FieldName).ToString())
                    If strText.Length > 0 Then
                        If Not objCombo.Items.Contains(strText) Then
                            siCount = siCount + 1
                            objCombo.Items.Add(strText)
                        End If
                    End If
                End While
            End Using
        End If

        ' A non-empty combo always ends with its first item selected.
        If objCombo.Items.Count > 0 Then objCombo.SelectedIndex = 0

PROC_EXIT:
        Exit Sub

' Errors here are only logged, not shown, and any items added before the failure stay in the
' combo.
ErrorHandler:
        Err.Source = "frmReportFilter.LoadSearchCombo"
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Fills a ListBox from a query and also returns the non-blank values joined into SQL_Result;
    ''' unlike LoadSearchCombo it always clears, adds no ORDER BY and keeps duplicates.
    ''' </summary>
    Public Sub LoadSearchList(ByRef SQL_Input As Boolean, ByRef objCombo As ListBox, ByRef SQL_Query As String, ByRef FieldName As String, Optional ByRef SQL_Result As String = "")

        On Error GoTo ErrorHandler

        Dim siCount As Short
        Dim strText As String

        ' The wait cursor is reset at PROC_EXIT, which both the normal exit and the error handler
        ' pass through.
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        objCombo.Items.Clear()

        ' When no rows are read or every value is blank, SQL_Result keeps whatever the caller
        ' passed in.
        If SQL_Input And Len(SQL_Query) > 0 Then
            using dbRead as New GalraNo.Data.SmartDataReader(sql_query, gcTopReport.ReportDB.DBClient)
                While dbRead.Read
                    strText = Trim(dbRead(FieldName).ToString())
                    If strText.Length > 0 Then
                        'add to the list
                        If siCount = 0 Then
                            ' The first value starts the result and later ones follow a semicolon
                            ' and four spaces: rows 'X', '', 'Y' give 'X;    Y' and a two-item
                            ' list.
                            SQL_Result = strText
                        Else
                            SQL_Result = SQL_Result & ";    " & strText
                        End If
                        siCount = siCount + 1
                        objCombo.Items.Add(strText)
                    End If
                End While
            End Using
        End If

        If objCombo.Items.Count > 0 Then objCombo.SelectedIndex = 0

PROC_EXIT:
        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.LoadSearchList"
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub
#End Region

#Region "Search For Tab Help ..."

    ''' <summary>
    ''' Runs the medication dialog for either the include or the exclude criteria, each with its own
    ''' form fields and tab properties; any other eIncludeExclude value shows nothing.
    ''' </summary>
    Private Sub SearchMedication(ByRef eIncludeExclude As IncludeExclude)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchMedications
        PopUpScreen.Init(gcTopReport.ReportDB.DBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchMedications.SearchReturnModeDialog.Single

        If eIncludeExclude = IncludeExclude.Include Then

            ' Cleared first, so when no restore string exists and the dialog leaves the XML empty,
            ' the include SQL ends blank while the stored restore string and tab values keep their
            ' old contents.
            Me.msNdcIDXML = String.Empty
            Me.msMedTabSQL = String.Empty

            If Len(Me.msMedTabRestoreSQL) > 0 Then
                PopUpScreen.Show(Me.msMedTabRestoreSQL)
                Me.msNdcIDXML = Me.msMedTabRestoreSQL
            Else
                PopUpScreen.Show(Me.msNdcIDXML)
            End If

            If Len(Me.msNdcIDXML) > 0 Then
                ' The SQL token becomes the Medication tab's include filter. The restore token is
                ' rewrapped in RestoreSQL tags, so even an empty token stores the 25-character
                ' '<RestoreSQL></RestoreSQL>', and every later call takes the restore branch.
                Me.msMedTabSQL = Me.mobjUtility.ExtractXMLToken(Me.msNdcIDXML, "SQL", False)
                gcReport.Tabs("Medication").TabSQL = Me.msMedTabSQL
                Me.msMedTabRestoreSQL = "<RestoreSQL>" & Me.mobjUtility.ExtractXMLToken(Me.msNdcIDXML, "RestoreSQL", False) & "</RestoreSQL>"
                gcReport.Tabs("Medication").TabRestoreSQL = Me.msMedTabRestoreSQL
            End If

        ElseIf eIncludeExclude = IncludeExclude.Exclude Then

            ' Mirrors the include branch with the _Exclude fields and the tab's TabSQL_Exclude and
            ' TabRestoreSQL_Exclude, so the two sets never overwrite each other.
            Me.msNdcIDXML_Exclude = String.Empty
            Me.msMedTabSQL_Exclude = String.Empty

            If Len(Me.msMedTabRestoreSQL_Exclude) > 0 Then
                PopUpScreen.Show(Me.msMedTabRestoreSQL_Exclude)
                Me.msNdcIDXML_Exclude = Me.msMedTabRestoreSQL_Exclude
            Else
                PopUpScreen.Show(Me.msNdcIDXML_Exclude)
            End If

            If Len(Me.msNdcIDXML_Exclude) > 0 Then
                Me.msMedTabSQL_Exclude = Me.mobjUtility.ExtractXMLToken(Me.msNdcIDXML_Exclude, "SQL", False)
                gcReport.Tabs("Medication").TabSQL_Exclude = Me.msMedTabSQL_Exclude
                Me.msMedTabRestoreSQL_Exclude = "<RestoreSQL>" & Me.mobjUtility.ExtractXMLToken(Me.msNdcIDXML_Exclude, "RestoreSQL", False) & "</RestoreSQL>"
                gcReport.Tabs("Medication").TabRestoreSQL_Exclude = Me.msMedTabRestoreSQL_Exclude
            End If

        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchMedication"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchAllergy()

        On Error GoTo ErrorHandler

        ' Keeps its state only on the Allergy tab, not in form fields.
        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchAllergy
        Dim strRestore As String = ""
        Dim strXML As String = ""
        Dim strSQL As String = ""

        PopUpScreen.Init(gcTopReport.ReportDB.DBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchAllergy.SearchReturnModeDialog.Single

        With gcReport.Tabs("Allergy")
            ' Reset before the dialog opens, so TabSQL and TabXML stay empty unless this run
            ' yields a SQL token.
            .TabSQL = String.Empty
            .TabXML = String.Empty

            If Len(.TabRestoreSQL) > 0 Then
                ' The stored value may be tagged or bare; when no RestoreSQL token is found, the
                ' whole value is wrapped in RestoreSQL tags before it goes to the dialog.
                strRestore = Me.mobjUtility.ExtractXMLToken(.TabRestoreSQL, "RestoreSQL", False)
                If Len(strRestore) = 0 Then strRestore = "<RestoreSQL>" & .TabRestoreSQL & "</RestoreSQL>"
                PopUpScreen.Show(strRestore)
                .TabXML = Me.mobjUtility.ExtractXMLToken(strRestore, "SQL", False)
                ' TabRestoreSQL is replaced by the bare SQL token, which is why the wrap above is
                ' needed next time; an empty token clears it and sends the next call down the else
                ' branch.
                .TabRestoreSQL = .TabXML
            Else
                ' strXML starts empty, so the dialog opens with no prior selection and only what
                ' strXML holds afterwards is parsed.
                PopUpScreen.Show(strXML)
                .TabXML = Me.mobjUtility.ExtractXMLToken(strXML, "SQL", False)
                .TabRestoreSQL = .TabXML
            End If

            If Len(.TabXML) > 0 Then
                ' TabSQL copies TabXML only when a token was found.
                .TabSQL = .TabXML
            End If
        End With


PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchAllergy"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    Private Sub SearchProcedure()

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchProcedure
        PopUpScreen.Init(gcTopReport.ReportDB.DBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchProcedure.SearchReturnModeDialog.Single

        ' Both values are cleared first; when no restore string exists and nothing comes back, the
        ' Procedure tab's TabSQL keeps its previous value.
        Me.msProcedureXML = String.Empty
        Me.msProcedureSQL = String.Empty

        If Len(Me.msProcedureRestoreSQL) > 0 Then
            PopUpScreen.Show(Me.msProcedureRestoreSQL)
            Me.msProcedureXML = Me.msProcedureRestoreSQL
        Else
            PopUpScreen.Show(Me.msProcedureXML)
        End If

        ' The restore string is built by renaming SQL tags to RestoreSQL tags, e.g. '<SQL>q</SQL>'
        ' becomes '<RestoreSQL>q</RestoreSQL>'; this runs even for an empty result, which clears
        ' the restore string.
        Me.msProcedureRestoreSQL = Replace(Me.msProcedureXML, "<SQL>", "<RestoreSQL>")
        Me.msProcedureRestoreSQL = Replace(Me.msProcedureRestoreSQL, "</SQL>", "</RestoreSQL>")

        If Len(Me.msProcedureXML) > 0 Then
            Me.msProcedureSQL = Me.mobjUtility.ExtractXMLToken(Me.msProcedureXML, "SQL", False)

            ' When the XML came from a restore string built above, its SQL tags were already
            ' renamed, so an empty SQL token falls back to the RestoreSQL token.
            If Len(Me.msProcedureSQL) = 0 Then Me.msProcedureSQL = Me.mobjUtility.ExtractXMLToken(Me.msProcedureXML, "RestoreSQL", False)
            gcReport.Tabs("Procedure").TabSQL = Me.msProcedureSQL
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchProcedure"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Same restore-or-current flow with the diagnosis status dialog.
    ''' </summary>
    Private Sub SearchDiagStatus(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchDiagStatus
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchDiagStatus.SearchReturnModeDialog.Single
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchDiagStatus"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Same flow with the severity dialog.
    ''' </summary>
    Private Sub SearchDiagSeverity(ByRef cDBClient As GalraNo.Data.DatabaseClient, ByRef RestoreSQL As String, ByRef XML As String)

        On Error GoTo ErrorHandler

        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchSeverity
        PopUpScreen.Init(cDBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchSeverity.SearchReturnModeDialog.Single
        If Len(RestoreSQL) > 0 Then
            PopUpScreen.Show(RestoreSQL)
            XML = RestoreSQL
        Else
            PopUpScreen.Show(XML)
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchDiagStatus"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

    'Diagnosis
    Private Sub SearchDiagnosis()

        On Error GoTo ErrorHandler

        ' Follows the same steps as SearchProcedure, with the diagnosis dialog, the msDiagnosis
        ' fields and the Diagnosis tab.
        Dim PopUpScreen As New GalraNo.Shared.CmnDlgs.SearchDiagnosis
        PopUpScreen.Init(gcTopReport.ReportDB.DBClient)
        PopUpScreen.SearchReturnMode = GalraNo.Shared.CmnDlgs.SearchDiagnosis.SearchReturnModeDialog.Single

        Me.msDiagnosisXML = String.Empty
        Me.msDiagnosisSQL = String.Empty

        If Len(Me.msDiagnosisRestoreSQL) > 0 Then
            PopUpScreen.Show(Me.msDiagnosisRestoreSQL)
            Me.msDiagnosisXML = Me.msDiagnosisRestoreSQL
        Else
            PopUpScreen.Show(Me.msDiagnosisXML)
        End If

        ' Same tag renaming as in SearchProcedure; an empty result clears the restore string here
        ' too.
        Me.msDiagnosisRestoreSQL = Replace(Me.msDiagnosisXML, "<SQL>", "<RestoreSQL>")
        Me.msDiagnosisRestoreSQL = Replace(Me.msDiagnosisRestoreSQL, "</SQL>", "</RestoreSQL>")

        If Len(Me.msDiagnosisXML) > 0 Then
            Me.msDiagnosisSQL = Me.mobjUtility.ExtractXMLToken(Me.msDiagnosisXML, "SQL", False)

            ' Fallback to the RestoreSQL token for XML that came from a renamed restore string.
            If Len(Me.msDiagnosisSQL) = 0 Then Me.msDiagnosisSQL = Me.mobjUtility.ExtractXMLToken(Me.msDiagnosisXML, "RestoreSQL", False)
            gcReport.Tabs("Diagnosis").TabSQL = Me.msDiagnosisSQL
        End If

PROC_EXIT:
        PopUpScreen = Nothing
        Exit Sub

ErrorHandler:
        Err.Source = "frmReportFilter.SearchDiagnosis"
        DisplayError(Err)
        Call WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub
#End Region

End Class
