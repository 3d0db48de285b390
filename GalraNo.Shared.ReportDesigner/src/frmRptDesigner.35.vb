' Handles mouse work on the report grid (column resizing, drill-down row tracking and the
' right-click menu) and holds the database, path and post-run helpers the report designer form
' uses. The mouse-move, mouse-up and right-click handlers share mlResizeCol, mfMousePos and the
' picResize line. Hovering over a split marker arms a resize, dragging with button 1 moves the
' line, and releasing applies or cancels it. Queries are built as MITAREXTransType descriptors and
' read through DBLoadArray, whose results are taken from sData(1,1) onward. For recall reports,
' each person gets a significant event and then a reminder-history row whose contact text comes
' from msContactMethodDesc, set by the contact-preference lookup just before.
#Region " Imports "
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.SignificantEvents
Imports System.Drawing.Printing
Imports System.Drawing

#End Region

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Groups print options: a report type number, a main title, and header option strings keyed by
    ''' name; the nested enum lists the values 1 and 2.
    ''' </summary>
    Public Structure GanttChartPrintOpts
        Public ReportType As Integer
        Public MainTitle As String
        Public HeaderOpts As Dictionary(Of String, String)

        Public Enum EnumReportType
            AllEncounters = 1
            ErrorsOnly = 2
        End Enum
    End Structure

#Region "Declarations"

    'Used by the MM procedures to track the mouse position for a cell
    'in the spreadsheet currently at the pointer

    'Allows for a public instance of the Report's Properties Class

    Private msContactMethodDesc As String

    'Variables for defining the Average row
    Private drReportAverage As DataRow
#End Region

#Region " Enumerations "
    Private Enum ExportType
        mmHTML = 2
        mmASCII = 3
    End Enum

    Private Enum ExcelAlign
        mmExcelLeft = -4131
        mmExcelCenter = -4108
        mmExcelRight = -4152
    End Enum
#End Region

#Region " Structures "
    ''' <summary>
    ''' Holds an alias number plus the indexes of a total column and a count column for a percent
    ''' column.
    ''' </summary>
    Private Structure PercentColumnSourceColumns
        Dim iPercentColumnAlias As Integer
        Dim iTotalColumnIndex As Integer
        Dim iCountColumnIndex As Integer
    End Structure
#End Region


#Region "Spreadsheet"

