' Builds and shows an alert window for a chart, appointment, encounter, account, charge entry,
' payment entry or task. Chart-level and account-level rows come from patient_alerts, and system
' notices come from the ng_get_alert_msgs stored procedure. ShowAlerts is the entry point: it logs
' a significant event for chart and account access, checks a per-session cache of viewed sources,
' resolves the source to a work person ID and a work account ID, and then calls the Load methods,
' which append header and bullet entries to a fresh MITAREXAlerts list. Every query reuses the
' shared mcTrans object and writes its counts into the shared miNumCols and mlNumRows fields, so
' each count must be read before the next query runs. miDisplayAlerts and mbSystemHeaderAdded are
' reset by ShowAlerts and advanced by each entry added, which keeps each entry's zero-based list
' index one less than the running count.
#Region "Imports"

Imports System.Drawing
Imports System.Windows.Forms

Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents

#End Region

'-----------------------------------------------------------------------------
'
'   MITAREXSessionAlerts Component 
'   General: Function displays above alert boxes on screen.
'            
'            The following preferences that can be set to take alerts off the screen
'            completely are combined like this:
'
'                Practice Pref           User Pref               Result
'                  1512                  2007                    Y Y
'                  1512                  N                       N Y
'                  N                     2007                    Y N
'                  N                     N                       Y N
'
'   This component - MITAREXSessionAlerts - has the following base transactions:
'
'   1. ShowAlerts:
'                   Source id.
' 
'-----------------------------------------------------------------------------

Public Class MITAREXSessionAlerts
#Region "Private variables and constants - user overridable"

    ''' <summary>
    ''' Supplies the practice ID, enterprise ID, user, message box title and error reporting, and
    ''' wraps the status of every database call through Process.
    ''' </summary>
    Private mcMisc As MITAREXMisc
    ''' <summary>
    ''' Runs the queries and the stored procedure, formats today's date as YYYYMMDD for the
    ''' expiration filters, and answers the practice, user and enterprise preference checks.
    ''' </summary>
    Private mcODBC As NGEPMCDB

    Private meAlertsLevel As AlertsLevel
    ''' <summary>
    ''' Rows from the most recent LoadAlerts query, indexed (column, row) from 1; column 5 is the
    ''' subject and column 6 the description. Each LoadAlerts call overwrites it.
    ''' </summary>
    Private masAlertsData(,) As String
    ''' <summary>
    ''' Headers are counted as well. Each entry is added right after the increment, so the entry's
    ''' list index is this value minus one and its key is Str of this value.
    ''' </summary>
    Private miDisplayAlerts As Short                ' Set to number of alerts to display in AlertBox
    ''' <summary>
    ''' Set once the "System Alerts" header exists in the current run. ShowAlerts clears it just
    ''' before the system section, so that header is added at most once, ahead of the first system
    ''' entry.
    ''' </summary>
    Private mbSystemHeaderAdded As Boolean
    ''' <summary>
    ''' Person whose chart alerts and stored-procedure notices are loaded. An empty value skips the
    ''' whole patient section. The account lookups also compare the guarantor with it to produce the
    ''' name "Self".
    ''' </summary>
    Private msWorkPersonID As String
    ''' <summary>
    ''' Account whose alerts are loaded at account level; when it is empty, no account header or
    ''' account rows are added.
    ''' </summary>
    Private msWorkAccountID As String
    ''' <summary>
    ''' Filled only by the two AccountID lookups and cleared for account-type sources; AddHeader
    ''' shows it in parentheses in the account header.
    ''' </summary>
    Private msWorkAccountName As String 'Name of the Account holder NOT the patient.
    ''' <summary>
    ''' Column count written by every DBLoadArray and LoadSPResultsArray call in this class; each
    ''' query replaces the previous value.
    ''' </summary>
    Private miNumCols As Short
    ''' <summary>
    ''' Row count shared by every query in the class. Callers test it immediately after their own
    ''' query, because the next query overwrites it.
    ''' </summary>
    Private mlNumRows As Integer

    ''' <summary>
    ''' Chooses the header text in AddHeader: chart, account or system.
    ''' </summary>
    Private Enum AlertsLevel
        mmPatientLevel = 1
        mmAccountLevel = 2
        mmSystemLevel = 3
    End Enum

    ''' <summary>
    ''' Chooses the title and bullet image in LoadSystemAlert and LoadSystemAlerts. Some values have
    ''' a case in only one of the two methods: after care, unapplied payments, patient
    ''' responsibility and outsource appear only in LoadSystemAlerts. A value with no case there
    ''' gets detail text only.
    ''' </summary>
    Private Enum SystemAlertType
        mmExpired = 1
        mmCoManaged = 2
        mmBadDebt = 3
        mmFutureAppt = 4
        mmRecallAppt = 5
        mmNoShowAppt = 6
        mmWaitListAppt = 7
        mmAfterCare = 8
        mmTasks = 9
        mmPatientStatus = 10
        mmSlidingFee = 11
        mmEMRPendingCharges = 12
        mmUnappliedPmts = 13
        mmPrivacyNotice = 14
        mmOutsource = 15
        mmContactPref = 16
        mmPatientBalance = 17
        mmOpenCases = 18
        mmPercentOfPoverty = 19
        mmPatientResp = 20
        mmBadDebtZeroBln = 21
    End Enum

    ''' <summary>
    ''' Titles for system entries; LoadSystemAlerts uses literal text for several types instead, so
    ''' sliding fee shows "Sliding Fee" there but mmSlidingFeeTitle in LoadSystemAlert.
    ''' </summary>
    Private Const mmExpiredAlertTitle As String = "Patient Expired"
    Private Const mmCoManAlertTitle As String = "Patient Co-Managed"
    Private Const mmBadDebtAlertTitle As String = "Account Bad Debt"
    Private Const mmFutureApptAlertTitle As String = "Future Appointments"
    Private Const mmRecallApptAlertTitle As String = "Active Recall Plans"
    Private Const mmNoShowApptAlertTitle As String = "Cancelled/No Show Appointments"
    Private Const mmWaitListApptAlertTitle As String = "Active Wait List Items"
    Private Const mmTasksAlertTitle As String = "Tasks"
    Private Const mmPatientStatusTitle As String = "Patient Status"
    Private Const mmSlidingFeeTitle As String = "Sliding Fee Schedule"
    Private Const mmEMRPendingChargesTitle As String = "EHR Pending Charges"
    Private Const mmPrivacyNoticeTitle As String = "Privacy Notice"
    Private Const mmOutsourceTitle As String = "Outsourced Items"
    Private Const mmContactPrefTitle As String = "Telephone Numbers & E-mail"
    Private Const mmPatientBalanceTitle As String = "Enterprise Balance"
    Private Const mmOpenCasesTitle As String = "Open Cases"
    Private Const mmPOPTitle As String = "Percent Of Poverty"
    Private Const mmBadDebtZerobalanceAlertTitle As String = "Previous Bad Debt - Account"
#End Region
#Region "Object Declarations used in Component - Scope (Private to this file)"
    ''' <summary>
    ''' Keys of sources whose alerts were already considered this session, built by SourceViewed
    ''' from ID, type letter and newest alert timestamp; Clear replaces it with an empty collection.
    ''' </summary>
    Private mcViewedSources As Collection
    ''' <summary>
    ''' Created anew at each ShowAlerts run that gets past the cache check, so entries from an
    ''' earlier run never carry over; shown only when at least one entry was added.
    ''' </summary>
    Private moAlerts As MITAREXAlerts
#End Region
#Region "User Component Object Declarations - Scope (Available to components that instantiate this component)"
    ''' <summary>
    ''' Receives the temporary layer and event that LogSigEvents creates, saves and then removes.
    ''' </summary>
    Private moSigEvents As MITAREXSigEvents
    ''' <summary>
    ''' May be Nothing; LogSigEvents tests for that before resetting the station's current person.
    ''' </summary>
    Private moActiveStation As MITAREXActiveStation
#End Region
#Region "Component Object Declaration - Scope (Private to this file)"
    ''' <summary>
    ''' One transaction description reused by every query in the class; each query calls Init and
    ''' then sets its own table, columns, filter and formats.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
