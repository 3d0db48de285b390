' Manages the report list form's report actions: copying reports through a copy dialog, deleting a
' report, logging a deletion event, setting up the report list box and form images, and reordering
' the report column array. The selected list row supplies the values these actions use: the ID is
' in hidden column 0, the description in column 2 and the title in column 3. Every database query
' shares the mcTrans request object and the miNumCols and mlNumRows result fields. Each query goes
' to the report-server connection only when IsReportServer and mbReportServerEXE are both true;
' otherwise it goes to the regular connection.
#Region "Option Statements"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports Statements"

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc

#End Region

Partial Friend Class frmRptList
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Constants, Variables, and Object Variables"

    ' **************************************************************
    ' Declarations
    ' **************************************************************

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Opens the copy dialog with this form's shared connections. bCopyAll picks all-reports mode,
    ''' keyed by the type combo's ItemData. Otherwise it picks single-report mode, keyed by the
    ''' selected row.
    ''' </summary>
    Private Sub MMCopyReport(bCopyAll As Boolean)
        Dim cForm As New frmReportCopy(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
        Dim sFormCaption As String = vbNullString

        With cForm
            .RptDesignerMode = meRDMode
            If bCopyAll Then
                sFormCaption = "Copy All Reports in " & cboType.Text & " to the Selected Report Type(s)"
                .Mode = NGEPMCopyReportsEnumType.NGEPMAllReports
                .ReportTypeID = gcMisc.MMGetCurrentComboValue(cboType, NGEPMComboFetchType.NGEPMByItemData, cboType.ListIndex)
                .ReportName = vbNullString
            Else
                ' Single-report mode takes the report ID from hidden column 0 and the name from
                ' the Description column 2.
                sFormCaption = "Copy Report " & mclstSelect.TextMatrix(mclstSelect.ListIndex, 2) & " to the Selected Report Type(s)"
                .Mode = NGEPMCopyReportsEnumType.NGEPMSingleReport
                .ReportID = mclstSelect.TextMatrix(mclstSelect.ListIndex, 0)
                .ReportName = mclstSelect.TextMatrix(mclstSelect.ListIndex, 2)
            End If
            .FormCaption = sFormCaption
            .Go()
        End With
        ' The list is reloaded after the dialog closes, whatever the dialog did.
        SQL("REPORTS")
    End Sub

    ''' <summary>
    ''' Deletes the selected memorized report in a fixed order. It confirms with the user, refuses
    ''' reports used as an anesthesia audit default, looks up the report's master type, checks the
    ''' permission for that type, and then deletes, logs and reloads.
    ''' </summary>
    Private Sub MMDeleteReport()
        Dim sRT(,) As String = Nothing
        Dim bSecured As Boolean

        Dim iRtnCode As Short

        Dim reportMisc As New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

        On Error GoTo ERROR_HANDLER

        ' With no row selected, the method exits before any query or prompt.
        If mclstSelect.ListIndex = -1 Then
            Exit Sub
        End If

        Dim lListIndex As Short = mclstSelect.ListIndex

        Dim sReportTypeID As String = mcMisc.MMGetCurrentComboValue(cboType, NGEPMComboFetchType.NGEPMByItemData, cboType.ListIndex)
        Dim sReportID As String = mclstSelect.TextMatrix(lListIndex, 0)

        ' A blank type ID or report ID skips the prompt and the query.
        If (sReportTypeID = vbNullString) Or (sReportID = vbNullString) Then GoTo PROC_EXIT
        iRtnCode = mcMisc.ShowMessageBox("Confirm deleting report " & mclstSelect.TextMatrix(lListIndex, 2) & " from the system?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "")

        ' Any answer other than OK ends the method without deleting.
        If iRtnCode <> MsgBoxResult.Ok Then GoTo PROC_EXIT

        ' Added for MM-289 June 2008
        If Chk_DefaultAnesAuditRpt(sReportID) Then
            ' This check runs before mcTrans is set up here because the check re-initializes the
            ' shared mcTrans itself.
            Call mcMisc.ShowMessageBox("Selected Report is set as Default Memorized Report for Anesthesia Library. Report cannot be Deleted!", MsgBoxStyle.Information, "")
            Exit Sub
        End If
        ' END Added for MM-289 June 2008

        mcTrans.Init()

        With mcTrans
            .Trans = "Select"
            .Table = "report_properties"
            .Columns = "report_type"
            ' Single quotes are doubled in each value so that it stays inside its SQL string
            ' literal.
            .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and report_type_id = '" & Replace(sReportTypeID, "'", "''") & "' and report_id = '" & Replace(sReportID, "'", "''") & "'"
        End With

        ' Determine if the report is a summary or detail
        If mcMisc.IsReportServer And mbReportServerEXE Then
            ' The report_type lookup fills sRT and sets mlNumRows.
            iRtnCode = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, sRT, miNumCols, mlNumRows))
        Else
            iRtnCode = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sRT, miNumCols, mlNumRows))
        End If

        ' Zero matching rows and several matching rows both stop the delete.
        If mlNumRows <> 1 Then
            ' Error found more than one instance of this report
            Call mcMisc.ShowMessageBox("Memorized Report failed to find correct report properties and cannot be deleted. " & _
            "[PracticeID = " & mcMisc.PracticeID & "; ReportTypeID = " & _
            sReportTypeID & "; ReportID = " & sReportID & "]" & vbNewLine & _
            mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
            GoTo PROC_EXIT
        End If

        ' Assume security permits deleting a report
        ' Get the report type and secure to appropriate deleting permissions.
        bSecured = True

        ' The type is read from element (1,1) of the returned array. A blank or non-numeric value,
        ' or one above 255, makes CByte fail and jumps to ERROR_HANDLER.
        Select Case CByte(Trim(sRT(1, 1)))
            ' The types listed here need no permission check, so bSecured stays True.
            Case 1, 7, 9, 10, 12, 17, 19, 20, 21, 25, 26, 27, 29, 30, 32, 33, 37, 38, 42
                ' No child records

            Case NGEPMReportMasterTypes.NGEPMContractReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_128) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMCostReport, NGEPMReportMasterTypes.NGEPMCustomTTContractDetailReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_130) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMCustDefClaimReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_131) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMCustDefAddledReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_133) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMCustDefAnalysisReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_134) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMCustDefAccrualBuilder
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_136) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMAnesAuditReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_214) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMPlaybookReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_646) Then bSecured = False

            Case NGEPMReportMasterTypes.NGEPMReportMasterAssetReport
                If Not gcSecurity.CheckOperation(PermPosOperation.Operation_807) Then bSecured = False

            ' Any master type not listed above is denied.
            Case Else
                bSecured = False

        End Select

        If Not bSecured Then
            Call mcMisc.ShowMessageBox("You do not have the proper security access level to delete this report.", MsgBoxStyle.Exclamation, "")

        Else
            ' KillReport gets the report-server connection only under the same condition the
            ' queries use; otherwise it gets Nothing.
            reportMisc.MMODBCRS = If(mcMisc.IsReportServer And mbReportServerEXE, mcODBCRS, Nothing)
            iRtnCode = reportMisc.KillReport(sReportID, sReportTypeID, mcMisc.PracticeID)

            ' Runs before the list is reloaded because it reads columns 2 and 3 of the
            ' still-selected row. It runs only when KillReport returns non-zero.
            If iRtnCode Then LogSigEvents()
            If iRtnCode Then SQL("REPORTS")
        End If