#Region "Spreadsheet Events"
    ''' <summary>
    ''' Any runtime error here jumps to ErrHandler at the end, so a failed grid call ends the
    ''' handler without a message. Button 0 runs hover logic, button 1 runs drag logic, and any
    ''' other value cancels a resize.
    ''' </summary>
    Private Sub sprReport_MouseMoveEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprReport.MouseMoveEvent

        Dim tmpCol As Int32
        Dim tmpRow As Int32
        Dim lRow As Int32
        Dim lBottomRightRow As Int32
        Dim lLeftRow As Int32
        Dim sValue As Object = Nothing
        'I had to put an on Error go to here because sometimes
        'when the mouse is moving over the spread, the used get
        'kicked out of the report with some sort of unknown windows error.
        On Error GoTo ErrHandler

        Select Case eventArgs.Button

            'Change the mouse pointer to the horizontal resize cursor
            'if we are on the left line of the column header
            Case 0
                'Set the line that defines what the screen width of the
                'column and move it as the mouse moves.
                If picResize.Visible = True Then MMResizeColumn(eventArgs.X)
                ' Fills tmpCol and tmpRow by reference with the grid cell under the pointer.
                sprReport.GetCellFromScreenCoord(tmpCol, tmpRow, eventArgs.X, eventArgs.Y)
                lRow = tmpRow        'Save the current row position
                ' Rows below 1 are not data rows, so the cursor is reset and any pending resize is
                ' dropped.
                If (lRow < 1) Then
                    sprReport.Cursor = Cursors.Default
                    MMStopColumnResizing()
                    Exit Sub
                End If
                Select Case lRow
                    ' Only the last frozen row carries the split pictures that mark column edges.
                    Case sprReport.RowsFrozen
                        With sprReport
                            .Col = tmpCol
                            .Row = lRow
                            ' The cell must have type 9 and a nonzero width, and its picture must
                            ' be the pSplit image, before a resize is armed.
                            If .CellType = 9 And .ColWidth(tmpCol) > 0 Then
                                If .TypePictPicture.Equals(pSplit) Then
                                    sprReport.Cursor = Cursors.SizeWE
                                    ' The split marker sits in the column to the right of the
                                    ' edge, so the column to resize is one to the left. With the
                                    ' pointer on column 5, column 4 is resized; mfMousePos keeps
                                    ' the start X.
                                    mlResizeCol = tmpCol - 1
                                    mfMousePos = eventArgs.X
                                    Exit Sub
                                End If
                            End If
                        End With
                    Case Is > sprReport.RowsFrozen
                        ' Drill-down tracking runs on a normal client, or on a report server only
                        ' when DrillType is 9 or 2.
                        If (mcMisc.IsReportServer = False) Or (mcMisc.IsReportServer = True And (mcRptProps.DrillType = 9 Or mcRptProps.DrillType = 2)) Then
                            'Frameworks will not allow users to drill down ability
                            sprReport.GetBottomRightCell(lBottomRightRow, lLeftRow)
                            ' Rows are tracked only when totals-only is off and DrillType is above
                            ' 0. The row must lie above lLeftRow as returned by
                            ' GetBottomRightCell, or the grid must have fewer than 15 rows, and
                            ' the cell must be visible.
                            If Not mcRptProps.ReportTotalsOnly And (mcRptProps.DrillType > 0 And (lRow < lLeftRow Or sprReport.MaxRows < 15) And sprReport.IsVisible(tmpCol, lRow, False)) Then
                                ' The last column holds a row-kind marker. The current row changes
                                ' only when that marker is set and is not an indent, subtotal,
                                ' report total, page break, end, addendum or blank-line marker.
                                sprReport.GetText(sprReport.MaxCols, lRow, sValue)
                                If sValue <> Nothing And sValue <> mcReportFunctions.mmIndentRow And sValue <> mcReportFunctions.mmSubTotalRow And sValue <> mcReportFunctions.mmRptTotalRow And sValue <> mcReportFunctions.mmPageBreakRow _
                                    And sValue <> mcReportFunctions.mmEndOfReport And sValue <> mcReportFunctions.mmAddendumRow And sValue <> mcReportFunctions.mmBlankLineRow Then
                                    sprReport.Cursor = Cursors.NoMoveVert
                                    MMSetCurrRow(lRow)
                                    Exit Sub
                                End If
                            End If
                        End If
                End Select
                ' Reached when no resize edge or drill row matched, so the cursor returns to
                ' default.
                sprReport.Cursor = Cursors.Default
                MMStopColumnResizing()

            Case 1
                'If everything is good and the left mouse button was
                'down and moved, then force an End Resize
                If mlResizeCol > 0 Then
                    ' A drag with a column armed shows the resize line at the pointer X. Without
                    ' an armed column, resizing is stopped.
                    With picResize
                        'Allow that resize line to move
                        .Visible = True
                        .BringToFront()
                        .Left = eventArgs.X
                        ' Lets the moved line repaint while the drag is still going.
                        Application.DoEvents()
                    End With
                Else
                    MMStopColumnResizing()
                End If
            ' Any other button state drops the resize.
            Case Else
                'Nothing new was found so ensure that the mouse pointer is reset
                'If a Control key was pressed while, don't reset the pointer
                'because the drag may not have been canceled yet.
                MMStopColumnResizing()
        End Select
ErrHandler:
    End Sub

    ''' <summary>
    ''' Releasing button 1 applies the resize at the release X through MMResizeColumn. Releasing
    ''' another button cancels it. Both steps run only when a column (index 1 or higher) is armed.
    ''' </summary>
    Private Sub sprReport_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprReport.MouseUpEvent
        If (eventArgs.Button = 1) Then
            If mlResizeCol >= 1 Then MMResizeColumn(eventArgs.X)
        Else
            If mlResizeCol >= 1 Then MMStopColumnResizing()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when ClickType is 1. The last-but-one argument is True when the clicked row is
    ''' within the frozen header rows.
    ''' </summary>
    Private Sub sprReport_RightClick(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprReport.RightClick
        If eventArgs.ClickType <> 1 Then Exit Sub
        MMProcessPopUpMenu(eventArgs.Col, eventArgs.Row, eventArgs.Row <= sprReport.RowsFrozen, False)
    End Sub

    ''' <summary>
    ''' After scrolling, the new top row becomes the current drill row, but only if drilling is on
    ''' and the top row has a marker in the last column.
    ''' </summary>
    Private Sub sprReport_TopLeftChange(ByVal eventSender As Object, ByVal eventArgs As MITAREXSpread.SpreadTopLeftChangeArgs) Handles sprReport.TopLeftChange
        Dim sValue As Object = Nothing
        If mcRptProps.DrillType > 0 Then
            sprReport.GetText(sprReport.MaxCols, eventArgs.newTop, sValue)
            If sValue <> Nothing Then
                MMSetCurrRow(eventArgs.newTop)
            End If
        End If
    End Sub
#End Region

#Region "Procedures"

    ''' <summary>
    ''' Reads report_server_date from local_site_info and returns the first cell of the result
    ''' array. The status from Process is kept but not checked, so a failed query surfaces as an
    ''' error when sData is read.
    ''' </summary>
    Private Function MMReportServerDate() As String
        Dim sData(,) As String = Nothing
        Dim iCols As Short
        Dim iStat As Short
        Dim iRows As Integer

        Dim tMITAREXTransType As New MITAREXTransType
        With tMITAREXTransType
            .Init()
            .Trans = "select"
            .Table = "local_site_info"
            .Columns = "report_server_date"
            .Where = Nothing
        End With
        iStat = mcMisc.Process(mcODBC.DBLoadArray(tMITAREXTransType, sData, iCols, iRows, Nothing))
        MMReportServerDate = sData(1, 1)
        sData = Nothing
        tMITAREXTransType = Nothing
    End Function


    Public Sub mmDrawLine(ByVal frm As Form, ByVal oControl As Label, ByVal X1 As Short, ByVal Y1 As Short, ByVal X2 As Short, ByVal Y2 As Short)

    End Sub

    ''' <summary>
    ''' Fills a 260-character buffer of null characters, and GetTempPath returns the length written.
    ''' A nonzero result is cut at the first null character; for example, an 8-character path leaves
    ''' the null at position 9, so Left keeps 8 characters. A zero result returns Nothing.
    ''' </summary>
    Public Function GetTempDirectory() As String
        Dim sTmpPath As String
        Dim lngRes As Integer

        sTmpPath = New String(Chr(0), 260)
        lngRes = GetTempPath(260, sTmpPath)
        If lngRes Then
            GetTempDirectory = Strings.Left(sTmpPath, InStr(sTmpPath, Chr(0)) - 1)
        Else
            GetTempDirectory = Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns mcMisc.LocalDirectory with a trailing backslash added when missing, so callers can
    ''' append a file name directly. For example, C:\Rpt becomes C:\Rpt\, and C:\Rpt\ is left as it
    ''' is.
    ''' </summary>
    Public Function GetLocalDirectory() As String
        Dim sLocDir As String
        Dim oReturn As Object = Nothing

        sLocDir = mcMisc.LocalDirectory
        If sLocDir = Nothing Then
            sLocDir = oReturn
        End If
        If sLocDir <> Nothing Then
            If Microsoft.VisualBasic.Right(sLocDir, 1) <> "\" Then
                sLocDir += "\"
            End If
        End If

        GetLocalDirectory = sLocDir

    End Function

    ''' <summary>
    ''' On becoming visible, repaints the form, calls LockWindowUpdateSafe with 0, then refreshes
    ''' the grid and calls Update so the paint happens at once rather than on the next message.
    ''' </summary>
    Private Sub frmRptDesigner_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.Refresh()
            LockWindowUpdateSafe(0)
            sprReport.Refresh()
            Me.Update()
        End If
    End Sub