#End Region
#Region "Creators"
    ''' <summary>
    ''' Keeps the collaborators passed in and starts with an empty viewed-source cache, so the first
    ''' ShowAlerts call for any source is not skipped.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc,
        ByVal oODBC As NGEPMCDB,
        ByVal oSigEvents As MITAREXSigEvents,
        ByVal oActiveStation As MITAREXActiveStation)

        mcMisc = oMisc
        mcODBC = oODBC
        moSigEvents = oSigEvents
        moActiveStation = oActiveStation

        mcViewedSources = New Collection

    End Sub
#End Region

#Region "Users public methods"
    ''' <summary>
    ''' After this call, SourceViewed finds no key for any source, so the next ShowAlerts for each
    ''' source shows its alerts again, even when caching preferences apply.
    ''' </summary>
    Public Sub Clear()
        ' Desc: create a new blank collection so all known sources are forgotten
        mcViewedSources = Nothing
        mcViewedSources = New Collection
    End Sub

#End Region
#Region "Users private methods"

    ''' <summary>
    ''' Builds a key from the person or account ID, the letter C or A, and the newest row_timestamp
    ''' of that source's unexpired alerts. If the key is already cached it returns True; otherwise
    ''' it adds the key and returns False. Because the timestamp is part of the key, a changed alert
    ''' produces a new key and the alerts show again. Example: chart "P1" whose newest timestamp is
    ''' "T9" gives the key "P1CT9".
    ''' </summary>
    Private Function SourceViewed(ByVal sSourceID As String,
            ByVal eSourceType As SessionAlertsSourceType) As Boolean


        Dim i, iReturn As Short
        Dim sID As String = String.Empty
        Dim asPersonID As String
        ' Starts True so that every early Return below reports the source as already viewed.
        Dim bViewed As Boolean = True
        Dim asPatientAlert(,) As String = Nothing

        ' Task sources and any other type match no case here, leave sID empty, and reach the
        ' emptiness test below, which returns False.
        Select Case eSourceType
            Case SessionAlertsSourceType.mmSourceChart, SessionAlertsSourceType.mmSourceAppointment
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_alerts"
                    .Columns = "max(row_timestamp)"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                            "and source_id = '" & Replace(sSourceID, "'", "''") & "' " &
                            "and source_type = 'C' " &
                            "and (expiration_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' " & "OR expiration_date IS NULL OR expiration_date = '')"
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asPatientAlert, miNumCols, mlNumRows))
                ' When the query does not give exactly one row, nothing is cached and True is
                ' returned, so ShowAlerts skips this source whenever the cache check is in effect.
                If mlNumRows <> 1 Then Return bViewed
                ' Element (1, 1) is the first column of the first row, here the maximum timestamp,
                ' trimmed before it becomes part of the key.
                sID = sSourceID & "C" & Trim(asPatientAlert(1, 1))
            ' Account, charge entry and payment entry sources are all keyed as account-level
            ' alerts with type letter A, so these three screens share one cache entry per account.
            Case SessionAlertsSourceType.mmSourceAccount, SessionAlertsSourceType.mmSourceChargeEntry, SessionAlertsSourceType.mmSourcePaymentEntry
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_alerts"
                    .Columns = "max(row_timestamp)"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                            "and source_id = '" & Replace(sSourceID, "'", "''") & "' " &
                            "and source_type = 'A' " &
                            "and (expiration_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' " & "OR expiration_date IS NULL OR expiration_date = '')"
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asPatientAlert, miNumCols, mlNumRows))
                If mlNumRows <> 1 Then Return bViewed
                sID = sSourceID & "A" & Trim(asPatientAlert(1, 1))
            Case SessionAlertsSourceType.mmSourceEncounter
                ' An encounter is keyed by its person at chart level, giving the same key as
                ' opening that person's chart, so either path marks the other as viewed.
                asPersonID = PersonIDFromEncounterID(sSourceID)
                ' Without a single matching encounter row there is no person ID, and the encounter
                ' counts as viewed.
                If asPersonID = String.Empty Then Return bViewed
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_alerts"
                    .Columns = "max(row_timestamp)"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                            "and source_id = '" & Replace(asPersonID, "'", "''") & "' " &
                            "and source_type = 'C' " &
                            "and (expiration_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' " &
                            "OR expiration_date IS NULL OR expiration_date = '')"
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asPatientAlert, miNumCols, mlNumRows))
                If mlNumRows <> 1 Then Return bViewed
                sID = asPersonID & "C" & Trim(asPatientAlert(1, 1))
        End Select

        ' Reached with an empty key only by source types that no case above handles; those are
        ' reported as not viewed and are never cached.
        If String.IsNullOrEmpty(sID) Then Return False
        With mcViewedSources
            ' The Collection is indexed from 1; a linear scan compares each stored key with the
            ' new one.
            For i = 1 To CShort(.Count)
                If .Item(i) = sID Then Return bViewed
            Next i
            ' Runs only on the first sighting of this key, so a repeat call with unchanged alerts
            ' returns True from the loop above.
            .Add(sID)
        End With
        bViewed = False

        Return bViewed

    End Function

    ''' <summary>
    ''' Maps the task's source_type to a source-type code and fetches the linked ID from the
    ''' matching xref table. AA and EE give 2 with acct_id, BB gives 1 and CC gives 4 with
    ''' person_id, and DD gives 3 with encounter_id. An unknown type, or no task row at all, gives
    ''' 0. sSourceID is left as passed in when the xref table has no row.
    ''' </summary>
    Private Function GetTaskSourceType(ByVal sTaskID As String, ByRef sSourceID As String) As Short

        ' Desc: reading the record in tasks file relating
        '       to the task_id to find out source and source id
        '       for the task in context

        ' Parms: the source id found is returned in sSourceID
        '        by reference for access from the client

        Dim iReturn, iErr As Short
        Dim iSourceType As Short = 0
        Dim asTaskDetail(,) As String = Nothing

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "tasks"
            ' Only the first column, source_type, is read. The linked ID comes from the per-type
            ' xref queries below.
            .Columns = "source_type, source1_id, source2_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                    "and task_id = '" & Replace(sTaskID, "'", "''") & "'"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTaskDetail, miNumCols, mlNumRows))
        If mlNumRows > 0 Then
            ' Only the first row is examined if the task ID matches more than one.
            Select Case asTaskDetail(1, 1)
                Case "AA"
                    iErr = 2
                    'Do once we know the account the task is attached to
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "task_account_xref"
                        .Columns = "acct_id"
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                                "and task_id = '" & Replace(sTaskID, "'", "''") & "'"
                    End With
                    ' asTaskDetail and mlNumRows are overwritten by the xref query, so (1, 1)
                    ' below is the xref value, not the task's source type.
                    iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTaskDetail, miNumCols, mlNumRows))
                    If mlNumRows > 0 Then
                        sSourceID = asTaskDetail(1, 1)
                    End If
                Case "EE"
                    iErr = 2
                    'Do once we know the account the task is attached to
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "task_invoice_xref"
                        ' The EE case reads acct_id from the invoice xref and returns the same
                        ' code 2 as AA.
                        .Columns = "acct_id "
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                                "and task_id = '" & Replace(sTaskID, "'", "''") & "'"
                    End With
                    iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTaskDetail, miNumCols, mlNumRows))
                    If mlNumRows > 0 Then
                        sSourceID = asTaskDetail(1, 1)
                    End If
                Case "BB"
                    iErr = 1
                    'Do once we know the patient the task is attached to
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "task_patient_xref"
                        .Columns = "person_id "
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                                "and task_id = '" & Replace(sTaskID, "'", "''") & "'"
                    End With
                    iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTaskDetail, miNumCols, mlNumRows))
                    If mlNumRows > 0 Then
                        sSourceID = asTaskDetail(1, 1)
                    End If
                Case "CC"
                    iErr = 4
                    'Do once we know the appointment record the task is attached to
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "task_appointment_xref"
                        .Columns = "person_id "
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                                "and task_id = '" & Replace(sTaskID, "'", "''") & "'"
                    End With
                    iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTaskDetail, miNumCols, mlNumRows))
                    If mlNumRows > 0 Then
                        sSourceID = asTaskDetail(1, 1)
                    End If
                Case "DD"
                    iErr = 3
                    'Do once we know the patient_encounter the task is attached to
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "task_encounter_xref"
                        .Columns = "encounter_id "
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                                "and task_id = '" & Replace(sTaskID, "'", "''") & "'"
                    End With
                    iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTaskDetail, miNumCols, mlNumRows))
                    If mlNumRows > 0 Then
                        sSourceID = asTaskDetail(1, 1)
                    End If
                ' Code 0 makes ShowAlerts stop without showing anything.
                Case Else
                    iErr = 0
            End Select
            ' The code is returned even when the xref query found no row. ShowAlerts passes an
            ' empty sSrcID, so in that case it gets a non-zero type with an empty ID.
            iSourceType = iErr
        End If

        Return iSourceType

    End Function

    ''' <summary>
    ''' Loads the alerts for one source ID and type letter that are not flagged deleted and whose
    ''' expiration_date is today or later, blank or null, newest first, and appends them after a
    ''' level header. With no rows, nothing is added, not even the header. Example: two rows on an
    ''' empty list give the header at index 0 and the alerts at indexes 1 and 2, leaving
    ''' miDisplayAlerts at 3.
    ''' </summary>
    Private Sub LoadAlerts(ByVal sSourceIDToLoad As String,
            ByVal eSourceTypeToLoad As SessionAlertsSourceType,
            ByVal eAlertsLevel As AlertsLevel)

        Dim i As Short
        Dim bAlertHeader As Boolean = False
        Dim iReturn As Short
        Dim iIndex As Integer

        ' Desc: open table for this source id and source type
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "patient_alerts"
            .Columns = "practice_id, alert_id, source_id, source_type, subject, description"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' " &
                    "and source_id = '" & Replace(sSourceIDToLoad, "'", "''") & "' " &
                    "and source_type = '" & TypeAsString(eSourceTypeToLoad) & "' " &
                    "and (delete_ind <> 'Y' OR delete_ind IS NULL) " &
                    "and (expiration_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' " &
                    "OR expiration_date IS NULL OR expiration_date = '')"

            .OrderBy = "order by create_timestamp Desc "
            ' Column 6, the description, is loaded in binary format; its text becomes each
            ' bullet's detail.
            .FormatCol(6) = TransTypeFormat.mmOdbcBinary
        End With


        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masAlertsData, miNumCols, mlNumRows))
        ' Returning here before AddHeader is what keeps an empty level from showing a lone header.
        If mlNumRows < 1 Then Exit Sub

        With moAlerts
            For i = 1 To CShort(mlNumRows)
                If Not bAlertHeader Then
                    ' The account name is passed for both levels, but AddHeader uses it only for
                    ' the account level.
                    AddHeader(eAlertsLevel, msWorkAccountName)
                    bAlertHeader = True
                End If
                miDisplayAlerts = CShort(miDisplayAlerts + 1)
                ' Str of a positive number has a leading space, so keys look like " 4". Items are
                ' addressed by zero-based index instead, which relies on Add appending at the end.
                .Add(Str(miDisplayAlerts))
                iIndex = miDisplayAlerts - 1
                .Item(iIndex).BulletType = BulletTypeEnum.mmBullet
                .Item(iIndex).BulletImageName = "LISTALERT"
                .Item(iIndex).TitleForeColor = Color.Red
                ' The subject (column 5) becomes the title and the description (column 6) the
                ' detail, both for row i.
                .Item(iIndex).TitleText = masAlertsData(5, i)
                .Item(iIndex).DetailText = masAlertsData(6, i)
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Adds one bullet per array element, starting at index 1. Element 0 is the empty placeholder
    ''' that ShowAlerts creates with ReDim (0). Every bullet gets the same title and image. Example:
    ''' an array holding "", "a" and "b" adds two entries with details "a" and "b".
    ''' </summary>
    Private Sub LoadSystemAlerts(ByVal eSysAlertType As SystemAlertType,
            ByRef asDetailMsg() As String)
        'Desc: Add critical information that does not have alert information
        'associated with the info. EX: Future appointments.
        'This function opens the system header if it has not already been opened
        'in order to add system info.

        Dim i As Short
        Dim iIndex As Integer
        If Not mbSystemHeaderAdded Then
            AddHeader(AlertsLevel.mmSystemLevel, msWorkAccountName)
            mbSystemHeaderAdded = True
        End If
        ' An array with UBound 0 would still add the header above; ShowAlerts calls this only when
        ' UBound is greater than 0.
        For i = 1 To CShort(UBound(asDetailMsg))
            miDisplayAlerts = CShort(miDisplayAlerts + 1)
            With moAlerts
                .Add(Str(miDisplayAlerts))
                iIndex = miDisplayAlerts - 1
                .Item(iIndex).BulletType = BulletTypeEnum.mmBullet
                .Item(iIndex).TitleForeColor = Color.Red

                ' Types without a case here keep whatever defaults the new item has for title and
                ' image, and receive only detail text.
                Select Case eSysAlertType
                    Case SystemAlertType.mmAfterCare
                        .Item(iIndex).TitleText = "After Care"
                        .Item(iIndex).BulletImageName = "LISTAFTERCARE"
                    Case SystemAlertType.mmTasks
                        .Item(iIndex).TitleText = mmTasksAlertTitle
                        .Item(iIndex).BulletImageName = "LISTTASK"
                    Case SystemAlertType.mmSlidingFee
                        .Item(iIndex).TitleText = "Sliding Fee"
                        .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                    Case SystemAlertType.mmPercentOfPoverty
                        .Item(iIndex).TitleText = mmPOPTitle
                        .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                    Case SystemAlertType.mmPatientResp
                        .Item(iIndex).TitleText = "Patient Responsibility"
                        .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                    Case SystemAlertType.mmUnappliedPmts
                        .Item(iIndex).TitleText = "Unapplied Payments"
                        .Item(iIndex).BulletImageName = "LISTUNAPPLIEDALERT"
                    Case SystemAlertType.mmOutsource
                        .Item(iIndex).TitleText = mmOutsourceTitle
                        .Item(iIndex).BulletImageName = "ENCOUNTERBADDEBT"
                End Select

                .Item(iIndex).DetailText = asDetailMsg(i)
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Adds a single system bullet, first opening the system header if no earlier system entry in
    ''' this run has done so.
    ''' </summary>
    Private Sub LoadSystemAlert(ByVal eSysAlertType As SystemAlertType,
            ByVal sDetailMsg As String)

        'Desc: Add critical information that does not have alert information
        'associated with the info. EX: Future appointments.
        'This function opens the system header if it has not already been opened
        'in order to add system info.

        Dim iIndex As Integer
        If Not mbSystemHeaderAdded Then
            AddHeader(AlertsLevel.mmSystemLevel, msWorkAccountName)
            mbSystemHeaderAdded = True
        End If

        miDisplayAlerts = CShort(miDisplayAlerts + 1)
        ' Computed before Add; the new item lands at this index because the list already holds
        ' miDisplayAlerts minus one entries.
        iIndex = miDisplayAlerts - 1

        With moAlerts
            .Add(Str(miDisplayAlerts))
            .Item(iIndex).BulletType = BulletTypeEnum.mmBullet
            .Item(iIndex).TitleForeColor = Color.Red
            ' After care, unapplied payments and patient responsibility have no case here and
            ' would get detail text only.
            Select Case eSysAlertType
                Case SystemAlertType.mmExpired
                    .Item(iIndex).TitleText = mmExpiredAlertTitle
                    .Item(iIndex).BulletImageName = "LISTEXPIRED"
                Case SystemAlertType.mmCoManaged
                    .Item(iIndex).TitleText = mmCoManAlertTitle
                    .Item(iIndex).BulletImageName = "LISTCOMANAGED"
                Case SystemAlertType.mmBadDebt
                    .Item(iIndex).TitleText = mmBadDebtAlertTitle
                    .Item(iIndex).BulletImageName = "ENCOUNTERBADDEBT"
                Case SystemAlertType.mmFutureAppt
                    .Item(iIndex).TitleText = mmFutureApptAlertTitle
                    .Item(iIndex).BulletImageName = "LISTFUTURE"
                Case SystemAlertType.mmRecallAppt
                    .Item(iIndex).TitleText = mmRecallApptAlertTitle
                    .Item(iIndex).BulletImageName = "LISTRECALL"
                Case SystemAlertType.mmNoShowAppt
                    .Item(iIndex).TitleText = mmNoShowApptAlertTitle
                    .Item(iIndex).BulletImageName = "STOPSIGN"
                Case SystemAlertType.mmWaitListAppt
                    .Item(iIndex).TitleText = mmWaitListApptAlertTitle
                    .Item(iIndex).BulletImageName = "LISTWAITLIST"
                Case SystemAlertType.mmTasks
                    .Item(iIndex).TitleText = mmTasksAlertTitle
                    .Item(iIndex).BulletImageName = "LISTTASK"
                Case SystemAlertType.mmPatientStatus
                    .Item(iIndex).TitleText = mmPatientStatusTitle
                    .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                Case SystemAlertType.mmSlidingFee
                    .Item(iIndex).TitleText = mmSlidingFeeTitle
                    .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                Case SystemAlertType.mmEMRPendingCharges
                    .Item(iIndex).TitleText = mmEMRPendingChargesTitle
                    .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                Case SystemAlertType.mmPrivacyNotice
                    .Item(iIndex).TitleText = mmPrivacyNoticeTitle
                    .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                Case SystemAlertType.mmContactPref
                    .Item(iIndex).TitleText = mmContactPrefTitle
                    .Item(iIndex).BulletImageName = "LISTALERT"
                Case SystemAlertType.mmPatientBalance
                    .Item(iIndex).TitleText = mmPatientBalanceTitle
                    .Item(iIndex).BulletImageName = "PATIENTBALANCE"
                Case SystemAlertType.mmOpenCases
                    .Item(iIndex).TitleText = mmOpenCasesTitle
                    .Item(iIndex).BulletImageName = "CASEMANTINY"
                Case SystemAlertType.mmPercentOfPoverty
                    .Item(iIndex).TitleText = mmPOPTitle
                    .Item(iIndex).BulletImageName = "LISTPATIENTSTATUS"
                Case SystemAlertType.mmBadDebtZeroBln
                    .Item(iIndex).TitleText = mmBadDebtZerobalanceAlertTitle
                    .Item(iIndex).BulletImageName = "ENCOUNTERBADDEBTZEROBALANCESMALL"
            End Select
            .Item(iIndex).DetailText = sDetailMsg
        End With

    End Sub
    ''' <summary>
    ''' Appends a header entry with a 14-point header font, an empty title, and empty detail text in
    ''' a 1-point font, all coloured ActiveCaption. The level chooses the text. At account level a
    ''' non-empty name is added in parentheses, so "Self" gives "Account Alerts - Default Guarantor
    ''' (Self)".
    ''' </summary>
    Private Sub AddHeader(ByVal eLevel As AlertsLevel, Optional ByVal sAcctGuarName As String = "")
        Dim iIndex As Integer
        Dim oFont As Font
        miDisplayAlerts = CShort(miDisplayAlerts + 1)
        iIndex = miDisplayAlerts - 1
        With moAlerts
            .Add(Str(miDisplayAlerts))
            .Item(iIndex).BulletType = BulletTypeEnum.mmHeader
            ' Each FontChange call returns a new Font, so oFont is reassigned at every step and
            ' the result is written back to the item afterwards.
            oFont = .Item(iIndex).HeaderFont
            With oFont
                oFont = Compatibility.VB6.FontChangeName(oFont, "MS Sans Sarif")
                oFont = Compatibility.VB6.FontChangeBold(oFont, False)
                oFont = Compatibility.VB6.FontChangeItalic(oFont, False)
                oFont = Compatibility.VB6.FontChangeSize(oFont, 14)
            End With
            .Item(iIndex).HeaderFont = oFont

            .Item(iIndex).HeaderForeColor = SystemColors.ActiveCaption
            Select Case eLevel
                Case AlertsLevel.mmPatientLevel
                    .Item(iIndex).BulletText = "Chart Alerts"
                Case AlertsLevel.mmAccountLevel
                    ' In Visual Basic, comparing a String with Nothing by <> treats Nothing as an
                    ' empty string, so an empty name also takes the Else branch.
                    If sAcctGuarName <> Nothing Then
                        .Item(iIndex).BulletText = "Account Alerts - Default Guarantor (" & sAcctGuarName & ")"
                    Else
                        .Item(iIndex).BulletText = "Account Alerts"
                    End If
                Case AlertsLevel.mmSystemLevel
                    .Item(iIndex).BulletText = "System Alerts"
            End Select
            .Item(iIndex).TitleText = String.Empty
            ' The same four font steps are applied to the detail font, which ends at 1 point and
            ' carries empty text.
            oFont = .Item(iIndex).DetailFont
            With oFont
                oFont = Compatibility.VB6.FontChangeName(oFont, "MS Sans Sarif")
                oFont = Compatibility.VB6.FontChangeBold(oFont, False)
                oFont = Compatibility.VB6.FontChangeItalic(oFont, False)
                oFont = Compatibility.VB6.FontChangeSize(oFont, 1)
            End With
            .Item(iIndex).DetailFont = oFont

            .Item(iIndex).DetailForeColor = SystemColors.ActiveCaption
            .Item(iIndex).DetailText = String.Empty
        End With
        oFont = Nothing

    End Sub

    ''' <summary>
    ''' Returns "C" for a chart and "A" for every other type, including charge entry, payment entry
    ''' and encounter. These are the two letters this class filters patient_alerts.source_type on;
    ''' ShowAlerts passes only chart and account here.
    ''' </summary>
    Private Function TypeAsString(ByVal TypeEnumToConvert As SessionAlertsSourceType) As String
        ' Desc: This function will convert the type passed in to a string.
        '       Using this function will allow making future changes to be
        '       centralized and give accurate results, avoiding any mistakes.

        Dim sTypeString As String = "A"

        Select Case TypeEnumToConvert
            Case SessionAlertsSourceType.mmSourceAccount
                sTypeString = "A"
            Case SessionAlertsSourceType.mmSourceChart
                sTypeString = "C"
        End Select

        Return sTypeString

    End Function

    ''' <summary>
    ''' Returns the trimmed person_id when exactly one encounter row matches this practice and
    ''' enc_id. No match or several matches give an empty string.
    ''' </summary>
    Private Function PersonIDFromEncounterID(ByVal sIDToConvert As String) As String
        ' Desc:  This function will return the PersonID from the encounterID.
        ' Parms: Encounter ID

        Dim iReturn As Short
        Dim asTempArray(,) As String = Nothing

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "patient_encounter"
            .Columns = "person_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID &
                    "' AND enc_id = '" & Replace(sIDToConvert, "'", "''") & "'"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))

        If mlNumRows = 1 Then
            Return Trim(asTempArray(1, 1))
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Returns the account's guarantor ID only when the guarantor type is 'P'. An
    ''' employer-guaranteed account, or one with no single match, gives an empty string, so no chart
    ''' section is loaded from the account screen and LogSigEvents clears the station person.
    ''' </summary>
    Private Function PersonIDFromAccountID(ByVal sIDToConvert As String) As String
        'Desc: This function will return the PersonID if Guar_Type = "P"
        'Parms: Account ID

        Dim iReturn As Short
        Dim asTempArray(,) As String = Nothing

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "accounts"
            .Columns = "guar_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' AND " &
                "acct_id = '" & Replace(sIDToConvert, "'", "''") & "' AND " &
                "guar_type = 'P'"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))

        If mlNumRows = 1 Then
            Return Trim(asTempArray(1, 1))
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Joins the encounter to the account with the same guarantor and returns that account's
    ''' acct_id. sAccountName is set to the person's or employer's name, or to "Self" when the
    ''' guarantor is msWorkPersonID. An empty encounter ID returns an empty string without querying.
    ''' </summary>
    Private Function AccountIDFromEncounterID(ByVal sEncounterID As String, Optional ByRef sAccountName As String = "") As String
        'Desc: This function will return the AccountID if Guar_Type = "P"
        'or if Guar_Type is "E"
        'Parms: EncounterID


        Dim iReturn As Short
        Dim sID As String = String.Empty
        Dim sGuarType As String = String.Empty
        Dim sGuarID As String = String.Empty
        Dim asTempArray(,) As String = Nothing

        If String.IsNullOrEmpty(sEncounterID) Then
            Return sGuarID
        End If

        'Select the employer_id.  Join it with employer_mstr to get name if type is "E"
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "patient_encounter pe, accounts AC"
            .Columns = "ac.guar_id, ac.guar_type, ac.acct_id"
            .Where = "where pe.practice_id = '" & mcMisc.PracticeID &
                    "' AND pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND " &
                    "ac.practice_ID = pe.practice_id AND " &
                    "ac.guar_id = pe.guar_id AND " &
                    "ac.guar_type = pe.guar_type"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))

        ' With no row or several rows, the guarantor type stays empty. The Case Else below then
        ' shows the message and returns an empty string.
        If mlNumRows = 1 Then
            ' Column 1 is the guarantor ID, used for the name lookup. Column 3, acct_id, goes into
            ' the variable named sGuarID, which is what the function returns.
            sID = Trim(asTempArray(1, 1))
            sGuarType = Trim(asTempArray(2, 1))
            sGuarID = Trim(asTempArray(3, 1))
        End If

        Select Case sGuarType
            Case "P"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    .Columns = "first_name, middle_name, last_name"
                    .Where = "Where person_id = '" & Replace(sID, "'", "''") & "'"
                    .FormatCol(1) = 16  'TransTypeFormat.mmOdbcNameFormat
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))
                If mlNumRows = 1 Then
                    ' Only the first column is read, after the name format applied to column 1.
                    sAccountName = Trim(asTempArray(1, 1))
                End If

            Case "E"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "employer_mstr"
                    .Columns = "name"
                    .Where = "Where employer_id = '" & Replace(sID, "'", "''") & "'"
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))
                If mlNumRows = 1 Then
                    sAccountName = Trim(asTempArray(1, 1))
                End If

            ' Also reached when the join returned no single row, since the type is then empty.
            Case Else
                mcMisc.ShowMessageBox("Invalid account type - MMCSessionAlerts.AccountIDFromEncounterID", MsgBoxStyle.Exclamation, "")
                Return sGuarID
        End Select

        ' ShowAlerts sets msWorkPersonID for encounters only when the chart preference is on;
        ' otherwise it is empty and no guarantor matches it. Example: an encounter for person X
        ' whose account is guaranteed by X gives "Self".
        If msWorkPersonID = sID Then
            sAccountName = "Self"
        End If

        Return sGuarID

    End Function

    ''' <summary>
    ''' Finds the account whose guarantor matches the patient's, returns its acct_id and sets
    ''' sAccountName as AccountIDFromEncounterID does. Unlike that method, zero rows return an empty
    ''' string silently. Several rows leave the type empty and reach the message box.
    ''' </summary>
    Private Function AccountIDFromPersonID(ByVal sPersonID As String, Optional ByRef sAccountName As String = "") As String
        'Desc: This function will return the AccountID if Guar_Type = "P"
        'or if Guar_Type is "E"
        'Parms: PersonID

        Dim iReturn As Short
        Dim sID As String = String.Empty
        Dim sGuarType As String = String.Empty
        Dim sAcctID As String = String.Empty
        Dim asTempArray(,) As String = Nothing

        If String.IsNullOrEmpty(sPersonID) Then
            Return sAcctID
        End If

        'Select the employer_id.  Join it with employer_mstr to get name if type is "E"
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "patient pt, accounts AC"
            .Columns = "ac.guar_id, ac.guar_type, ac.acct_id"
            .Where = "where pt.practice_id = '" & mcMisc.PracticeID &
                    "' AND pt.person_id = '" & Replace(sPersonID, "'", "''") & "' AND " &
                    "ac.practice_ID = pt.practice_ID AND " &
                    "ac.guar_id = pt.guar_id AND " &
                    "ac.guar_type = pt.guar_type"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))

        ' Only exactly one row fills the three values; two or more rows fall through with them
        ' empty.
        Select Case mlNumRows
            Case 1
                sID = Trim(asTempArray(1, 1))
                sGuarType = Trim(asTempArray(2, 1))
                sAcctID = Trim(asTempArray(3, 1))
            Case 0
                Return sAcctID
        End Select

        Select Case sGuarType
            Case "P"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    .Columns = "first_name, middle_name, last_name"
                    .Where = "Where person_id = '" & Replace(sID, "'", "''") & "'"
                    .FormatCol(1) = 16  'TransTypeFormat.mmOdbcNameFormat
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))
                If mlNumRows = 1 Then
                    sAccountName = Trim(asTempArray(1, 1))
                End If
            Case "E"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "employer_mstr"
                    .Columns = "name"
                    .Where = "Where employer_id = '" & Replace(sID, "'", "''") & "'"
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))
                If mlNumRows = 1 Then
                    sAccountName = Trim(asTempArray(1, 1))
                End If
            Case Else
                mcMisc.ShowMessageBox("Invalid account type - MMCSessionAlerts.AccountIDFromPersonID", MsgBoxStyle.Exclamation, "")
                Return sAcctID
        End Select

        ' Replaces the looked-up name whenever the guarantor is the person already chosen as the
        ' work person.
        If msWorkPersonID = sID Then
            sAccountName = "Self"
        End If

        Return sAcctID

    End Function