' Both the normal path and the error path (through Resume) end here, so ReRaiseError runs in
' either case.
PROC_EXIT:
        reportMisc = Nothing

        mcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMDeleteReport")
        Resume PROC_EXIT

    End Sub

    ''' <summary>
    ''' Returns True when ac_audit_lib_mstr has at least one row whose mem_report_id equals
    ''' reportID. If the query throws, the error is shown and the result stays False, so the caller
    ''' goes on with the delete.
    ''' </summary>
    Private Function Chk_DefaultAnesAuditRpt(ByVal reportID As String) As Boolean

        Dim sRT(,) As String = Nothing
        Dim iRtnCode As Short

        Chk_DefaultAnesAuditRpt = False

        Try
            ' Init clears the shared mcTrans before this lookup, so the caller must rebuild its
            ' own request afterwards.
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "ac_audit_lib_mstr"
                .Columns = "mem_report_id"
                .Where = "where mem_report_id = '" & Replace(reportID, "'", "''") & "'"
            End With

            If mcMisc.IsReportServer And mbReportServerEXE Then
                iRtnCode = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, sRT, miNumCols, mlNumRows))
            Else
                iRtnCode = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sRT, miNumCols, mlNumRows))
            End If
            ' mlNumRows is a shared field, so the caller's later query overwrites it.
            If mlNumRows > 0 Then
                Chk_DefaultAnesAuditRpt = True
            End If

        Catch ex As Exception
            Call mcMisc.MMErrorMsg(ex, "", "")
        End Try
    End Function

    Private Sub LogSigEvents()
        ' **************************************************************
        '  PURPOSE: Add report changes to significant event logging
        ' Parms:  none
        '
        ' Returns: None
        ' **************************************************************

        Dim ogEvent As MITAREXEvent
        Dim ogEvents As MITAREXEvents
        Dim ogLayer As MITAREXLayer

        On Error GoTo ERROR_HANDLER

        ' A layer is added just for this event and removed after saving, which keeps gcSigEvents
        ' from keeping it.
        ogLayer = gcSigEvents.MMLayers.Add
        ogEvents = ogLayer.MMEvents
        ogEvent = ogEvents.Add
        With ogEvent
            .PracticeID = gcMisc.PracticeID
            .ID = EventIDConstants.NGEPMMemorizedReportDeleted
            ' OldData joins the type combo text, the Description and the Title of the selected row
            ' into one text.
            .OldData = "Report Type: " & cboType.Text & ", Description: " & mclstSelect.TextMatrix(mclstSelect.ListIndex, 2) & ", Title: " & mclstSelect.TextMatrix(mclstSelect.ListIndex, 3)
            .ReportDesc = mclstSelect.TextMatrix(mclstSelect.ListIndex, 2)
            .ReportName = mclstSelect.TextMatrix(mclstSelect.ListIndex, 3)
        End With
        With ogEvents
            .Save()
            .Clear()
        End With
        ' The layer is removed by its own Index, which runs only after Save and Clear have
        ' finished.
        gcSigEvents.MMLayers.Remove(ogLayer.Index)

PROC_EXIT:
        ogEvent = Nothing
        ogEvents = Nothing
        ogLayer = Nothing
        Exit Sub

ERROR_HANDLER:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "LogSigEvents")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Binds the list to this form's shared objects and chooses its connection the same way the
    ''' queries do.
    ''' </summary>
    Private Sub MMSetupListBoxes()
        mclstSelect = lstSelect
        With mclstSelect
            .MMMisc = mcMisc
            If mcMisc.IsReportServer And mbReportServerEXE Then
                .MMODBC = mcODBCRS
            Else
                .MMODBC = mcODBC
            End If
            .Columns = 9
            ' Columns 0 and 1 have zero width, so they hold data without showing it; column 0 is
            ' the report ID read by the copy and delete methods.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 0
            .ColumnWidth(2) = 118
            .ColumnWidth(3) = 110
            .ColumnWidth(4) = 84
            .ColumnWidth(5) = 92
            .ColumnWidth(6) = 48
            .ColumnWidth(7) = 86
            .ColumnWidth(8) = 13
            .ColumnText(2) = "Description"
            .ColumnText(3) = "Report Title"
            .ColumnText(4) = "Created By"
            .ColumnText(5) = "Created"
            .ColumnText(6) = "Version"
            .ColumnText(7) = "Last Run On"
            .ColumnText(8) = "Last Run By"
            ' SetHeader and RecalcHorizontalExtent run after all widths and captions are set, so
            ' they use the final layout.
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub

    Private Sub MMFormUseObjects()
        mcMisc.SetFormDefaults(Me, True)
        MITAREXImages.SetupCommandButton(cmdClose, "CLOSE")

        MITAREXImages.SetupImage(imgIcon, "REPORTS")
        MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
        MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")

        ' The form icon is made from imgIcon, so SetupImage for imgIcon must run before this line.
        Me.Icon = GalraNo.Epm.Utilities.GraphicsHelper.ImageToIcon(imgIcon.Image)
    End Sub

    ''' <summary>
    ''' Reorders macColumns (indexed from 1) to follow the entries in asColumns, where each entry is
    ''' a column of that array. Rows 1, 17, 27 and 28 of an entry are compared with ColumnName,
    ''' FilterColumn, OrigColumnName and ColumnAlias. Example: macColumns A,B,C,D and asColumns
    ''' entries C,A give C,A,B,D, with the columns that match no entry kept in their old order.
    ''' </summary>
    Private Sub ProcessReorderColumns(asColumns(,) As String)
        Dim bFoundColumn As Boolean
        Dim lColumn As Short
        Dim lReorderColumn As Short
        Dim lLBound, lUBound, lNewColumn As Short
        Dim SortedColumnArray(,) As String = Nothing

        On Error GoTo ERROR_HANDLER
        ' only report columns are getting reordered here.
        SortedColumnArray = New String(UBound(macColumns), 2) {}
        ' Row c of SortedColumnArray holds c and the position of the asColumns entry that matched
        ' column c, or -1 if none matched.
        For lColumn = 1 To UBound(macColumns)
            ' DataColumn records each column's position before reordering; the final pass uses it
            ' to find columns that were dropped.
            macColumns(lColumn).DataColumn = lColumn
            bFoundColumn = False
            ' Scanning is limited by the count of macColumns, so asColumns entries past that count
            ' are never matched.
            For lReorderColumn = 1 To UBound(SortedColumnArray)
                'if a column was added, put it in the order it was added in asColumns, otherwise put it after
                If lReorderColumn <= UBound(asColumns, 2) Then
                    If Trim(asColumns(28, lReorderColumn)) = vbNullString Then ' Column alias is blank this is the way to drop a column or if a new column reorder it here.
                        ' An entry with a blank name ends the scan for this column. So does an
                        ' entry for which FoundDupeColumn returns True.
                        If Trim(asColumns(1, lReorderColumn)) = "" Then
                            Exit For
                        Else
                            If FoundDupeColumn(asColumns, lReorderColumn) Then

                                Exit For
                            End If
                        End If
                        ' An entry without an original name matches on ColumnName. An entry with
                        ' an original name matches on OrigColumnName and FilterColumn together.
                        If (macColumns(lColumn).ColumnName = Trim(asColumns(1, lReorderColumn)) And Trim(asColumns(27, lReorderColumn)) = vbNullString) _
                        Or _
                        (macColumns(lColumn).OrigColumnName = Trim(asColumns(27, lReorderColumn)) And _
                        Trim(asColumns(27, lReorderColumn)) <> vbNullString And macColumns(lColumn).FilterColumn = Trim(asColumns(17, lReorderColumn))) Then
                            SortedColumnArray(lColumn, 1) = lColumn
                            SortedColumnArray(lColumn, 2) = lReorderColumn
                            bFoundColumn = True
                            Exit For
                        End If
                    Else
                        If lReorderColumn <= UBound(asColumns, 2) Then
                            ' An entry with an alias matches only on ColumnAlias.
                            If macColumns(lColumn).ColumnAlias = Trim(asColumns(28, lReorderColumn)) Then
                                SortedColumnArray(lColumn, 1) = lColumn
                                SortedColumnArray(lColumn, 2) = lReorderColumn
                                bFoundColumn = True
                                Exit For
                            End If
                        End If
                    End If
                Else
                    Exit For
                End If
            Next lReorderColumn
            If Not bFoundColumn Then
                SortedColumnArray(lColumn, 1) = lColumn
                SortedColumnArray(lColumn, 2) = -1
            End If
        Next lColumn

        Erase macReorderedColumns
        ReDim macReorderedColumns(UBound(macColumns))

        lNewColumn = 0
        lUBound = 0
        ' Fills each target position p with the first column matched to entry p. In the example,
        ' p=1 takes C and p=2 takes A.
        For lColumn = 1 To UBound(macColumns)
            lLBound = -1
            For lReorderColumn = 1 To UBound(SortedColumnArray)
                bFoundColumn = False
                If lColumn = CDbl(SortedColumnArray(lReorderColumn, 2)) Then
                    lLBound = lReorderColumn
                    lNewColumn = lNewColumn + 1
                    macReorderedColumns(lNewColumn) = New MITAREXReportColumns()
                    macReorderedColumns(lNewColumn) = macColumns(lLBound)
                    bFoundColumn = True
                    Exit For
                End If
            Next lReorderColumn

            ' The first position that has no match takes all unmatched columns past lUBound in
            ' their old order, and lUBound keeps any of them from being added twice. In the
            ' example, p=3 takes B and D, and p=4 adds nothing.
            If Not bFoundColumn Then
                For lReorderColumn = 1 To UBound(SortedColumnArray)
                    If CDbl(SortedColumnArray(lReorderColumn, 2)) = -1 And lReorderColumn > lUBound Then
                        lNewColumn = lNewColumn + 1
                        lLBound = lReorderColumn
                        macReorderedColumns(lNewColumn) = New MITAREXReportColumns()
                        macReorderedColumns(lNewColumn) = macColumns(lLBound)
                        lUBound = lReorderColumn
                    End If
                Next lReorderColumn
            End If
        Next lColumn

        ' When two columns matched the same entry, only the first was placed, so the count falls
        ' short. This pass appends each column whose DataColumn is still missing.
        If lNewColumn <> UBound(macColumns) Then
            For lColumn = 1 To UBound(macColumns)
                bFoundColumn = False
                For lReorderColumn = 1 To lNewColumn
                    If macColumns(lColumn).DataColumn = macReorderedColumns(lReorderColumn).DataColumn Then
                        bFoundColumn = True
                        Exit For
                    End If
                Next lReorderColumn

                If Not bFoundColumn Then
                    lNewColumn = lNewColumn + 1
                    macReorderedColumns(lNewColumn) = New MITAREXReportColumns()
                    macReorderedColumns(lNewColumn) = macColumns(CInt(SortedColumnArray(lColumn, 1)))
                End If
            Next lColumn
        End If

        ' Copies the new order back over macColumns, position by position.
        For lColumn = 1 To UBound(macReorderedColumns)
            macColumns(lColumn) = macReorderedColumns(lColumn)
        Next lColumn

' Both the normal path and the error path end here, so ReRaiseError runs in either case.
PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessReorderColumns")
        Resume PROC_EXIT
    End Sub
#End Region

End Class
