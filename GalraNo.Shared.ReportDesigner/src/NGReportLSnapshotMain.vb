' Saves report snapshots and reopens them for viewing. SaveSnapshot picks a description and hands
' the snapshot to the serializer. LoadReportSnapshotForm shows one shared viewer form, and the
' viewer's callback runs SetAndLoadSnapshot. Loading reads the snapshot by ID and keeps only the
' stored rows for practices the user may reach. When location limits are on, it also keeps only
' the user's preferred locations. It then copies the snapshot into a SydeNia form and runs it if
' the report type passes a permission check. The practice-ID fields and the blocked flag are
' shared by these private steps and cleared after each load.
Imports System.Text

Public Class NGReportLSnapshotMain

    Private gcMisc As Epm.Components.Misc.MITAREXMisc
    Private gcODBC As Epm.Components.Odbc.NGEPMCDB
    ''' <summary>
    ''' Optional second connection object, only passed on to the SydeNia form built in LoadSnapshot.
    ''' </summary>
    Private gcODBCRS As Epm.Components.Odbc.NGEPMCDB
    Private gcPlaybook As Epm.Components.Playbook.MITAREXPlayBook
    Private gcEventSettings As Epm.Components.EventSettings.MITAREXEventSettings
    Private gcSecurity As Epm.Components.Security.MITAREXSecurity

    ''' <summary>
    ''' Replaced by the serializer's result on every load; the filter methods then overwrite its
    ''' SQLData in place.
    ''' </summary>
    Private moSnapshot As New [Shared].ReportSnapshot.NGSnapshot
    ''' <summary>
    ''' Created once in the constructor and reused, so each Show redisplays the same instance and
    ''' the same EventCallback source.
    ''' </summary>
    Private mFrmSnapshots As [Shared].ReportSnapshot.frmSnapshotViewer
    Private moSnapshotSerializer As [Shared].ReportSnapshot.NGSnapshotSerializer

    Private msReportID As String = Nothing
    ''' <summary>
    ''' Decides whether SaveSnapshot calls the serializer: the dialog's result in interactive mode,
    ''' forced True in silent mode.
    ''' </summary>
    Private mbIsSavingSnapshot As Boolean = False
    Private mbIsSnapshotFormOpen As Boolean = False

    ''' <summary>
    ''' Result array of the practice query; column 1 of each row holds a practice ID. It stays
    ''' Nothing when GetUserRptPracticeAccess leaves early, and that skips practice filtering.
    ''' </summary>
    Private masUserAccessPracticeIds As String(,) = Nothing
    ''' <summary>
    ''' Practice IDs from security, reformatted so they sit inside an SQL IN list; reused by the
    ''' location query.
    ''' </summary>
    Private msUserAccessPracticeIds As String = Nothing
    ''' <summary>
    ''' Set by FilterPrefLocationsSnapshots when a summary report has no location column; stops
    ''' LoadSnapshot from opening the form.
    ''' </summary>
    Private mbIsBlockedFormUser As Boolean = False

#Region "Properties"

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Only oMisc and oODBC are required, but LoadSnapshot uses gcSecurity members directly, so
    ''' loading needs oSecurity as well. The viewer and serializer are built here and share the same
    ''' Misc and ODBC objects.
    ''' </summary>
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, _
                    ByVal oODBC As Epm.Components.Odbc.NGEPMCDB, _
                    Optional ByVal oODBCRS As Epm.Components.Odbc.NGEPMCDB = Nothing, _
                    Optional ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook = Nothing, _
                    Optional ByVal oEventSettings As Epm.Components.EventSettings.MITAREXEventSettings = Nothing, _
                    Optional ByVal oSecurity As Epm.Components.Security.MITAREXSecurity = Nothing)
        '*****************************************************

        gcMisc = oMisc
        gcODBC = oODBC
        gcODBCRS = oODBCRS
        gcPlaybook = oPlaybook
        gcEventSettings = oEventSettings
        gcSecurity = oSecurity

        mFrmSnapshots = New [Shared].ReportSnapshot.frmSnapshotViewer(gcMisc, gcODBC, gcSecurity)
        moSnapshotSerializer = New [Shared].ReportSnapshot.NGSnapshotSerializer(gcMisc, gcODBC)

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The description comes from the Save As dialog or the caller, falling back to sReportName.
    ''' For example, if the user leaves the Save As name blank, the report name is used as the
    ''' description.
    ''' </summary>
    Public Sub SaveSnapshot(ByVal oSnapshot As [Shared].ReportSnapshot.NGSnapshot, _
                            ByVal sReportName As String, _
                            Optional ByVal sBBPreportDescription As String = Nothing)
        '*****************************************************
        Dim sReportDesc As String = Nothing

        If Not gcMisc.SilentMode Then

            Dim oFrmSaveSnapshotAs As [Shared].ReportSnapshot.frmSaveSnapshotAs = New [Shared].ReportSnapshot.frmSaveSnapshotAs()
            ' Go's Boolean result alone decides whether anything is saved; the name is read even
            ' when Go returns False.
            mbIsSavingSnapshot = oFrmSaveSnapshotAs.Go()

            ' "Save As" is what is passed into SaveReport()
            If String.IsNullOrEmpty(oFrmSaveSnapshotAs.SaveAsName) Then
                sReportDesc = sReportName
            Else
                sReportDesc = oFrmSaveSnapshotAs.SaveAsName
            End If

        Else
            ' In silent mode no dialog is shown, so every call saves and the caller's description
            ' is used if it is not empty.
            mbIsSavingSnapshot = True

            If String.IsNullOrEmpty(sBBPreportDescription) Then
                sReportDesc = sReportName
            Else
                sReportDesc = sBBPreportDescription
            End If

        End If

        If mbIsSavingSnapshot = True Then
            moSnapshotSerializer.SaveReport(oSnapshot, sReportName, sReportDesc)
        End If

    End Sub

    ''' <summary>
    ''' The flag is set on each pass but the loop exits on a match, so it ends True only when a form
    ''' with that Name is already open.
    ''' </summary>
    Public Sub LoadReportSnapshotForm()
        '*****************************************************

        For Each frmOpen As Form In Application.OpenForms
            If frmOpen.Name.Equals("frmSnapshotViewer") Then
                mbIsSnapshotFormOpen = True
                Exit For
            Else
                mbIsSnapshotFormOpen = False
            End If
        Next

        If Not mbIsSnapshotFormOpen Then

            ' Removing before adding keeps exactly one subscription. Otherwise each reopen of the
            ' shared viewer would add another handler and load the snapshot once per handler.
            RemoveHandler mFrmSnapshots.EventCallback, AddressOf SetAndLoadSnapshot
            AddHandler mFrmSnapshots.EventCallback, AddressOf SetAndLoadSnapshot

            mFrmSnapshots.Show()
        End If

    End Sub

    ''' <summary>
    ''' Runs when the viewer raises EventCallback. A Nothing or empty ReportId means nothing was
    ''' chosen, so no load happens.
    ''' </summary>
    Public Sub SetAndLoadSnapshot()
        '*****************************************************

        msReportID = mFrmSnapshots.ReportId

        If Not String.IsNullOrEmpty(msReportID) Then
            LoadSnapshot()
        End If

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The order matters: load the snapshot, fetch the practice list, filter by practice, then
    ''' filter by location and set the block flag, and finally check security and run. The fields
    ''' these steps share are cleared at the end.
    ''' </summary>
    Private Sub LoadSnapshot()
        '*****************************************************
        Dim bIsSummaryReport As Boolean

        ' The form is built before the checks and is simply dropped if the user is blocked or
        ' fails the security check.
        Dim frm1 As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlaybook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        bIsSummaryReport = False

        moSnapshot = moSnapshotSerializer.LoadReport(msReportID)

        'Report Practice 
        GetUserRptPracticeAccess()

        ' Nothing here means the report type had no practice permission mapping, so the rows are
        ' left as loaded.
        If Not masUserAccessPracticeIds Is Nothing Then
            FilterUserRptPacticeAccess()
        End If

        ' Location limiting applies only when security enables it, and never to the two task
        ' reports named here.
        If gcSecurity.LimitEPMReportLocations And Not (moSnapshot.RptProperties.ReportOrigName = "Task Approval" Or moSnapshot.RptProperties.ReportOrigName = "Task Details") Then
            ' A report counts as a summary if it is Totals Only or its original name is in this
            ' fixed list. For summaries, FilterPrefLocationsSnapshots may block viewing.
            If moSnapshot.RptProperties.ReportTotalsOnly Or (moSnapshot.RptProperties.ReportOrigName = "Monthly Changes in A/R - Primary Payer" Or _
                            moSnapshot.RptProperties.ReportOrigName = "Monthly Changes in A/R" Or moSnapshot.RptProperties.ReportOrigName = "Service Item Summary With Extended Amt And Transactions" Or _
                            moSnapshot.RptProperties.ReportOrigName = "Service Item Summary With Transactions Source" Or moSnapshot.RptProperties.ReportOrigName = "Transaction Summary - Primary Payer" Or _
                            moSnapshot.RptProperties.ReportOrigName = "Transaction Summary With Transaction Code - Primary Payer" Or moSnapshot.RptProperties.ReportOrigName = "Transaction Summary" Or _
                            moSnapshot.RptProperties.ReportOrigName = "Transaction Summary With Transaction Code" Or moSnapshot.RptProperties.ReportOrigName = "Receivable Analysis By Age" Or _
                            moSnapshot.RptProperties.ReportOrigName = "Receivable Analysis By Month" Or moSnapshot.RptProperties.ReportOrigName = "Receivable Analysis By Type") Then
                bIsSummaryReport = True
            End If

            FilterPrefLocationsSnapshots(bIsSummaryReport)
        End If

        If mbIsBlockedFormUser = False Then
            With frm1
                .IsSnapshot = True
                .RptDesignerMode = moSnapshot.RDMode
                .AutoFlow = moSnapshot.AutoFlow
                .ButtonType = moSnapshot.ButtonType
                .Header = moSnapshot.Header
                .Footer = moSnapshot.Footer
                .ReportName = moSnapshot.ReportName
                .SetSnapshotColumns(moSnapshot.Columns)
                .ReportProperties = moSnapshot.RptProperties
                .Addendum = moSnapshot.Addendum
                .Snapshot = moSnapshot
            End With

            ' ReportType is passed as a Byte and matched against the report type constants; the
            ' run is recorded as last-run-by only when the check passes.
            If CheckReportSecurity(frm1.ReportProperties.ReportType) = True Then
                moSnapshotSerializer.UpdateLastRanBy(msReportID)
                frm1.Go()
            Else
                gcMisc.ShowMessageBox("You do not have the proper security access level to run this report.", vbOKOnly + MsgBoxStyle.Exclamation, "")
                frm1 = Nothing
            End If
        Else
            gcMisc.ShowMessageBox("Your Preferred location access prevents you from viewing a Totals Only or Summary Report without a location column ", vbOKOnly + MsgBoxStyle.Exclamation, "")
        End If

        ' These fields belong to a single load, so they are cleared here to keep one load's
        ' practices or block state from leaking into the next.
        masUserAccessPracticeIds = Nothing
        msUserAccessPracticeIds = Nothing
        mbIsBlockedFormUser = False

    End Sub

    ''' <summary>
    ''' Maps the snapshot's report type to one permission operation and queries which of that
    ''' operation's practices the user's security groups reach. Types not listed exit early, leaving
    ''' both practice fields Nothing.
    ''' </summary>
    Private Sub GetUserRptPracticeAccess()
        Dim oTransType As New Epm.Components.Odbc.MITAREXTransType
        Dim recordsReturned As Short
        Dim shRetVal As Short
        Dim recordCount As Integer, nPermPosObj As Integer
        Dim sCriteria As StringBuilder

        Select Case moSnapshot.RptProperties.ReportType
            Case Epm.Components.Reports.Misc.ReportTypes.FinancialReport, _
                Epm.Components.Reports.Misc.ReportTypes.FinancialSummary
                nPermPosObj = Epm.Components.Security.PermPosOperation.FinancialReferredFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.ARAnalysis, _
                Epm.Components.Reports.Misc.ReportTypes.FormB
                nPermPosObj = Epm.Components.Security.PermPosOperation.ARFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.TransactionListing
                nPermPosObj = Epm.Components.Security.PermPosOperation.TransListingFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.InfoRecordListing
                nPermPosObj = Epm.Components.Security.PermPosOperation.IRListingFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.HospClaimsList
                nPermPosObj = Epm.Components.Security.PermPosOperation.HospClaimsListFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.PhySummary
                nPermPosObj = Epm.Components.Security.PermPosOperation.PhyClaimFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.ProviderSummary
                nPermPosObj = Epm.Components.Security.PermPosOperation.PhyClaimFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.CdmCodeLookup
                nPermPosObj = Epm.Components.Security.PermPosOperation.CDMCodesFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.PlaybookListings
                ' For playbook listings the permission depends on the report name; any other name
                ' leaves nPermPosObj at its default of 0.
                If moSnapshot.RptProperties.ReportName = "Provider Number Listing" Then
                    nPermPosObj = Epm.Components.Security.PermPosOperation.PhyClaimFromTaskDetails
                ElseIf moSnapshot.RptProperties.ReportName = "UB92 Payer/Location Information" Then
                    nPermPosObj = Epm.Components.Security.PermPosOperation.PayerLocationFromTaskDetails
                End If
            Case Epm.Components.Reports.Misc.ReportTypes.TaskReport
                nPermPosObj = Epm.Components.Security.PermPosOperation.TaskDetailsFromTaskDetails
            Case Epm.Components.Reports.Misc.ReportTypes.TaskApproval
                nPermPosObj = Epm.Components.Security.PermPosOperation.TaskApprovalFromTaskDetails
            Case Else
                Exit Sub
        End Select
        'Get the RPT preferred practices of the logged in user
        msUserAccessPracticeIds = gcSecurity.GetPracticesByOperation(nPermPosObj, gcMisc.User)
        ' Quotes are doubled first, then each ", " separator becomes "', '". With the outer quotes
        ' added below, a list such as 12, 15 becomes ('12', '15').
        msUserAccessPracticeIds = Replace(msUserAccessPracticeIds, "'", "''")
        msUserAccessPracticeIds = Replace(msUserAccessPracticeIds, ", ", "', '")

        sCriteria = New System.Text.StringBuilder(String.Empty)
        sCriteria.Append(" WHERE ux.user_id = ")
        sCriteria.Append(CInt(gcMisc.User))
        sCriteria.Append(" AND ux.group_id = sg.group_id ")
        sCriteria.Append(" AND sg.practice_id = p.practice_id")
        sCriteria.Append(" AND (p.delete_ind IS NULL OR p.delete_ind  <> 'Y')")
        ' The user ID is converted with CInt before it is appended, so only a number is placed in
        ' the text.
        sCriteria.Append(" AND sg.practice_id = p.practice_id")

        sCriteria.Append(" AND sg.practice_id IN")
        sCriteria.Append(" ('")
        sCriteria.Append(msUserAccessPracticeIds)
        sCriteria.Append("')")


        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "user_group_xref ux, security_groups sg, practice p "
            .Columns = "sg.practice_id"
            .Where = sCriteria.ToString
            ' The GROUP BY goes through OrderBy so each practice ID appears once in the result.
            .OrderBy = "GROUP BY sg.practice_id"
        End With

        ' Rows are loaded into masUserAccessPracticeIds, and the status code is passed to
        ' gcMisc.Process.
        shRetVal = gcMisc.Process(gcODBC.DBLoadArray(oTransType, masUserAccessPracticeIds, recordsReturned, recordCount, Nothing))

        oTransType = Nothing
    End Sub

    ''' <summary>
    ''' Keeps only the snapshot rows whose practice value is in the user's allowed list or is empty.
    ''' It does nothing if there is no practice column or no allowed practice rows.
    ''' </summary>
    Private Sub FilterUserRptPacticeAccess()
        '*****************************************************
        Dim moSQLData As String(,) = Nothing
        Dim column As Integer = 0 'Determine if delete row from Recordset.Data
        Dim PracticeColumn_flag As Boolean = False
        Dim i As Integer
        Dim k As Integer 'Keep reference of new inserted rows
        Dim m1 As Integer
        Dim m2 As Integer

        'Chceck to see if the practice column is requested
        For i = 1 To UBound(CType(moSnapshot.Columns, Object))
            If CType(moSnapshot.Columns(i), Object).Key.Contains("practice_id") Then
                column = i
                PracticeColumn_flag = True
                Exit For
            End If
        Next

        'IF find Practice Column with values from moSnapshot.SQLData
        If (PracticeColumn_flag = True) AndAlso (UBound(masUserAccessPracticeIds, 2) > 0) Then
            ' The buffer has the same size as the source; k is the next output row and starts at
            ' 1, matching the source's row numbering.
            ReDim moSQLData(UBound(moSnapshot.SQLData, 1), UBound(moSnapshot.SQLData, 2))
            k = 1

            'Double For to compare every row from moSnapshot.SQLData against
            '   every row from masUserAccessPracticeIds (UserAccessPracticeIds)
            'IF they have the same practiceID the insert all row from moSnapshot.SQLData to moSQLData
            For m1 = 1 To UBound(moSnapshot.SQLData, 2)
                For m2 = 1 To UBound(masUserAccessPracticeIds, 2)
                    ' A row is copied on its first match or when its practice cell is empty; Exit
                    ' For stops a row from being copied twice. For example, rows with practice 12,
                    ' 99 and empty, checked against allowed {12}, keep rows 1 and 3, so k ends at
                    ' 3.
                    If moSnapshot.SQLData(column, m1) = masUserAccessPracticeIds(1, m2) _
                        Or String.IsNullOrEmpty(moSnapshot.SQLData(column, m1)) Then
                        For i = 0 To UBound(moSnapshot.SQLData, 1)
                            moSQLData(i, k) = moSnapshot.SQLData(i, m1)
                        Next
                        k += 1
                        Exit For
                    End If
                Next
            Next

            'Recize the moSQLData to save memory
            ReDim Preserve moSQLData(UBound(moSQLData, 1), k - 1)

            'Insert the moSQLData results to moSnapShot.SQLData
            moSnapshot.SQLData = moSQLData
            'Release the moSQLData variable from memory
            moSQLData = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Does two separate jobs. For summary reports it sets mbIsBlockedFormUser unless a
    ''' location_name column exists on a report that is not Totals Only. If a location_id column
    ''' exists, it keeps only the rows at the user's preferred locations.
    ''' </summary>
    Private Sub FilterPrefLocationsSnapshots(ByVal bIsSummaryReport As Boolean)
        '****************************************************
        Dim sLocationAccess As String(,) = Nothing
        Dim moSQLData As String(,) = Nothing
        Dim oTransType As New Epm.Components.Odbc.MITAREXTransType
        Dim recordsReturned As Short = Nothing
        Dim recordCount As Integer = 0
        Dim shRetVal As Short
        Dim column As Integer = 0
        Dim bLocFilter As Boolean = False
        Dim i As Integer
        Dim k As Integer
        Dim m1 As Integer
        Dim m2 As Integer
        Dim sbPref As StringBuilder

        ' A summary report starts blocked; only a report that is not Totals Only can be unblocked,
        ' by having a location_name column.
        If bIsSummaryReport Then
            mbIsBlockedFormUser = True
            If moSnapshot.RptProperties.ReportTotalsOnly = False Then
                For i = 1 To UBound(CType(moSnapshot.Columns, Object))
                    If CType(moSnapshot.Columns(i), Object).Key = "location_name" Then
                        column = i
                        mbIsBlockedFormUser = False 'This column is available for the Totals Only Report
                        Exit For
                    End If
                Next
            End If
        End If

        ' This search also sets column, so the location_id index replaces any location_name index
        ' found above. Without a location_id column no rows are filtered.
        For i = 1 To UBound(CType(moSnapshot.Columns, Object))
            If CType(moSnapshot.Columns(i), Object).Key = "location_id" Then
                column = i
                bLocFilter = True
                Exit For
            End If
        Next

        If bLocFilter Then

            ' Preferred locations are limited to the practices found by GetUserRptPracticeAccess
            ' and to this user's preference rows that are not marked deleted.
            sbPref = New System.Text.StringBuilder(String.Empty)
            sbPref.Append(" INNER JOIN practice_location_xref lx ON lx.location_id = lm.location_id")
            sbPref.Append(" INNER JOIN user_location_preferences ulp ON (lx.practice_id = ulp.practice_id AND ulp.location_id = lm.location_id)")
            sbPref.Append(" WHERE lx.practice_id IN ")
            sbPref.Append("('")
            sbPref.Append(msUserAccessPracticeIds)
            sbPref.Append("')")
            sbPref.Append(" AND ulp.user_id = ")
            sbPref.Append(gcMisc.User)
            sbPref.Append(" AND ulp.delete_ind <> 'Y'")

            With oTransType
                .Init()
                .Trans = "SELECT "
                .Table = "location_mstr lm "
                .Columns = "lm.location_id "
                .Where = sbPref.ToString
            End With

            shRetVal = gcODBC.DBLoadArray(oTransType, sLocationAccess, recordsReturned, recordCount, Nothing)

            ' When the location query returns no rows, SQLData is left as it was instead of being
            ' emptied.
            If recordCount > 0 Then
                ReDim moSQLData(UBound(moSnapshot.SQLData, 1), UBound(moSnapshot.SQLData, 2))
                k = 1
                For m1 = 1 To UBound(moSnapshot.SQLData, 2)
                    For m2 = 1 To UBound(sLocationAccess, 2)
                        ' The match rules are the same as in the practice filter: first matching
                        ' location or an empty cell keeps the row, and each row is copied once.
                        If moSnapshot.SQLData(column, m1) = sLocationAccess(1, m2) _
                            Or String.IsNullOrEmpty(moSnapshot.SQLData(column, m1)) Then
                            For i = 0 To UBound(moSnapshot.SQLData, 1)
                                moSQLData(i, k) = moSnapshot.SQLData(i, m1)
                            Next
                            k += 1
                            Exit For
                        End If
                    Next
                Next

                ReDim Preserve moSQLData(UBound(moSQLData, 1), k - 1)

                moSnapshot.SQLData = moSQLData

                moSQLData = Nothing
            End If
        End If

        oTransType = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only if control reaches the end. Each guarded type exits with False when its
    ''' one permission check fails. The listing types pass with no check, and an unknown type shows
    ''' a message and returns False.
    ''' </summary>
    Private Function CheckReportSecurity(ByVal yType As Byte) As Boolean
        '*****************************************************
        Dim bCanAccess As Boolean = False

        Select Case yType
            Case Epm.Components.Reports.Misc.ReportTypes.FinancialReport, _
                 Epm.Components.Reports.Misc.ReportTypes.FinancialSummary
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.FinancialReferredFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.ARAnalysis, _
                 Epm.Components.Reports.Misc.ReportTypes.FormB
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ARFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.TransactionListing
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.TransListingFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.InfoRecordListing
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.IRListingFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.HospClaimsList
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.HospClaimsListFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.CdmCodeLookup
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.CDMCodesFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.ProviderSummary
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ProviderSummaryFromTaskDetails) = False Then
                    Exit Function
                End If

            Case Epm.Components.Reports.Misc.ReportTypes.TaskReport
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.TaskDetailsFromTaskDetails) = False Then
                    Exit Function
                End If

            ' These listing report types need no permission check here and fall through to
            ' success.
            Case Epm.Components.Reports.Misc.ReportTypes.GeneralListing, Epm.Components.Reports.Misc.ReportTypes.PhySummary,
                 Epm.Components.Reports.Misc.ReportTypes.FileMaintenanceListing, Epm.Components.Reports.Misc.ReportTypes.PlaybookListings,
                 Epm.Components.Reports.Misc.ReportTypes.ClaimsListing, Epm.Components.Reports.Misc.ReportTypes.SchedulingListing,
                 Epm.Components.Reports.Misc.ReportTypes.AppointmentListing, Epm.Components.Reports.Misc.ReportTypes.ChargeListing,
                 Epm.Components.Reports.Misc.ReportTypes.PaymentListing, Epm.Components.Reports.Misc.ReportTypes.AdjustmentListing,
                 Epm.Components.Reports.Misc.ReportTypes.BatchListing, Epm.Components.Reports.Misc.ReportTypes.RecallListing,
                 Epm.Components.Reports.Misc.ReportTypes.ReferralListing, Epm.Components.Reports.Misc.ReportTypes.EncounterListing,
                 Epm.Components.Reports.Misc.ReportTypes.StatementListing, Epm.Components.Reports.Misc.ReportTypes.AlertSearch,
                 Epm.Components.Reports.Misc.ReportTypes.TCMDueDate, Epm.Components.Reports.Misc.ReportTypes.AuditListing,
                 Epm.Components.Reports.Misc.ReportTypes.EligibilityListing, Epm.Components.Reports.Misc.ReportTypes.DocumentListing,
                 Epm.Components.Reports.Misc.ReportTypes.WorkflowListing, Epm.Components.Reports.Misc.ReportTypes.IcsListing
                'do nothing

            Case Epm.Components.Reports.Misc.ReportTypes.TaskApproval
                If gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.TaskApprovalFromTaskDetails) = False Then
                    Exit Function
                End If

            ' Unknown types are refused, and the user sees the message with the contact text from
            ' gcMisc.
            Case Else
                gcMisc.ShowMessageBox("Report has an unknown report type and will not load." & vbCrLf & gcMisc.ErrorContactMsg, vbOKOnly + MsgBoxStyle.Exclamation, "")
                Exit Function

        End Select

        bCanAccess = True

        Return bCanAccess

    End Function

#End Region

End Class