#End Region

    ''' <summary>
    ''' Returns True only after the alert window has been shown; any other path returns False. Task
    ''' sources are resolved to their linked source, and the caller's sSourceID is restored at
    ''' CheckForAlerts. Every early exit jumps to that label, so the cursor is always reset there.
    ''' </summary>
    Public Function ShowAlerts(ByRef sSourceID As String,
            ByVal eSourceType As SessionAlertsSourceType,
            Optional ByVal bSkipCacheCheck As Boolean = False) As Boolean

        ' Desc: Generates calls to load information from the database and
        '       to display the information on the screen.

        ' Parms: Source ID of the record to check for alerts.
        '       It can be a patient_id, an account_id, or a task_id.

        ' Returns: Boolean value if alerts are displayed

        Dim iReturn As Short
        Dim i As Short
        ' List-type notices collect here. Each array starts as ReDim (0) with an empty element 0
        ' and grows by one per matching row, so UBound equals the number of messages.
        Dim asWork1(), asWork4(), asWork5() As String
        Dim asWork6(), asWork7(), asWork9(), asWork20() As String
        ' Each sWork variable holds one kind of single-valued notice from the stored procedure,
        ' mapped in the loop below; sWork19 instead carries the Y/N scheduling flag passed to it.
        Dim sWork1 As String = String.Empty
        Dim sWork2 As String = String.Empty
        Dim sWork3 As String = String.Empty
        Dim sWork4 As String = String.Empty
        Dim sWork5 As String = String.Empty
        Dim sWork6 As String = String.Empty
        Dim sWork7 As String = String.Empty
        Dim sWork8 As String = String.Empty
        Dim sWork9 As String = String.Empty
        Dim sWork10 As String = String.Empty
        Dim sWork11 As String = String.Empty
        Dim sWork12 As String = String.Empty
        Dim sWork13 As String = String.Empty
        Dim sWork14 As String = String.Empty
        Dim sWork15 As String = String.Empty
        Dim sWork16 As String = String.Empty
        Dim sWork17 As String = String.Empty
        Dim sWork18 As String = String.Empty
        Dim sWork19 As String = String.Empty
        Dim sWork20 As String = String.Empty
        Dim sWork21 As String = String.Empty
        Dim sSrcID As String = String.Empty
        Dim sSaveSourceID As String = String.Empty

        ' Any runtime error jumps to ShowAlertsError, which reports it and then runs the same
        ' cleanup as a normal exit.
        On Error GoTo ShowAlertsError

        ' An empty source returns False. sSaveSourceID is still empty here, so the caller's
        ' argument is set to an empty string on exit.
        If String.IsNullOrEmpty(sSourceID) Then GoTo CheckForAlerts

        Dim avAcctWorkList(,) As String = Nothing
        sSaveSourceID = sSourceID

        ' Only chart and account sources are logged. This happens before the cache check, so these
        ' calls log an event and reset the active station even when the alerts are then skipped.
        Select Case eSourceType
            Case SessionAlertsSourceType.mmSourceChart
                LogSigEvents("Chart accessed", EventIDConstants.mmMedicalRecIDAccessed, sSourceID)
            Case SessionAlertsSourceType.mmSourceAppointment

            Case SessionAlertsSourceType.mmSourceAccount
                LogSigEvents("Account accessed", EventIDConstants.mmAccountIDAccessed, sSourceID)
            Case SessionAlertsSourceType.mmSourceEncounter

            Case SessionAlertsSourceType.mmSourceChargeEntry

            Case SessionAlertsSourceType.mmSourceTask

            Case SessionAlertsSourceType.mmSourcePaymentEntry

        End Select

        System.Windows.Forms.Application.DoEvents()

        ' False is the result for every exit that does not reach the window below.
        ShowAlerts = False

        ' Determine if user wants to always see the alerts
        ' and if the user wants to see alerts more than once per session
        If Not bSkipCacheCheck And Not mcODBC.GetPracticePref(PreferenceKeyID.mmAlwaysDisplayAlerts) AndAlso
                Not mcODBC.GetUserPref(PreferenceKeyID.mmUserShowAlertsOnceInSession) AndAlso
                SourceViewed(sSourceID, eSourceType) Then
            ' SourceViewed is evaluated last and only when the earlier conditions hold. Because it
            ' records the key on first sight, a source enters the cache only when the caller
            ' allowed the check and both preferences are off.
            GoTo CheckForAlerts
        End If

        Cursor.Current = Cursors.WaitCursor

        ' A new list per run, so the counters reset below start from an empty window.
        moAlerts = New MITAREXAlerts(mcMisc, mcODBC)

        ' Cleared so that values from the previous source never leak into this run when a
        ' preference below leaves them unset.
        msWorkPersonID = String.Empty
        msWorkAccountID = String.Empty
        msWorkAccountName = String.Empty

        ' Index 0 of each array is a placeholder. LoadSystemAlerts starts at index 1, and the
        ' calls below require UBound above 0.
        ReDim asWork1(0)
        ReDim asWork9(0)
        ReDim asWork7(0)
        ReDim asWork6(0)
        ReDim asWork5(0)
        ReDim asWork20(0)
        ReDim asWork4(0)

        'If we have a task...we need the source_id so we can get the patient_id or account_id
        If eSourceType = SessionAlertsSourceType.mmSourceTask Then
            ' Replaces the task type with the linked source's code; sSrcID starts empty and
            ' receives the linked ID.
            eSourceType = CType(GetTaskSourceType(sSourceID, sSrcID), SessionAlertsSourceType)
            ' Code 0 means the task row or its type was not recognised.
            If eSourceType = 0 Then GoTo CheckForAlerts

            ' Determine if the user wants to see alerts more several times during the same session
            sSourceID = sSrcID
            ' Task-linked charts and encounters show alerts only with mmTaskAlertsFromChart;
            ' accounts need mmTaskAlertsFromAccount. Appointments go on to their own preference
            ' check in the next Select.
            If eSourceType = SessionAlertsSourceType.mmSourceChart Or eSourceType = SessionAlertsSourceType.mmSourceEncounter Then
                If Not mcODBC.GetPracticePref(PreferenceKeyID.mmTaskAlertsFromChart) Then
                    GoTo CheckForAlerts
                End If
            ElseIf eSourceType = SessionAlertsSourceType.mmSourceAccount Then
                If Not mcODBC.GetPracticePref(PreferenceKeyID.mmTaskAlertsFromAccount) Then
                    GoTo CheckForAlerts
                End If
            ElseIf eSourceType = SessionAlertsSourceType.mmSourceAppointment Then
                'OK - Don't Exit function - you will check again in the next case
            Else
                ' Any other resolved code ends the run without showing alerts.
                GoTo CheckForAlerts
            End If   'test for encounter, account, or appointment
        End If  'End task logic

        ' Each case fills msWorkPersonID and/or msWorkAccountID according to practice preferences.
        ' An ID left empty drops its section.
        Select Case eSourceType

            Case SessionAlertsSourceType.mmSourceChart
                ' Determine if user wants to see alerts from a chart
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsChart) Then
                    msWorkPersonID = sSourceID
                End If

                ' Either chart preference gives the same person ID, so one being on is enough for
                ' the chart section.
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowTaskAlertsChart) Then
                    msWorkPersonID = sSourceID
                End If

                'Only check to show work account alerts from chart...
                'Determine to see account alerts from a chart
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsAccountFromChart) Then
                    ' AccountIDFromPersonID compares the guarantor with msWorkPersonID to
                    ' choose the name "Self", so msWorkPersonID must be assigned before this
                    ' call. When neither chart preference above is on, it is still empty at this point.
                    msWorkAccountID = AccountIDFromPersonID(sSourceID, msWorkAccountName)
                End If

            Case SessionAlertsSourceType.mmSourceAppointment
                'Check the show alerts practice pref for Task's attached to Appointment.
                If mcODBC.GetPracticePref(PreferenceKeyID.mmTaskAlertsFromAppointment) Then
                    msWorkPersonID = sSourceID
                End If

                'Only check to show work account alerts from Appt...
                'Determine to see account alerts from a chart
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsAccountFromChart) Then
                    ' Appointments use the same chart preference for account alerts.
                    ' msWorkPersonID may already be set just above, so the guarantor can come back
                    ' as "Self".
                    msWorkAccountID = AccountIDFromPersonID(sSourceID, msWorkAccountName)
                End If

            Case SessionAlertsSourceType.mmSourceEncounter
                ' Determine if user wants to see alerts from encounter
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsEncounter) Then
                    ' The chart section for an encounter uses the encounter's person, looked up
                    ' here.
                    msWorkPersonID = PersonIDFromEncounterID(sSourceID)
                End If


                'Only check to show work account alerts from Enc...
                'Determine to see account alerts from the encounter screen
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsAccountFromEncounter) Then
                    ' msWorkPersonID is set just above only when mmShowAlertsEncounter is on;
                    ' otherwise "Self" cannot be produced.
                    msWorkAccountID = AccountIDFromEncounterID(sSourceID, msWorkAccountName)
                End If

            Case SessionAlertsSourceType.mmSourceAccount,
                    SessionAlertsSourceType.mmSourceChargeEntry,
                    SessionAlertsSourceType.mmSourcePaymentEntry
                ' Determine if user wants to see alerts from account
                '  **********************
                ' Restrict set to SessionAlertsSourceType.mmSourceAccount when creating
                ' the alert in the alert maintenance window

                ' Determine if user wants to see alerts from account
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsAccount) Then
                    ' Empty unless the account has a person guarantor, in which case that
                    ' guarantor's chart notices are loaded.
                    msWorkPersonID = PersonIDFromAccountID(sSourceID)

                End If
                'Determine to see account alerts from the account screen
                If mcODBC.GetPracticePref(PreferenceKeyID.mmShowAlertsAccountFromAccount) Then
                    ' The source is already an account ID, so no lookup is needed.
                    msWorkAccountID = sSourceID
                    msWorkAccountName = String.Empty 'If from account, no need to show account name since we know it's the default guar. name.

                End If

            ' Other source types show nothing and return False.
            Case Else
                msWorkPersonID = String.Empty
                msWorkAccountID = String.Empty
                msWorkAccountName = String.Empty
                GoTo CheckForAlerts

        End Select


        ' Restarts the entry count so that the first header added to the new list gets index 0.
        miDisplayAlerts = 0

        ' Patient section: chart alerts first, then stored-procedure notices, which are collected
        ' now and displayed after the account section.
        If Not String.IsNullOrEmpty(msWorkPersonID) Then
            ' Load information if practice preference is set to show alerts
            LoadAlerts(msWorkPersonID, SessionAlertsSourceType.mmSourceChart, AlertsLevel.mmPatientLevel)
            ' IIf returns Object; the Y or N chosen from the appointment preference is stored as a
            ' string and passed as pi_reference_scheduling_ind.
            sWork19 = IIf(mcODBC.GetPracticePref(PreferenceKeyID.mmAppointmentAlertsChart), "Y", "N")
            With mcTrans
                .Init()
                .Procedure.ProcedureName = "ng_get_alert_msgs"
                .Procedure.AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmOdbcString)
                .Procedure.AddParmVar("pi_src_person_id", (msWorkPersonID), TransTypeFormat.mmOdbcString)
                .Procedure.AddParmVar("pi_today", mcODBC.DBGetDateTime("YYYYMMDD"), TransTypeFormat.mmOdbcString)
                ' The view indicator is "S" when the original or task-resolved source is an
                ' appointment, and "C" otherwise.
                .Procedure.AddParmVar("pi_view_ind", IIf(eSourceType = SessionAlertsSourceType.mmSourceAppointment, "S", "C"), TransTypeFormat.mmOdbcString)
                .Procedure.AddParmVar("pi_reference_scheduling_ind", sWork19, TransTypeFormat.mmOdbcString)
                .Procedure.AddParmVar("pi_enterprise_id", mcMisc.EnterpriseID, TransTypeFormat.mmOdbcString)
                ' The current user is passed only when the enterprise task preference is on;
                ' otherwise the parameter is Nothing.
                If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmgluTask) Then
                    .Procedure.AddParmVar("pi_user_id", mcMisc.User, TransTypeFormat.mmOdbcString)
                Else
                    .Procedure.AddParmVar("pi_user_id", Nothing, TransTypeFormat.mmOdbcString)
                End If
                ' Column 2, the message text, is loaded in binary format.
                .FormatCol(2) = TransTypeFormat.mmOdbcBinary
            End With

            iReturn = mcMisc.Process(mcODBC.LoadSPResultsArray(mcTrans, avAcctWorkList, miNumCols, mlNumRows _
                , "TTng_get_alert_msgs1"))

            ' Each result row holds a code in column 1 and text in column 2. Codes not listed are
            ' ignored, and zero rows skip the loop.
            For i = 1 To CShort(mlNumRows)
                Select Case Trim(avAcctWorkList(1, i))
                    ' AC, TP, SF, PP, PR, UP and OC append to their arrays and show one bullet per
                    ' row.
                    Case "AC"
                        ReDim Preserve asWork1(UBound(asWork1) + 1)
                        asWork1(UBound(asWork1)) = Trim(avAcctWorkList(2, i))
                    Case "AR"
                        ' Single-valued codes such as AR keep only the last row received for that
                        ' code.
                        sWork2 = Trim(avAcctWorkList(2, i))
                    Case "AW"
                        sWork8 = Trim(avAcctWorkList(2, i))
                    ' BA and BP both fill the same bad-debt notice.
                    Case "BA", "BP"
                        sWork1 = Trim(avAcctWorkList(2, i))
                    Case "CA"
                        sWork3 = Trim(avAcctWorkList(2, i))
                    Case "CM"
                        sWork11 = Trim(avAcctWorkList(2, i))
                    Case "FA"
                        sWork12 = Trim(avAcctWorkList(2, i))
                    Case "PE"
                        sWork16 = Trim(avAcctWorkList(2, i))
                    Case "TP" 'Patient task(s)
                        ReDim Preserve asWork9(UBound(asWork9) + 1)
                        asWork9(UBound(asWork9)) = Trim(avAcctWorkList(2, i))
                    Case "PS"
                        sWork10 = Trim(avAcctWorkList(2, i))
                    Case "SF"
                        ReDim Preserve asWork7(UBound(asWork7) + 1)
                        asWork7(UBound(asWork7)) = Trim(avAcctWorkList(2, i))
                    Case "PP"
                        'POP - Percent of Poverty sliding fee
                        ReDim Preserve asWork20(UBound(asWork20) + 1)
                        asWork20(UBound(asWork20)) = Trim(avAcctWorkList(2, i))
                    Case "PR"
                        ReDim Preserve asWork4(UBound(asWork4) + 1)
                        asWork4(UBound(asWork4)) = Trim(avAcctWorkList(2, i))
                    Case "PC"
                        ' Multiple PC rows are joined into one detail with carriage returns; rows
                        ' "a" and "b" become "a", vbCr, "b". PB and CC below do the same.
                        If String.IsNullOrEmpty(sWork15) Then
                            sWork15 = Trim(avAcctWorkList(2, i))
                        Else
                            sWork15 = sWork15 & vbCr & Trim(avAcctWorkList(2, i))
                        End If
                    Case "UP"
                        ReDim Preserve asWork6(UBound(asWork6) + 1)
                        asWork6(UBound(asWork6)) = Trim(avAcctWorkList(2, i))
                    Case "PN" 'Privacy Notice
                        sWork14 = Trim(avAcctWorkList(2, i))
                    Case "OC" 'OutSource
                        ReDim Preserve asWork5(UBound(asWork5) + 1)
                        asWork5(UBound(asWork5)) = Trim(avAcctWorkList(2, i))
                    Case "CP" 'Alert telephone
                        sWork13 = Trim(avAcctWorkList(2, i))
                    Case "PB" 'Enterprise Balance
                        If String.IsNullOrEmpty(sWork17) Then
                            sWork17 = Trim(avAcctWorkList(2, i))
                        Else
                            sWork17 = sWork17 & vbCr & Trim(avAcctWorkList(2, i))
                        End If
                    Case "CC" 'Open Cases
                        If String.IsNullOrEmpty(sWork18) Then
                            sWork18 = Trim(avAcctWorkList(2, i))
                        Else
                            sWork18 = sWork18 & vbCr & Trim(avAcctWorkList(2, i))
                        End If
                    Case "BZ"
                        sWork21 = Trim(avAcctWorkList(2, i))
                End Select
            Next i

        End If  'Check to see if we need to show patient info.


        ' The account section comes after the chart alerts and before all system notices in the
        ' window.
        If Not String.IsNullOrEmpty(msWorkAccountID) Then
            LoadAlerts(msWorkAccountID, SessionAlertsSourceType.mmSourceAccount, AlertsLevel.mmAccountLevel)
        End If

        ' Check to see if system information is to be displayed
        mbSystemHeaderAdded = False

        'Display system alerts
        If Not String.IsNullOrEmpty(sWork16) Then LoadSystemAlert(SystemAlertType.mmExpired, sWork16)

        ' The order of these calls is the display order under the System Alerts header. Whichever
        ' call runs first adds that header, because the flag was cleared above.
        If Not String.IsNullOrEmpty(sWork14) Then LoadSystemAlert(SystemAlertType.mmPrivacyNotice, sWork14)
        If Not String.IsNullOrEmpty(sWork11) Then LoadSystemAlert(SystemAlertType.mmCoManaged, sWork11)
        If Not String.IsNullOrEmpty(sWork1) Then LoadSystemAlert(SystemAlertType.mmBadDebt, sWork1)
        If Not String.IsNullOrEmpty(sWork21) Then LoadSystemAlert(SystemAlertType.mmBadDebtZeroBln, sWork21)

        'Display system information
        If Not String.IsNullOrEmpty(sWork12) Then LoadSystemAlert(SystemAlertType.mmFutureAppt, sWork12)
        If Not String.IsNullOrEmpty(sWork2) Then LoadSystemAlert(SystemAlertType.mmRecallAppt, sWork2)
        If Not String.IsNullOrEmpty(sWork3) Then LoadSystemAlert(SystemAlertType.mmNoShowAppt, sWork3)
        If Not String.IsNullOrEmpty(sWork8) Then LoadSystemAlert(SystemAlertType.mmWaitListAppt, sWork8)
        ' A UBound above 0 means at least one message was appended past the placeholder.
        If UBound(asWork9) > 0 Then LoadSystemAlerts(SystemAlertType.mmTasks, asWork9)
        If UBound(asWork1) > 0 Then LoadSystemAlerts(SystemAlertType.mmAfterCare, asWork1)
        If Not String.IsNullOrEmpty(sWork10) Then LoadSystemAlert(SystemAlertType.mmPatientStatus, sWork10)
        If UBound(asWork7) > 0 Then LoadSystemAlerts(SystemAlertType.mmSlidingFee, asWork7)
        If UBound(asWork20) > 0 Then LoadSystemAlerts(SystemAlertType.mmPercentOfPoverty, asWork20)
        If UBound(asWork4) > 0 Then LoadSystemAlerts(SystemAlertType.mmPatientResp, asWork4)
        If Not String.IsNullOrEmpty(sWork15) Then LoadSystemAlert(SystemAlertType.mmEMRPendingCharges, sWork15)
        If UBound(asWork6) > 0 Then LoadSystemAlerts(SystemAlertType.mmUnappliedPmts, asWork6)
        If UBound(asWork5) > 0 Then LoadSystemAlerts(SystemAlertType.mmOutsource, asWork5)
        If Not String.IsNullOrEmpty(sWork13) Then LoadSystemAlert(SystemAlertType.mmContactPref, sWork13)
        If Not String.IsNullOrEmpty(sWork17) Then LoadSystemAlert(SystemAlertType.mmPatientBalance, sWork17)
        If Not String.IsNullOrEmpty(sWork18) Then LoadSystemAlert(SystemAlertType.mmOpenCases, sWork18)

        ' Headers count too, but a header is only ever added together with at least one entry, so
        ' 1 or more means there is something to show.
        If miDisplayAlerts >= 1 Then

            With moAlerts
                .Caption = mcMisc.MessageBoxTitle & " Alerts"
                .GradientCaption = String.Empty
                .GradientCaptionForeColor = SystemColors.ActiveCaption
                .ColHeader = True
                .BulletShow = True
                ' The wait cursor is cleared before Go so it is not left on while the window is
                ' displayed.
                Cursor.Current = Cursors.Default
                .Go()
            End With

            ' Set only after Go returns; an error raised inside Go leaves the result False.
            ShowAlerts = True
        End If

CheckForAlerts:

        ' Restores the caller's ByRef argument, which the task path replaced with the linked ID.
        sSourceID = sSaveSourceID

        Cursor.Current = Cursors.Default

        Exit Function

ShowAlertsError:

        ' Reports the error with this class name and the method name, then continues to cleanup;
        ' the result stays False unless already set.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ShowAlerts")

        GoTo CheckForAlerts

    End Function

    ''' <summary>
    ''' Records one significant event through a temporary layer of moSigEvents. When an active
    ''' station is attached, it also resets that station's current person and encounter for the
    ''' accessed record. The event message is sMessage. The patient name comes from PatientName
    ''' applied to sSourceID.
    ''' </summary>
    Public Sub LogSigEvents(ByVal sMessage As String,
            ByVal iType As EventIDConstants,
            ByVal sSourceID As String)
        ' Desc: When an account is selected from account search or a chart is
        '       selected from Find Patient this function will log a
        '       significant event
        ' Parms: Various
        Dim moSigEvent As MITAREXEvent
        Dim oSigEventList As MITAREXEvents
        Dim moSigLayer As MITAREXLayer
        Dim iSpace As Integer
        Dim sMyDateTime As String = Nothing
        Dim vToRemove As Object

        ' A temporary layer whose event list holds this one event; the layer is removed again at
        ' the end.
        moSigLayer = moSigEvents.MMLayers.Add(Nothing)
        oSigEventList = moSigLayer.MMEvents
        ' The event objects get the database connection before Save is called on the list.
        moSigEvents.MMODBC = mcODBC

        Select Case iType
            Case EventIDConstants.mmEncounterIDAccessed
                With oSigEventList.MMSourceIDs
                    ' An encounter event carries both the encounter's person, as the chart source,
                    ' and the encounter ID itself.
                    .Item(SourceIDConstants.mmSourceIDChart).ID = PersonIDFromEncounterID(sSourceID)
                    .Item(SourceIDConstants.mmSourceIDEncounter).ID = sSourceID
                End With
                ' Reset the active station current person
                If Not moActiveStation Is Nothing Then
                    With moActiveStation
                        ' Delete, refill, then Save replaces the station's current record;
                        ' document and encounter date are cleared.
                        .Delete()
                        .PersonID = PersonIDFromEncounterID(sSourceID)
                        .EncID = sSourceID
                        .EncounterDate = String.Empty
                        .DocumentId = String.Empty
                        .Save()
                    End With
                End If

            Case EventIDConstants.mmAccountIDAccessed
                With oSigEventList.MMSourceIDs
                    ' For account access, the account ID is stored as the chart source ID exactly
                    ' as passed.
                    .Item(SourceIDConstants.mmSourceIDChart).ID = sSourceID
                End With
                ' Reset the active station current person
                If Not moActiveStation Is Nothing Then
                    With moActiveStation
                        .Delete()
                        ' Empty when the account's guarantor is not a person, so the station then
                        ' has no current person.
                        .PersonID = PersonIDFromAccountID(sSourceID)
                        .EncID = String.Empty
                        .DocumentId = String.Empty
                        .EncounterDate = String.Empty
                        .Save()
                    End With
                End If

            ' Medical record and chart access are handled identically.
            Case EventIDConstants.mmMedicalRecIDAccessed, EventIDConstants.mmChartIDAccessed
                With oSigEventList.MMSourceIDs
                    .Item(SourceIDConstants.mmSourceIDChart).ID = sSourceID
                End With
                ' Reset the active station current person
                If Not moActiveStation Is Nothing Then
                    With moActiveStation
                        .Delete()
                        .PersonID = sSourceID
                        .EncID = String.Empty
                        .DocumentId = String.Empty
                        .EncounterDate = String.Empty
                        .Save()
                    End With
                End If

                ' The text after the first ": " becomes ApptDateTime. Example: "Chart
                ' accessed: X" gives "X". With no ": ", InStr returns 0 and ApptDateTime
                ' stays Nothing.
                iSpace = InStr(sMessage, ": ", CompareMethod.Text)
                If iSpace > 0 Then sMyDateTime = Mid(sMessage, iSpace + 2)

        End Select
        ' Created after the source IDs are set on the same event list; ApptDateTime stays Nothing
        ' except for chart events whose message contains ": ".
        moSigEvent = oSigEventList.Add(Nothing)
        With moSigEvent
            .ID = iType
            .PracticeID = mcMisc.PracticeID
            .EnterpriseID = mcMisc.EnterpriseID
            .Message = sMessage
            ' PatientName looks up sSourceID as a person_id and returns an empty string when no
            ' single row matches.
            .PatientName = PatientName(sSourceID)
            .ApptDateTime = sMyDateTime
        End With

        With oSigEventList
            ' Save writes the event, then Clear empties the list before the layer is discarded.
            .Save()
            .Clear()
        End With

        With moSigEvents.MMLayers
            ' The layer's Index is read before Remove and written back onto the layer object
            ' afterwards.
            vToRemove = moSigLayer.Index
            .Remove(vToRemove)
            moSigLayer.Index = CInt(vToRemove)
        End With

        moSigEvent = Nothing
        oSigEventList = Nothing
        moSigLayer = Nothing

    End Sub
    ''' <summary>
    ''' Returns the trimmed first column of the formatted name when exactly one person row matches.
    ''' It returns an empty string for an empty ID, without querying, and for no match or several
    ''' matches.
    ''' </summary>
    Private Function PatientName(ByVal sPersonID As String) As String
        'Desc: This function returns the name of a patient.   
        'Parms: Person ID


        Dim iReturn As Short
        Dim asTempArray(,) As String = Nothing
        Dim sTempString As String = String.Empty

        If String.IsNullOrEmpty(sPersonID) Then Return sTempString
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "person"
            .Columns = "first_name, middle_name, last_name"
            .Where = "Where person_id = '" & Replace(sPersonID, "'", "''") & "'"
            .FormatCol(1) = 16  'TransTypeFormat.mmOdbcNameFormat
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asTempArray, miNumCols, mlNumRows))

        If mlNumRows = 1 Then
            sTempString = Trim(asTempArray(1, 1))
        End If

        Return sTempString

    End Function
End Class