#End Region


#End Region

#Region "EMR"

    ''' <summary>
    ''' Takes the person IDs of the top EMR report and, with no records, tells the user and stops.
    ''' Otherwise it loads the services assembly from the startup folder through reflection and
    ''' calls SetSession and then CreateNewTask on one new instance, so the session exists before
    ''' the task is created. Any failure, including a missing assembly or type, ends in an
    ''' information message box.
    ''' </summary>
    Private Sub AssignEMRReportTasks()
        Dim patientIDArray() As String
        Dim oAssembly As Assembly
        Dim mi As MethodInfo
        Dim oClass As Object
        Dim nextmdServiceClassType As Type
        Dim aTypeControls As Type()
        Try
            ReDim patientIDArray(-1)
            patientIDArray = modDesigner.gcEMRReportGlobal.TopReport.PersonIDArray
            If patientIDArray.Length = 0 Then
                MsgBox("The task can not be assigned! There are no records in the report!", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' ReDim to 2 gives three slots, indexes 0 to 2, matching the three String parameters
            ' of SetSession.
            ReDim aTypeControls(2)
            oAssembly = Assembly.LoadFrom(Application.StartupPath + "\GalraNo.NextMD.UI.dll")
            nextmdServiceClassType = oAssembly.GetType("GalraNo.NextMD.NextMDServices", True)
            aTypeControls.SetValue(GetType(String), 0)
            aTypeControls.SetValue(GetType(String), 1)
            aTypeControls.SetValue(GetType(String), 2)
            oClass = Activator.CreateInstance(nextmdServiceClassType)
            mi = nextmdServiceClassType.GetMethod("SetSession", aTypeControls)
            mi.Invoke(oClass, New Object() {mcMisc.User, mcMisc.EnterpriseID, mcMisc.PracticeID})
            ' CreateNewTask is looked up by its exact signature (String array, String, String). It
            ' receives the person IDs and two empty strings.
            mi = nextmdServiceClassType.GetMethod("CreateNewTask", New Type() {GetType(String()), GetType(String), GetType(String)})
            mi.Invoke(oClass, New Object() {patientIDArray, String.Empty, String.Empty})
        Catch ex As Exception
            MsgBox("Error Description: " + ex.Message + ControlChars.NewLine + "Error Location: GalraNo.Shared.ReportDesigner.ZENREROReportDesign.AssignEMRReportTasks", MsgBoxStyle.Information, "Assign Report Tasks")
        End Try
    End Sub

#End Region

    Private mbReportFilterCanceled As Boolean
    Private mbReportCloseCanceled As Boolean

    ''' <summary>
    ''' Exposes mbReportFilterCanceled for reading and writing with no side effects.
    ''' </summary>
    Public Property ReportFilterCanceled() As Boolean
        Get
            ReportFilterCanceled = mbReportFilterCanceled
        End Get
        Set(ByVal value As Boolean)
            mbReportFilterCanceled = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes mbReportCloseCanceled for reading and writing with no side effects.
    ''' </summary>
    Public Property ReportCloseCanceled() As Boolean
        Get
            ReportCloseCanceled = mbReportCloseCanceled
        End Get
        Set(ByVal value As Boolean)
            mbReportCloseCanceled = value
        End Set
    End Property

    ''' <summary>
    ''' Sizes the grid for a multi-report summary, then builds the header, columns and data while
    ''' redraw is off. Redraw is turned back on only after PopulateMultiReport. For example, 4
    ''' reports give 4 * 2 + 3 = 11 rows across 8 columns.
    ''' </summary>
    Private Sub SetSummaryReportGrid()
        Dim i As Short

        With sprReport
            'If we are doing Summary AND we print more than 1 report
            'then we will want to rebuild the spreadsheet with the MaxRows set to the
            'number of columns per report * the number of reports

            'Currently to columns are per report. So set MaxRows to the number of reports
            'times 2 + the columns for the report header
            .MaxRows = (gcEMRReportGlobal.TopReport.Reports.Count * 2) + 3

            'Set the Maxcols to 8 (first column per report plus 3 columns for summary columns)
            .MaxCols = 8

            'Build the report header information
            MMSetupReportHeader()

            'Turn off redraw so we don't get weird colors during the setup
            .Redraw = False

            'Now on to filling it up with data
            'Create the columns
            SetupMultiReportColumns()

            'Set the columns in use
            SetMultiReportColumnSep()

            'The report should probably be smaller
            For i = 1 To 3
                ' Columns 2, 4 and 6 each get a quarter of the grid width; a grid 800 wide gives
                ' 200 for each.
                sprReport.ColWidth(i * 2) = sprReport.Width * 0.25
            Next

            PopulateMultiReport()

            'Turn back on redraw
            .Redraw = True

            ' Set after the data is filled, so long cell text can spill into empty neighboring
            ' cells.
            .AllowCellOverflow = True
        End With
    End Sub


    ''' <summary>
    ''' Counts dm_auto_fix_log rows created after sTime and reports that count to the user. Quotes
    ''' in sTime are doubled so the value stays one string literal.
    ''' </summary>
    Private Sub DMFixedCnt(ByVal sTime As String)

        Dim sData(,) As String = Nothing
        Dim iCols As Short
        Dim iStat As Short
        Dim iRows As Integer

        Dim tMITAREXTransType As New MITAREXTransType
        With tMITAREXTransType
            .Trans = "SELECT"
            .Table = "dm_auto_fix_log"
            .Columns = "count(*)"
            .Where = "WHERE create_timestamp > '" & Replace(sTime, "'", "''") & "'"
        End With
        iStat = gcMisc.Process(gcODBC.DBLoadArray(tMITAREXTransType, sData, iCols, iRows, Nothing))

        gcMisc.ShowMessageBox("There were " & sData(1, 1) & " data integrity errors corrected during this run.", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Runs a SELECT of getdate() with no table and returns the first cell, which is the database
    ''' server's current date and time as text.
    ''' </summary>
    Private Function DBGetDate() As String
        Dim sData(,) As String = Nothing
        Dim iCols As Short
        Dim iStat As Short
        Dim iRows As Integer

        Dim tMITAREXTransType As New MITAREXTransType
        With tMITAREXTransType
            .Trans = "SELECT"
            .Columns = "getdate()"
        End With
        iStat = gcMisc.Process(gcODBC.DBLoadArray(tMITAREXTransType, sData, iCols, iRows, Nothing))
        DBGetDate = sData(1, 1)
    End Function

    ''' <summary>
    ''' Runs after the report form returns. In silent mode, ReRaiseError is called first. On a
    ''' report server, the menu is re-enabled and the status is sent when not silent, or IsReporting
    ''' is cleared when silent; either branch needs an MDI parent.
    ''' </summary>
    Private Sub CompleteReport(ByRef bDMrptCancel As Boolean, ByRef sStartTime As String)
        'BBP
        'Do Report Completion stuff
        mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- BACK FROM Me.Show vbModeless")

        If mcMisc.SilentMode Then
            mcMisc.ReRaiseError()
        End If

        If mcMisc.IsReportServer Then

            If Not (mcMisc.SilentMode) Then
                If Not goMDIParent Is Nothing Then
                    moStatusInfo.MenuEnabled = True
                    mcMisc.SendStatusInfo(Me, moStatusInfo)
                End If
            Else
                If Not goMDIParent Is Nothing Then
                    moStatusInfo.IsReporting = False
                End If
            End If

            System.Windows.Forms.Application.DoEvents()
        End If


        ' With zero rows, only the no-data message is shown. The fix count is shown only for the
        ' Data Maintenance Misc report and only when it was not canceled.
        If mlFinalSQLCount = 0 Then
            mcMisc.ShowMessageBox("There is no data to report!", MsgBoxStyle.Information, "")
        ElseIf Not bDMrptCancel And (mcRptProps.ReportName = "Data Maintenance Report - Misc") Then
            DMFixedCnt(sStartTime)
        End If

        If mbBBPIsSaveSnapshot = True Then
            SaveReportSnapshot()
        End If

        ' Export runs on every pass, whether or not data or a snapshot was produced.
        BBPExport()

    End Sub
    ''' <summary>
    ''' For each person ID, adds a temporary layer, tags its events with the person ID, saves one
    ''' recall-reminder event for the practice, then clears and removes the layer by its index so
    ''' layers do not pile up across the loop. After that, it writes the matching reminder-history
    ''' row. An empty list does nothing.
    ''' </summary>
    Private Sub MMPatientRecallReportLogSigevent(ByVal lPersonId As List(Of String))
        Dim tMITAREXLayer As MITAREXLayer
        Dim tMITAREXEvents As MITAREXEvents
        Dim tMITAREXEvent As MITAREXEvent
        Dim sPersonid As String

        For Each sPersonid In lPersonId
            tMITAREXLayer = gcSigEvents.MMLayers.Add(Nothing)
            tMITAREXEvents = tMITAREXLayer.MMEvents
            tMITAREXEvents.MMSourceIDs(SourceIDConstants.mmPersonID).ID = sPersonid
            tMITAREXEvent = tMITAREXEvents.Add(Nothing)
            tMITAREXEvent.ID = EventIDConstants.mmPatientRecallReminder
            tMITAREXEvent.PracticeID = gcMisc.PracticeID
            tMITAREXEvents.Save()
            tMITAREXEvents.Clear()
            gcSigEvents.MMLayers.Remove(tMITAREXLayer.Index)
            tMITAREXEvent = Nothing
            tMITAREXEvents = Nothing
            tMITAREXLayer = Nothing
            InsertKBMTemplate(sPersonid)

        Next

    End Sub
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, so it's becomes
    ''' it''s.
    ''' </summary>
    Public Function convertQuotes(ByVal str As String) As String
        Return str.Replace("'", "''")

    End Function
    ''' <summary>
    ''' Writes one patient_reminders_hx_ row for the person, or nothing when that table is missing.
    ''' Errors are reported through MMErrorMsg instead of being thrown.
    ''' </summary>
    Private Sub InsertKBMTemplate(ByVal spersonID As String)

        Dim sData(,) As String = Nothing
        Dim iCols As Short
        Dim iStat As Integer
        Dim iRows As Integer
        Dim sKBMTempDate As String
        Dim oTS() As MITAREXTransTSType

        Try
            Dim tMITAREXTransType As New MITAREXTransType
            Dim strLogUser As String = Nothing
            tMITAREXTransType = New MITAREXTransType
            ' The server date in YYYYMMDD form goes into txt_date_sent.
            sKBMTempDate = gcODBC.DBGetDateTime("YYYYMMDD")
            If DoesTableExists() = False Then
                Exit Sub
            End If
            With tMITAREXTransType
                .Init()
                .Trans = "SELECT"
                .Table = "User_mstr"
                .Columns = "first_name, last_name "
                .Where = " where user_id = '" & Replace(gcMisc.User, "'", "''") & "'"
            End With
            iStat = gcMisc.Process(gcODBC.DBLoadArray(tMITAREXTransType, sData, iCols, iRows, Nothing))
            ' sData is indexed (column, row), so (1,1) and (2,1) are the first and last name,
            ' joined by two spaces. With no row, strLogUser stays Nothing.
            If iRows > 0 Then
                strLogUser = sData(1, 1) & "  " & sData(2, 1)

            End If
            ' Makes slots 0 and 1; only slot 1 is filled and passed to DBExecManyTS.
            ReDim oTS(1)
            ' This call also sets msContactMethodDesc when it returns True, so it must run before
            ' the insert text below reads that field.
            If PatientContactPrefPortalorNonPortalMethod(spersonID) Then

                ' A phone-like preference stores contact method 1 with the lowercased preference
                ' text, and each row gets a new GUID as seq_no.
                oTS(1) = New MITAREXTransTSType
                oTS(1).Sql = "Insert into patient_reminders_hx_"
                oTS(1).Sql = oTS(1).Sql & "(enterprise_id, practice_id, person_id, seq_no, opt_contact_method, opt_contact_method_preferred, reminder_type, txt_comment, txt_contact_method, txt_date_documented, txt_date_sent, txt_required_entry, txt_sender, create_timestamp_tz, modify_timestamp_tz, created_by, modified_by) "
                oTS(1).Sql = oTS(1).Sql & " values ('" & Replace(gcMisc.EnterpriseID, "'", "''") & "', '" & Replace(gcMisc.PracticeID, "'", "''") & "','" & Replace(spersonID, "'", "''") & "', '" & gcODBC.CreateGUID() & "', " & "'1', NULL, " & "'Recall Reminder', 'Recall Notification Voice Reminders Sent', " & "'" & convertQuotes(msContactMethodDesc) & "' , NULL ," & " '" & sKBMTempDate & "', NULL, '" & Replace(strLogUser, "'", "''") & "', '" & 101 & "', '" & 101 & "', " & "'" & Replace(gcMisc.User, "'", "''") & "', '" & Replace(gcMisc.User, "'", "''") & "' )"

            Else
                ' Any other preference, or no person row, stores contact method 2 with the fixed
                ' text Recall.
                oTS(1) = New MITAREXTransTSType
                oTS(1).Sql = "Insert into patient_reminders_hx_"
                oTS(1).Sql = oTS(1).Sql & "(enterprise_id, practice_id, person_id, seq_no, opt_contact_method, opt_contact_method_preferred, reminder_type, txt_comment, txt_contact_method, txt_date_documented, txt_date_sent, txt_required_entry, txt_sender, create_timestamp_tz, modify_timestamp_tz, created_by, modified_by) "
                oTS(1).Sql = oTS(1).Sql & " values ('" & Replace(gcMisc.EnterpriseID, "'", "''") & "', '" & Replace(gcMisc.PracticeID, "'", "''") & "','" & Replace(spersonID, "'", "''") & "', '" & gcODBC.CreateGUID() & "', " & "'2', NULL, " & "'Recall Reminder', 'Recall Notification Voice Reminders Sent', " & "'Recall' , NULL ," & " '" & sKBMTempDate & "', NULL, '" & Replace(strLogUser, "'", "''") & "', '" & 101 & "', '" & 101 & "', " & "'" & Replace(gcMisc.User, "'", "''") & "', '" & Replace(gcMisc.User, "'", "''") & "' )"

            End If

            iStat = gcMisc.Process(gcODBC.DBExecManyTS(oTS, False, False))
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "InsertKBMTemplate", "")
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when INFORMATION_SCHEMA.TABLES returns a row whose first cell is 1 for
    ''' patient_reminders_hx_. No row gives False, and any exception returns the False set at the
    ''' start.
    ''' </summary>
    Private Function DoesTableExists() As Boolean
        Dim sData(,) As String = Nothing
        Dim iCols As Integer
        Dim iStat As Integer
        Dim lRows As Long
        Dim bTableExists As Boolean

        Dim tMITAREXTransType As New MITAREXTransType
        Try
            DoesTableExists = False

            With tMITAREXTransType
                .Init()
                .Trans = "Select"
                .Columns = "1"
                .Table = "INFORMATION_SCHEMA.TABLES"
                .Where = "where Table_Name = 'patient_reminders_hx_'"
            End With
            iStat = gcMisc.Process(gcODBC.DBLoadArray(tMITAREXTransType, sData, iCols, lRows, Nothing))
            If lRows > 0 Then
                If sData(1, 1) = "1" Then
                    bTableExists = True
                Else
                    bTableExists = False
                End If
            End If
            Return bTableExists
        Catch ex As Exception
            Return DoesTableExists
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the person's contact_pref_desc contains phone, call, cell or voice, in any
    ''' letter case, and stores the lowercased text in msContactMethodDesc. For example, Cell Phone
    ''' gives True and stores cell phone. Other text, or no person row, gives False and leaves
    ''' msContactMethodDesc as it was.
    ''' </summary>
    Private Function PatientContactPrefPortalorNonPortalMethod(ByVal spersonID As String) As Boolean
        Dim sData(,) As String = Nothing
        Dim iCols As Short
        Dim iStat As Integer
        Dim iRows As Integer
        Dim bisPortalcontactMethod As Boolean

        Dim tMITAREXTransType As New MITAREXTransType
        With tMITAREXTransType
            .Init()
            .Trans = "SELECT"
            .Table = "person"
            .Columns = "contact_pref_desc "
            .Where = " where person_id = '" & Replace(spersonID, "'", "''") & "'"
        End With
        iStat = gcMisc.Process(gcODBC.DBLoadArray(tMITAREXTransType, sData, iCols, iRows, Nothing))
        If iRows > 0 Then
            If sData(1, 1).ToLower().Contains("phone") Or sData(1, 1).ToLower.Contains("call") Or sData(1, 1).ToLower.Contains("cell") Or sData(1, 1).ToLower.Contains("voice") Then
                bisPortalcontactMethod = True
                msContactMethodDesc = sData(1, 1).ToLower
            Else
                bisPortalcontactMethod = False
            End If
            PatientContactPrefPortalorNonPortalMethod = bisPortalcontactMethod
        End If
    End Function

    ''' <summary>
    ''' Adds the 15 statistical-analysis columns to dtReportAverage by name. This must run once
    ''' before AddStatisticalAnalysisRowData, since that method writes to these names and adding the
    ''' same name again throws.
    ''' </summary>
    Private Sub CreateStatisticalAnalysisAverageTable()
        dtReportAverage.Columns.Add("Nbr Sched")
        dtReportAverage.Columns.Add("Nbr Kept")
        dtReportAverage.Columns.Add("Per Kept")
        dtReportAverage.Columns.Add("Nbr Canc")
        dtReportAverage.Columns.Add("Per Canc")
        dtReportAverage.Columns.Add("Nbr NS")
        dtReportAverage.Columns.Add("Per NS")
        dtReportAverage.Columns.Add("Nbr Exp")
        dtReportAverage.Columns.Add("Per Exp")
        dtReportAverage.Columns.Add("Nbr Pnd")
        dtReportAverage.Columns.Add("Per Pnd")
        dtReportAverage.Columns.Add("Slots Avail")
        dtReportAverage.Columns.Add("Slots Booked")
        dtReportAverage.Columns.Add("Slots Open")
        dtReportAverage.Columns.Add("Util Pct")
    End Sub
    ''' <summary>
    ''' When currentDataRow is true, starts a new row, sets one count, appends the row and
    ''' increments currentRow. When it is false, writes into the last row made, which is already in
    ''' the table. For example, True with Nbr Kept and 12 adds a row holding 12, and then False with
    ''' Nbr Canc and 3 sets 3 on that same row. Per and Util Pct columns are never set here, and an
    ''' unknown name sets nothing.
    ''' </summary>
    Private Sub AddStatisticalAnalysisRowData(ByVal columnName As String, ByVal dTotal As Int16)
        ' assign to data row
        If currentDataRow Then
            drReportAverage = dtReportAverage.NewRow()
        End If
        ' assign to data row
        If Not drReportAverage Is Nothing Then
            Select Case columnName
                Case "Nbr Sched"
                    drReportAverage("Nbr Sched") = dTotal
                Case "Nbr Kept"
                    drReportAverage("Nbr Kept") = dTotal
                Case "Nbr Canc"
                    drReportAverage("Nbr Canc") = dTotal
                Case "Nbr NS"
                    drReportAverage("Nbr NS") = dTotal
                Case "Nbr Exp"
                    drReportAverage("Nbr Exp") = dTotal
                Case "Nbr Pnd"
                    drReportAverage("Nbr Pnd") = dTotal
                Case "Slots Avail"
                    drReportAverage("Slots Avail") = dTotal
                Case "Slots Booked"
                    drReportAverage("Slots Booked") = dTotal
                Case "Slots Open"
                    drReportAverage("Slots Open") = dTotal
            End Select
        End If
        ' add data row to the data table
        If currentDataRow Then
            If Not drReportAverage Is Nothing Then
                dtReportAverage.Rows.Add(drReportAverage)
                currentRow = currentRow + 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the 11 task-analysis columns to dtReportAverage by name. This must run before
    ''' AddTaskAnalysisRowData, which writes into them.
    ''' </summary>
    Private Sub CreateTaskAnalysisAverageTable()
        dtReportAverage.Columns.Add("Task Cnt")
        dtReportAverage.Columns.Add("Nbr Opn")
        dtReportAverage.Columns.Add("Per Opn")
        dtReportAverage.Columns.Add("Nbr Cmp")
        dtReportAverage.Columns.Add("Per Cmp")
        dtReportAverage.Columns.Add("Nbr Ovr")
        dtReportAverage.Columns.Add("Per Ovr")
        dtReportAverage.Columns.Add("Nbr Not St")
        dtReportAverage.Columns.Add("Per Not St")
        dtReportAverage.Columns.Add("Nbr In Prg")
        dtReportAverage.Columns.Add("Per In Prg")

    End Sub
    ''' <summary>
    ''' Follows the same currentDataRow rule as the statistical version: true starts, fills and
    ''' appends a new row and increments currentRow, while false writes into the row already added.
    ''' Only the count columns are set; the Per columns stay empty.
    ''' </summary>
    Private Sub AddTaskAnalysisRowData(ByVal columnName As String, ByVal dTotal As Int16)
        ' assign to data row
        If currentDataRow Then
            drReportAverage = dtReportAverage.NewRow()
        End If
        ' assign to data row
        If Not drReportAverage Is Nothing Then
            Select Case columnName
                Case "Task Cnt"
                    drReportAverage("Task Cnt") = dTotal
                Case "Nbr Opn"
                    drReportAverage("Nbr Opn") = dTotal
                Case "Nbr Cmp"
                    drReportAverage("Nbr Cmp") = dTotal
                Case "Nbr Ovr"
                    drReportAverage("Nbr Ovr") = dTotal
                Case "Nbr Not St"
                    drReportAverage("Nbr Not St") = dTotal
                Case "Nbr In Prg"
                    drReportAverage("Nbr In Prg") = dTotal
            End Select
        End If
        ' add data row to the data table
        If currentDataRow Then
            If Not drReportAverage Is Nothing Then
                dtReportAverage.Rows.Add(drReportAverage)
                currentRow = currentRow + 1
            End If
        End If
    End Sub

End Class
