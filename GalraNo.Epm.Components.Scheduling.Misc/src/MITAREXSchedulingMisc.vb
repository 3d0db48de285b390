Option Strict Off
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Tasks.Action

Public Class MITAREXSchedulingMisc

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcPlaybook As Epm.Components.Playbook.MITAREXPlayBook
    Private mfrmAMToDo As frmAMToDo
    Private mbMultiLocation As Boolean
    Private mbLoadAllResources As Boolean
    Private msCancelRecallPlanStatus As String = String.Empty

    Public WriteOnly Property LoadAllResources() As Boolean
        Set(ByVal Value As Boolean)
            mbLoadAllResources = Value
        End Set
    End Property

    Public ReadOnly Property ngApptStatusPending() As String
        Get
            ngApptStatusPending = "P"
        End Get
    End Property

    Public ReadOnly Property ngSchedBookDaily() As String
        Get
            ngSchedBookDaily = "D"
        End Get
    End Property

    Public ReadOnly Property ngSchedBookWeekList() As String
        Get
            ngSchedBookWeekList = "W"
        End Get
    End Property

    Public ReadOnly Property ngSchedBookWeekSched() As String
        Get
            ngSchedBookWeekSched = "S"
        End Get
    End Property

    Public ReadOnly Property ngSchedBookMonthly() As String
        Get
            ngSchedBookMonthly = "O"
        End Get
    End Property

    Public ReadOnly Property ngSchedBookYearly() As String
        Get
            ngSchedBookYearly = "Y"
        End Get
    End Property

    Public ReadOnly Property ngSchedBookMulti() As String
        Get
            ngSchedBookMulti = "M"
        End Get
    End Property

    Public ReadOnly Property mmDayFieldWorkPhone() As String
        Get
            mmDayFieldWorkPhone = "01"
        End Get
    End Property

    Public ReadOnly Property mmDayFieldUserDef1() As String
        Get
            mmDayFieldUserDef1 = "02"
        End Get
    End Property

    Public ReadOnly Property mmDayFieldUserDef2() As String
        Get
            mmDayFieldUserDef2 = "03"
        End Get
    End Property

    Public ReadOnly Property mmDayFieldEncounterID() As String
        Get
            mmDayFieldEncounterID = "04"
        End Get
    End Property

    Public ReadOnly Property mmContactPrefPhoneEmail() As String
        Get
            mmContactPrefPhoneEmail = "05"
        End Get
    End Property

    Public ReadOnly Property ngModeNew() As Byte

        Get
            ngModeNew = mfrmAMToDo.ngModeNew
        End Get
    End Property

    Public ReadOnly Property ngModeOpen() As Byte

        Get
            ngModeOpen = mfrmAMToDo.ngModeOpen
        End Get
    End Property

    Public ReadOnly Property ngModeDelete() As Byte

        Get
            ngModeDelete = mfrmAMToDo.ngModeDelete
        End Get
    End Property

    Public Property CancelRecallPlanStatus() As String
        Get
            Return msCancelRecallPlanStatus
        End Get
        Set(value As String)
            msCancelRecallPlanStatus = value
        End Set
    End Property

    Public Property MultiLocation() As Boolean
        Get
            Return mbMultiLocation
        End Get
        Set(value As Boolean)
            mbMultiLocation = value
        End Set
    End Property
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook)
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mfrmAMToDo = New frmAMToDo(mcMisc, mcODBC, mcPlaybook)
    End Sub

    Public Sub New()

    End Sub

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook)
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mfrmAMToDo = New frmAMToDo(mcMisc, mcODBC, mcPlaybook)
    End Sub

    Public Sub LoadResources(ByRef oCtrl As Object, Optional ByRef bNoDeselect As Object = False)

        ' Populates the resources combo with the current user's resources.
        'DE1979 Null referencing
        Dim sControl As String = String.Empty
        Dim sID As String = String.Empty
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRows2 As Integer
        Dim vData_A As String(,)
        Dim vColDesc_A As String(,)
        Dim vColID_A As String(,)
        Dim iListRows As Integer
        Dim iListCols As Integer
        Dim iReturn As Short
        Dim iCounter As Integer
        Dim iCounter2 As Integer
        Dim iListType As Short
        Dim bHere As Boolean
        Dim oTrans As MITAREXTransType

        oTrans = New MITAREXTransType
        vColDesc_A = Nothing
        vColID_A = Nothing
        vData_A = Nothing
        sControl = UCase(TypeName(oCtrl))
        If InStr(1, "NGEPMCCOMBOEX", sControl, CompareMethod.Binary) = 0 Then
            Exit Sub
        End If

        oCtrl.Clear()

        'Always return User's Resources
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "user_resource_preferences sur, resources r"
            .Columns = "r.description,r.resource_id, sur.seq_nbr"
            'implicit join changed to inner join on sur to accomodate MS SQL Server
            .Where = "where r.practice_id = '" & mcMisc.PracticeID _
                   & "' and sur.practice_id = '" & mcMisc.PracticeID _
                   & "' and r.resource_id = sur.resource_id and sur.user_id = '" & mcMisc.User & "' and isnull(r.delete_ind,'') <> 'Y'"
            .OrderBy = "order by sur.seq_nbr"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vColDesc_A, iCols, iRows, Nothing))
        iListRows = iRows

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "resources r"
            .Columns = "r.description, r.resource_id"
            .Where = "where r.practice_id = '" & mcMisc.PracticeID & "' and isnull(r.delete_ind,'') <> 'Y'"
            'only return user resources from user_resource_preferences table when using the new scheduler
            '1st appointment book is the display

            If mcODBC.GetASPref(App.PreferenceKeyID.mmASPreferredResourcesInd, False) Then
                .Where = .Where & " and r.resource_id in (select resource_id from user_resource_preferences sur where sur.practice_id = r.practice_id and sur.user_id = " & mcMisc.User & ")"
            End If

            .OrderBy = "order by description"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vColID_A, iCols, iRows2, Nothing))
        iListCols = iRows2

        ReDim vData_A(2, iListCols)

        For iCounter = 1 To iListRows
            vData_A(1, iCounter) = vColDesc_A(2, iCounter)
            vData_A(2, iCounter) = vColDesc_A(1, iCounter)
        Next iCounter

        iListRows = iRows

        For iCounter = 1 To iRows2
            bHere = False
            For iCounter2 = 1 To iRows
                If vColID_A(2, iCounter) = vColDesc_A(2, iCounter2) Then
                    bHere = True
                    Exit For
                End If
            Next iCounter2

            If bHere = False Then
                iListRows = iListRows + 1
                vData_A(1, iListRows) = vColID_A(2, iCounter)
                vData_A(2, iListRows) = vColID_A(1, iCounter)
            End If
        Next iCounter

        If Not bNoDeselect Then
            mcODBC.DBAddComboDeselect(oCtrl)
        End If
        'New Change for Order Defaults
        If mbLoadAllResources Then
            oCtrl.ListItems.Add(, , "All", , , , , , Nothing)
            iListType = 5
        Else
            iListType = 0
        End If



        For iCounter = 1 To iListCols
            sID = Trim(vData_A(1, iCounter))
            oCtrl.ListItems.Add(, , Trim(vData_A(2, iCounter)), , , iListType, , , sID)
        Next iCounter


        oTrans = Nothing
    End Sub

    Public Function GetEventChainDuration(ByRef sChainID As String, ByRef iDuration As Short) As Short

        ' Returns total event chain duration.

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing
        GetEventChainDuration = iDuration

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "events"
            .Columns = "sum(duration)"
            .Where = "Where events.practice_id = '" & mcMisc.PracticeID & "' and event_id in (select event_chain_members.event_id " & "from event_chain_members where event_chain_members.practice_id = '" & mcMisc.PracticeID & "' and event_chain_id = '" & sChainID & "')" 'MITS 10060

        End With

        iReturn = mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing)

        If iRows > 0 Then
            If Val(Trim(vData_A(1, 1))) > iDuration Then
                GetEventChainDuration = CShort(Val(Trim(vData_A(1, 1))))
            End If
        End If

        oTrans = Nothing
    End Function

    Public Function DoesApptHavePerson(ByRef sApptID As String) As Short


        ' Purpose: This procedure returns the presence of the person associated
        '          with the appointment.  If a person is NOT associated with
        '          the appointment the procedure retuns -1, if a person is
        '          associated with the appointment the proc returns 1 (person is
        '          a potential patient) or 3 (person is a patient).

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing
        Dim iResult As Short = -1

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "person_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & sApptID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        'MITS 18933
        If iRows = 1 Then
            If Trim(vData_A(1, 1)) <> vbNullString Then
                Dim PersonID As String = Trim(vData_A(1, 1))
                iResult = 1
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient"
                    .Columns = "med_rec_nbr"
                    .Where = "where practice_id = '" & mcMisc.PracticeID _
                           & "' and person_id = '" & PersonID & "'"
                End With
                iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
                'MITS 18933
                If iRows = 1 Then
                    iResult = 3
                End If
            End If
        End If

        oTrans = Nothing
        DoesApptHavePerson = iResult
    End Function

    Public Function GetDBDateForAppt(ByRef sFormatDt As String) As String

        ' Purpose: This procedure reformats a date in YYYYMMDD format.

        GetDBDateForAppt = sFormatDt
        GetDBDateForAppt = CStr(Year(CDate(sFormatDt)))
        GetDBDateForAppt = GetDBDateForAppt & VB6.Format(sFormatDt, "mm")
        GetDBDateForAppt = GetDBDateForAppt & VB6.Format(sFormatDt, "dd")

    End Function

    Public Sub ResetApptStatus(ByRef sApptID As String)

        ' Purpose: This procedure resets a patient's appointment status
        '          to the default.

        Dim oTrans As New MITAREXTransType
        Dim iReturn As Short
        Dim vTrans(0) As Object

        If sApptID = vbNullString Then Exit Sub

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "appointments"
            .VarColumns = "appt_status"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
            .Vars(1) = vbNullString
            .Signature = SignatureFormat.mmSigPartial
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        Array.Clear(vTrans, 0, vTrans.Length)
        oTrans = Nothing
    End Sub

    Public Sub DeleteClassification(ByRef sClassID As String, ByRef sTStamp As String)

        ' Purpose: This procedure deletes the selected classification from the database
        '          by removing the classification from the classification table and
        '          deleting the classification member records.

        Dim vTransTS(2) As MITAREXTransTSType
        Dim iReturn As Short

        vTransTS(1) = New MITAREXTransTSType
        vTransTS(2) = New MITAREXTransTSType

        With vTransTS(1)
            .Sql = "delete from classifications where practice_id = '" & mcMisc.PracticeID & "' and class_id = '" & sClassID & "'"
            .Timestamp = sTStamp
        End With

        With vTransTS(2)
            .Sql = "delete from class_members where class_id = '" & sClassID & "' and practice_id = '" & mcMisc.PracticeID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        vTransTS = Nothing

    End Sub

    Public Sub DeleteTemplate(ByRef sTemplateID As String, ByRef sTStamp As String)

        ' Purpose: This procedure deletes the selected template from the database
        '          by removing the template from the templates table and
        '          deleting the template member records.

        Dim vTransTS(6) As MITAREXTransTSType
        Dim iReturn As Short

        vTransTS(1) = New MITAREXTransTSType
        vTransTS(2) = New MITAREXTransTSType
        vTransTS(3) = New MITAREXTransTSType
        vTransTS(4) = New MITAREXTransTSType
        vTransTS(5) = New MITAREXTransTSType
        vTransTS(6) = New MITAREXTransTSType

        With vTransTS(1)
            .Sql = "delete from appt_templates where practice_id = '" & mcMisc.PracticeID & "' and appt_template_id = '" & sTemplateID & "'"
            .Timestamp = sTStamp
        End With

        With vTransTS(2)
            .Sql = "delete from resource_templates where practice_id = '" & mcMisc.PracticeID & "' and appt_template_id = '" & sTemplateID & "'"
        End With

        With vTransTS(3)
            .Sql = "delete from template_members where practice_id = '" & mcMisc.PracticeID & "' and appt_template_id = '" & sTemplateID & "'"
        End With

        With vTransTS(4)
            .Sql = "delete from template_locations where practice_id = '" & mcMisc.PracticeID & "' and appt_template_id = '" & sTemplateID & "'"
        End With

        With vTransTS(5)
            .Sql = "delete from appt_slots where practice_id = '" & mcMisc.PracticeID & "' and appt_template_id = '" & sTemplateID & "'"
        End With

        With vTransTS(6)
            .Sql = "delete from appt_slot_templates where practice_id = '" & mcMisc.PracticeID & "' and appt_template_id = '" & sTemplateID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        vTransTS = Nothing

    End Sub
    Public Sub DeleteCategory(ByRef sCategoryId As String, ByRef sTStamp As String)
        Dim vTransTS(5) As MITAREXTransTSType
        Dim iReturn As Short

        vTransTS(1) = New MITAREXTransTSType
        vTransTS(2) = New MITAREXTransTSType
        vTransTS(3) = New MITAREXTransTSType
        vTransTS(4) = New MITAREXTransTSType
        vTransTS(5) = New MITAREXTransTSType

        With vTransTS(1)
            .Sql = "delete from categories where practice_id = '" & mcMisc.PracticeID & "' and category_id = '" & sCategoryId & "'"
            .Timestamp = sTStamp
        End With

        With vTransTS(2)
            .Sql = "delete from category_members where practice_id = '" & mcMisc.PracticeID & "' and category_id = '" & sCategoryId & "'"
        End With

        With vTransTS(3)
            .Sql = "delete from template_members where practice_id = '" & mcMisc.PracticeID & "' and category_id = '" & sCategoryId & "'"
        End With

        With vTransTS(4)
            .Sql = "delete from appt_slots where practice_id = '" & mcMisc.PracticeID & "' and category_id = '" & sCategoryId & "'"
        End With

        With vTransTS(5)
            .Sql = "delete from appt_slot_templates where practice_id = '" & mcMisc.PracticeID & "' and category_id = '" & sCategoryId & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        vTransTS = Nothing
    End Sub

    Public Sub DeleteEventChain(ByRef sEventChainID As String, ByRef sTStamp As String)

        ' Purpose: This procedure deletes the selected event chain from the database
        '          by removing the event chain from the chains table and
        '          deleting the chain member records.

        Dim vTransTS(2) As MITAREXTransTSType
        Dim iReturn As Short

        vTransTS(1) = New MITAREXTransTSType
        vTransTS(2) = New MITAREXTransTSType

        With vTransTS(1)
            .Sql = "delete from event_chains where practice_id = '" & mcMisc.PracticeID & "' and event_chain_id = '" & sEventChainID & "'"
            .Timestamp = sTStamp
        End With

        With vTransTS(2)
            .Sql = "delete from event_chain_members where event_chain_id = '" & sEventChainID & "' and practice_id = '" & mcMisc.PracticeID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        vTransTS = Nothing

    End Sub

    Public Sub DeleteEvent(ByRef sEventID As String, ByRef sTStamp As String)

        ' Purpose: This procedure deletes the selected event from the database
        '          by removing the event from the events table and
        '          deleting the event member records.

        Dim vTransTS(14) As MITAREXTransTSType
        Dim iReturn As Short
        Dim iCounter As Integer

        On Error GoTo ErrorHandler

        For iCounter = 1 To 14
            vTransTS(iCounter) = New MITAREXTransTSType
        Next iCounter

        With vTransTS(1)
            .Sql = "delete from events where practice_id = '" & mcMisc.PracticeID & "' and event_id = '" & sEventID & "'"
            .Timestamp = sTStamp
        End With

        With vTransTS(2)
            .Sql = "delete from category_members where practice_id = '" & mcMisc.PracticeID & "' and event_id = '" & sEventID & "'"
        End With

        With vTransTS(3).Procedure
            .ProcedureName = "ng_free_slots_from_event"
            .AddParmVar("pi_practice_id", mcMisc.PracticeID)
            .AddParmVar("pi_event_id", sEventID)
        End With

        With vTransTS(4)
            .Sql = "delete from appointment_members where appointment_members.appt_id in " _
                & "(select appointments.appt_id From appointments, appointment_members " _
                & "where appointments.practice_id = appointment_members.practice_id " _
                & "and appointments.appt_id = appointment_members.appt_id " _
                & "and appointments.practice_id = '" & mcMisc.PracticeID _
                & "' and event_id = '" & sEventID & "')"
        End With

        With vTransTS(5)
            .Sql = "delete from task_mstr where task_id in (select task_id from " _
                 & "task_appointment_xref where practice_id = " _
                 & mcMisc.PracticeID _
                 & " and appointment_id in (select appt_id from appointments " _
                 & "where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'))"
        End With

        With vTransTS(6)
            .Sql = "delete from task_user_xref where task_id in (select task_id from " _
                 & "task_appointment_xref where practice_id = " _
                 & mcMisc.PracticeID _
                 & " and appointment_id in (select appt_id from appointments " _
                 & "where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'))"
        End With

        With vTransTS(7)
            .Sql = "delete from task_workgroup_assigned_to where task_id in (select task_id from " _
                 & "task_appointment_xref where practice_id = " _
                 & mcMisc.PracticeID _
                 & " and appointment_id in (select appt_id from appointments " _
                 & "where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'))"
        End With

        With vTransTS(8)
            .Sql = "delete from task_appointment_xref where practice_id = " _
                 & mcMisc.PracticeID _
                 & " and appointment_id in (select appt_id from appointments " _
                 & "where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "')"
        End With

        With vTransTS(9)
            .Sql = "delete from appointments where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'"
        End With

        With vTransTS(10)
            .Sql = "delete from event_sim_members where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'"
        End With

        With vTransTS(11)
            .Sql = "delete from event_resource_members where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'"
        End With

        With vTransTS(12)
            .Sql = "delete from event_chain_members where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'"
        End With

        With vTransTS(13)
            .Sql = "delete from event_provider where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'"
        End With

        With vTransTS(14)
            .Sql = "delete from event_resource_duration where practice_id = '" _
                 & mcMisc.PracticeID _
                 & "' and event_id = '" & sEventID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

ExitHandler:

        vTransTS = Nothing

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteEvent")
        GoTo ExitHandler

    End Sub

    Public Sub DeleteResource(ByRef sResourceID As String, ByRef sTStamp As String)

        ' Purpose: This procedure deletes the selected resource from the database
        '          by removing the resource from the resources table and
        '          deleting the resource member records.

        Dim vTransTS(8) As MITAREXTransTSType
        Dim iReturn As Short

        vTransTS(1) = New MITAREXTransTSType
        vTransTS(2) = New MITAREXTransTSType
        vTransTS(3) = New MITAREXTransTSType
        vTransTS(4) = New MITAREXTransTSType
        vTransTS(5) = New MITAREXTransTSType
        vTransTS(6) = New MITAREXTransTSType
        vTransTS(7) = New MITAREXTransTSType
        vTransTS(8) = New MITAREXTransTSType

        With vTransTS(1)
            .Sql = "delete from resources where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
            .Timestamp = sTStamp
        End With

        With vTransTS(2)
            .Sql = "delete from resource_templates where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With

        With vTransTS(3)
            .Sql = "delete from appointment_members where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With

        With vTransTS(4)
            .Sql = "delete from class_members where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With

        With vTransTS(5)
            .Sql = "delete from event_resource_members where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With

        With vTransTS(6)
            .Sql = "delete from sched_user_resources where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With

        With vTransTS(7)
            .Sql = "delete from appt_slots where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With

        With vTransTS(8)
            .Sql = "delete from event_resource_duration where practice_id = '" & mcMisc.PracticeID & "' and resource_id = '" & sResourceID & "'"
        End With


        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        DeleteUserResourcePrefs(sResourceID)

        vTransTS = Nothing

    End Sub

    Public Sub CheckApptRecall(ByRef sApptID As String)
        Dim iReturn As Short
        Dim vData_A(0, 0) As String
        Dim vData2_A(0, 0) As String
        Dim iCols As Integer
        Dim iRows As Integer
        Dim iCols2 As Integer
        Dim iRows2 As Integer
        Dim iCtr As Short
        Dim iCtr2 As Short
        Dim vApptIDs_A() As String
        Dim iCount As Short
        Dim vTrans(0) As Object
        Dim oTrans As New MITAREXTransType
        Dim sApptID1 As String = String.Empty
        Dim sResourceID As String = String.Empty
        Dim sLocationID As String = String.Empty
        Dim sEventID As String = String.Empty
        Dim sEventPromptInd As String = String.Empty
        Dim sResourcePromptInd As String = String.Empty
        Dim sLocationPromptInd As String = String.Empty

        vData_A = Nothing

        If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then

            iCount = InCount(sApptID, ",") + 1
            ReDim vApptIDs_A(iCount)

            For iCtr = 1 To iCount
                sApptID1 = mcMisc.StringParse(sApptID, ",", iCtr, iCtr)
                If Right(Trim$(sApptID1), 1) = "'" Then sApptID1 = Mid$(Trim(sApptID1), 1, Len(Trim(sApptID1)) - 1)
                If Left(Trim$(sApptID1), 1) = "'" Then sApptID1 = Mid$(Trim(sApptID1), 2)
                vApptIDs_A(iCtr) = sApptID1
            Next
        Else
            ReDim vApptIDs_A(1)
            If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                If Right(Trim$(sApptID), 1) = "'" Then sApptID = Mid$(Trim(sApptID), 1, Len(Trim(sApptID)) - 1)
                If Left(Trim$(sApptID), 1) = "'" Then sApptID = Mid$(Trim(sApptID), 2)
                vApptIDs_A(1) = sApptID
            Else
                vApptIDs_A(1) = sApptID
            End If
            iCount = 1
        End If



        For iCtr = 1 To iCount

            With oTrans
                .Init()
                .Trans = "select"
                .Table = "appointments ap, patient_recall_plans prp, recall_plan_mstr rpm  "
                .Columns = "prp.event_id, prp.resource_id, prp.location_id, rpm.event_prompt_ind, rpm.resource_prompt_ind, rpm.location_prompt_ind "
                .Where = "where ap.practice_id = '" & mcMisc.PracticeID _
                       & "' and ap.appt_id = '" & vApptIDs_A(iCtr) _
                       & "' and ap.practice_id = prp.practice_id " _
                       & "and ap.person_id = prp.person_id " _
                       & "and prp.active_plan_ind = 'Y' " _
                       & "and prp.practice_id = rpm.practice_id " _
                       & "and prp.recall_plan_id = rpm.recall_plan_id " _
                       & "and rpm.cancel_plan_status = '" & msCancelRecallPlanStatus & "' "

            End With

            iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))


            For iCtr2 = 1 To iRows
                sEventID = Trim(vData_A(1, iCtr2))
                sResourceID = Trim(vData_A(2, iCtr2))
                sLocationID = Trim(vData_A(3, iCtr2))
                sEventPromptInd = Trim(vData_A(4, iCtr2))
                sResourcePromptInd = Trim(vData_A(5, iCtr2))
                sLocationPromptInd = Trim(vData_A(6, iCtr2))
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "appointments ap, patient_recall_plans prp, recall_plan_mstr rpm, appointment_members am "
                    .Columns = "prp.recall_plan_id, prp.seq_nbr, prp.person_id"
                    .Where = "where ap.practice_id = '" & mcMisc.PracticeID _
                           & "' and ap.appt_id = '" & vApptIDs_A(iCtr) _
                           & "' and ap.practice_id = prp.practice_id " _
                           & "and ap.person_id = prp.person_id " _
                           & "and prp.active_plan_ind = 'Y' " _
                           & "and prp.practice_id = rpm.practice_id " _
                           & "and prp.recall_plan_id = rpm.recall_plan_id " _
                           & "and rpm.cancel_plan_status = '" & msCancelRecallPlanStatus & "' " _
                           & "and ap.appt_date = am.appt_date and am.appt_id = ap.appt_id " _
                           & "and ap.practice_id = am.practice_id "

                    If Not sEventID = vbNullString Then
                        .Where = .Where & "and prp.event_id= ap.event_id "
                    End If
                    If Not sResourceID = vbNullString Then
                        .Where = .Where & "and am.resource_id = prp.resource_id "
                    End If
                    If Not sLocationID = vbNullString Then
                        .Where = .Where & "and prp.location_id= ap.location_id "
                    End If

                End With

                iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData2_A, iCols2, iRows2, Nothing))

                For iCtr3 As Short = 1 To iRows2
                    With oTrans
                        .Init()
                        .Trans = "update"
                        .Table = "patient_recall_plans"
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' " _
                               & "and person_id = '" & Trim(vData2_A(3, iCtr3)) & "' " _
                               & "and recall_plan_id = '" & Trim(vData2_A(1, iCtr3)) & "' " _
                               & "and seq_nbr = " & Trim(vData2_A(2, iCtr3)) & " " _
                               & "and resource_id " & IIf(sResourceID = vbNullString, " is null ", " = '" & sResourceID & "' ") _
                               & "and event_id " & IIf(sEventID = vbNullString, " is null ", " = '" & sEventID & "' ") _
                               & "and location_id " & IIf(sLocationID = vbNullString, " is null ", " = '" & sLocationID & "' ")
                        .VarColumns = "active_plan_ind, plan_end_date, stop_reason"
                        .Vars(1) = "N"
                        .Vars(2) = mcODBC.DBGetDateTime("YYYYMMDD")
                        .Vars(3) = msCancelRecallPlanStatus
                        .Signature = SignatureFormat.mmSigPartial
                    End With
                    iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))
                    Array.Clear(vTrans, 0, vTrans.Length)
                Next 'iCtr3
            Next 'iCtr2
        Next 'iCtr

        oTrans = Nothing
        Array.Clear(vTrans, 0, vTrans.Length)

    End Sub

    '
    ' MITS 11186
    '


    Public Sub UpdateKeptAppt(ByRef sApptID As String, Optional ByRef sEncounterID As Object = Nothing, Optional ByVal sForceKeepIndicator As Boolean = False)

        ' Purpose: This procedure changes the status of kept appointments and
        '           audits the change.

        Dim oTrans As New MITAREXTransType
        Dim iReturn As Short
        Dim vTrans(0) As Object
        Dim vData_A As String(,)
        Dim iCols As Short
        Dim iRows As Integer
        Dim oActionTasks As MITAREXTaskAction
        Dim bEncounterAdded As Boolean
        Dim sTempApptId As String

        oActionTasks = New MITAREXTaskAction(mcMisc, mcODBC)
        bEncounterAdded = False
        sTempApptId = sApptID

        ReDim vData_A(0, 0)

        With oTrans
            .Init()
            .Trans = "select"
            .Columns = "inpatient_integration_ind"
            .Table = "sys_info"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        Dim bIsInpatientIntegrationEnabled As Boolean = (iRows = 1 _
                                                         AndAlso vData_A(1, 1).ToString.Trim = "Y")

        If bIsInpatientIntegrationEnabled Then
            With oTrans
                .Init()
                .Trans = "select"
                .Columns = "lm.hos_location_ind"
                .Table = "location_mstr lm, appointments app"
                .Where = "where app.location_id = lm.location_id AND app.appt_id = '" & sTempApptId.Replace("'", "") & "'"
            End With
            iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
            'Change for MITS-11186
            If iRows = 1 AndAlso vData_A(1, 1).ToString.Trim = "N" Then
                With oTrans
                    .Init()
                    .Trans = "update"
                    .Table = "appointments"
                    .Where = "where practice_id = '" & mcMisc.PracticeID
                    If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then
                        .Where = .Where & "' and appt_id in (" & sApptID & ")"
                    Else
                        If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                            .Where = .Where & "' and appt_id = " & sApptID
                        Else
                            .Where = .Where & "' and appt_id = '" & sApptID & "'"
                        End If
                    End If
                    .Where = .Where & " and (delete_ind IS NULL or delete_ind <> 'Y')"
                    .VarColumns = "appt_kept_ind, workflow_status"
                    .Vars(1) = "Y"
                    .Vars(2) = "KEPT"
                    If Not IsNothing(sEncounterID) Then
                        .VarColumns = .VarColumns & ", enc_id"
                        .Vars(3) = CStr(sEncounterID)
                    End If
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))
                oTrans = Nothing
                Array.Clear(vTrans, 0, vTrans.Length)
                bEncounterAdded = True
            Else
                If sForceKeepIndicator = True Then
                    With oTrans
                        .Init()
                        .Trans = "update"
                        .Table = "appointments"
                        .Where = "where practice_id = '" & mcMisc.PracticeID
                        If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then
                            .Where = .Where & "' and appt_id in (" & sApptID & ")"
                        Else
                            If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                                .Where = .Where & "' and appt_id = " & sApptID
                            Else
                                .Where = .Where & "' and appt_id = '" & sApptID & "'"
                            End If
                        End If
                        .Where = .Where & " and (delete_ind IS NULL or delete_ind <> 'Y')"
                        .VarColumns = "appt_kept_ind, workflow_status"
                        .Vars(1) = "Y"
                        .Vars(2) = "KEPT"
                        If Not IsNothing(sEncounterID) Then
                            .VarColumns = .VarColumns & ", enc_id"
                            .Vars(3) = CStr(sEncounterID)
                        End If
                        .Signature = SignatureFormat.mmSigPartial
                    End With

                    iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))
                    oTrans = Nothing
                    Array.Clear(vTrans, 0, vTrans.Length)
                    bEncounterAdded = True
                Else
                    If Not IsNothing(sEncounterID) AndAlso Not bEncounterAdded Then
                        With oTrans
                            .Init()
                            .Trans = "update"
                            .Table = "appointments"
                            .Where = "where practice_id = '" & mcMisc.PracticeID
                            If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then
                                .Where = .Where & "' and appt_id in (" & sApptID & ")"
                            Else
                                If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                                    .Where = .Where & "' and appt_id = " & sApptID
                                Else
                                    .Where = .Where & "' and appt_id = '" & sApptID & "'"
                                End If
                            End If
                            .Where = .Where & " and (delete_ind IS NULL or delete_ind <> 'Y')"
                            .VarColumns = "enc_id"
                            .Vars(1) = CStr(sEncounterID)
                            .Signature = SignatureFormat.mmSigPartial
                        End With
                        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))
                        oTrans = Nothing
                        Array.Clear(vTrans, 0, vTrans.Length)
                        bEncounterAdded = True
                    End If


                End If
            End If
        Else
            'Change for MITS-11186
            With oTrans
                .Init()
                .Trans = "update"
                .Table = "appointments"
                .Where = "where practice_id = '" & mcMisc.PracticeID
                If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then
                    .Where = .Where & "' and appt_id in (" & sApptID & ")"
                Else
                    If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                        .Where = .Where & "' and appt_id = " & sApptID
                    Else
                        .Where = .Where & "' and appt_id = '" & sApptID & "'"
                    End If
                End If
                .Where = .Where & " and (delete_ind IS NULL or delete_ind <> 'Y')"
                .VarColumns = "appt_kept_ind, workflow_status"
                .Vars(1) = "Y"
                .Vars(2) = "KEPT"
                If Not IsNothing(sEncounterID) Then
                    .VarColumns = .VarColumns & ", enc_id"
                    .Vars(3) = CStr(sEncounterID)
                End If
                .Signature = SignatureFormat.mmSigPartial
            End With

            iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))
            oTrans = Nothing
            Array.Clear(vTrans, 0, vTrans.Length)
        End If

        'Added for MITS-13320
        oActionTasks.CheckKeptAppt(Trim(sTempApptId))

        msCancelRecallPlanStatus = "K"

        CheckApptRecall(Trim(sTempApptId))
        'MITS 13656
        If Not IsNothing(sEncounterID) Then
            UpdateEligRefTransactions(sTempApptId, sEncounterID)
        End If
        oActionTasks = Nothing
        bEncounterAdded = False
    End Sub

    Public Function GetApptSuccessor(ByRef sApptID As String) As String

        ' Purpose: This procedure checks for successor events related to the current appointment.

        Dim iReturn As Short
        Dim oTrans As New MITAREXTransType
        Dim vData_A(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim sPatientID As String = String.Empty
        Dim sEventID As String = String.Empty

        GetApptSuccessor = Nothing

        vData_A = Nothing

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "person_id, event_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & sApptID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows <> 1 Then
            GoTo ExitNow
        End If

        sPatientID = Trim(vData_A(1, 1))
        sEventID = Trim(vData_A(2, 1))
        If sPatientID = vbNullString Or sEventID = vbNullString Then GoTo ExitNow

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "events"
            .Columns = "suc_event_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and event_id = '" & sEventID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        If iRows <> 1 Then GoTo ExitNow

        sEventID = Trim(vData_A(1, 1))
        If sEventID = vbNullString Then GoTo ExitNow

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and event_id = '" & sEventID _
                   & "' and person_id = '" & sPatientID _
                   & "' and appt_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") _
                   & "' and (delete_ind = 'N') and (cancel_ind = 'N') and appt_type = " & Chr(39) & "U" & Chr(39)
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        If iRows > 0 Then GoTo ExitNow

        iReturn = mcMisc.ShowMessageBox("Do you want to schedule the successor event for this appointment?", _
                                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")
        If iReturn = vbNo Then GoTo ExitNow

        GetApptSuccessor = sEventID

ExitNow:
        oTrans = Nothing
    End Function

    Public Sub LinkOtherEncounters(ByRef sApptID As String, ByRef sEncounterID As String)

        ' Purpose: This procedure checks for other appointments eligable to bill
        '          on the same visit as the current appointment.
        If Not sEncounterID = vbNullString Then
            AutoLinkProcess(sApptID, sEncounterID)
        End If
    End Sub

    Private Sub AutoLinkProcess(ByRef sApptID As String, ByRef sEncounterID As String)

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer
        Dim sList As String = String.Empty
        Dim lResult As Integer
        Dim lCounter As Short

        vData_A = Nothing
        mcPlaybook.MMRegObject(Me)
        oTrans = New MITAREXTransType

        If sEncounterID = vbNullString Then GoTo ExitNow

        lResult = LinkCount(sEncounterID)

        If lResult > 0 Then
            With oTrans
                .Init()
                .Trans = "select"
                .Table = "appointments ap, patient_encounter pe"
                .Columns = "appt_id"
                .Where = "where pe.practice_id = '" & mcMisc.PracticeID _
                       & "' and pe.enc_id = '" & sEncounterID _
                       & "' and pe.practice_id = ap.practice_id" _
                       & " and pe.person_id = ap.person_id and " & mcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & " = ap.appt_date" _
                       & " and pe.location_id = ap.location_id and ap.enc_id is null" _
                       & " and (ap.delete_ind = 'N') and (ap.cancel_ind = 'N')" _
                       & " and (pe.billable_ind = 'Y') and ap.appt_type = 'U'"
                .OrderBy = "order by appt_id"
            End With

            iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

            If iRows < 1 Then GoTo ExitNow

            For lCounter = 1 To iRows
                If lCounter = 1 Then
                    sList = "'" & Trim(vData_A(1, lCounter)) & "'"
                Else
                    sList = sList & ",'" & Trim(vData_A(1, lCounter)) & "'"
                End If
            Next lCounter

            If iRows <> lResult Then
                mcMisc.ShowMessageBox("Eligible Appointment counts do not match.", _
                                      MsgBoxStyle.OkOnly, _
                                      "Appointment Link Error")
            End If
        Else
            If Not sApptID = vbNullString Then
                lResult = 1
                sList = sApptID
            Else
                GoTo ExitNow
            End If
        End If

        Select Case lResult
            Case 0
                Exit Select

            Case 1
                UpdateKeptAppt(sList, sEncounterID)
                AutoUpdateAppt(sList, sEncounterID)
                mcPlaybook.MMPostMessage(QBCalls.mmWRRefreshScheduler, Nothing)

            Case Else
                Dim frmTmp As New frmApptLink(mcMisc, mcODBC, mcPlaybook)
                frmTmp.ApptListMode_Renamed = frmApptLink.ApptListMode.mmLinkedAndUnlinkedAppts
                frmTmp.ApptID = sApptID
                frmTmp.EncounterID = sEncounterID
                frmTmp.MultiLocation = mbMultiLocation
                frmTmp.Go()
                frmTmp.Dispose()
        End Select

ExitNow:
        oTrans = Nothing
        mcPlaybook.MMUnRegMe()
    End Sub

    Private Function LinkCount(ByRef sEncounterID As String) As Integer

        Dim vDataCA(,) As String = Nothing
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer
        Dim iReturn As Integer
        Dim lResult As Integer = 0

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments ap, patient_encounter pe"
            .Columns = "count(*)"
            .Where = "where pe.practice_id = '" & mcMisc.PracticeID _
                   & "' and pe.enc_id = '" & sEncounterID _
                   & "' and pe.billable_ind = 'Y' and pe.practice_id = ap.practice_id" _
                   & " and pe.person_id = ap.person_id and " & mcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & " = ap.appt_date" _
                   & " and pe.location_id = ap.location_id and ap.enc_id is null" _
                   & " and (ap.delete_ind = 'N') and (ap.cancel_ind = 'N')" _
                   & " and ap.appt_type = 'U'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vDataCA, iCols, iRows, Nothing))

        oTrans = Nothing
        lResult = CInt(vDataCA(1, 1))
        Return lResult
    End Function

    Public Sub ProcessToDo(ByRef yMode As Byte, ByRef sToDoId As String, ByRef sDate As String)

        mfrmAMToDo = New frmAMToDo(mcMisc, mcODBC, mcPlaybook)
        With mfrmAMToDo
            .Mode = yMode
            .ToDoID = sToDoId
            .StartDt = sDate
            .Go()
            .Dispose()
        End With

    End Sub

    Public Sub ReschedChainAppt(ByRef sApptID As String)

        ' Purpose: This procedure reschedules event chained appointments.

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer

        On Error GoTo ErrorHandler

        vData_A = Nothing

        If sApptID = vbNullString Then Exit Sub

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_chain_id, appt_link_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & Trim(sApptID) _
                   & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If Not Trim(vData_A(1, 1)) = vbNullString Or Not Trim(vData_A(2, 1)) = vbNullString Then
            Dim frmTmp As frmApptLinkResched
            Dim sApptChainID As String = String.Empty
            Dim sApptLinkID As String = String.Empty
            frmTmp = New frmApptLinkResched(mcMisc, mcODBC, mcPlaybook)
            sApptChainID = Trim(vData_A(1, 1))
            sApptLinkID = Trim(vData_A(2, 1))
            frmTmp.Go(sApptID, sApptChainID, sApptLinkID)
            frmTmp.Dispose()
        End If

ExitNow:
        oTrans = Nothing
        vData_A = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ReschedChainAppt")
        GoTo ExitNow

    End Sub

    Public Function CancelAppointment(ByRef sApptID As String, ByRef sResourceID As String, ByVal sDate As String, ByVal sPersonID As String, Optional ByVal sCancelReason As String = "") As Boolean

        ' Purpose: This procedure handles the cancellation of appointments.

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_link_ind, appt_link_id "
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & Trim(sApptID) _
                   & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        Dim frmTmp As New frmApptCancel(mcMisc, mcODBC, mcPlaybook)
        'first condotion is to check if the appointment is linked, if yes then we can on popup which will give the user chance to cancel the entire link group. The other condition is that, the user can only cancel the appointment which has just few hours left since as of now
        If (Not Trim(vData_A(2, 1)) = vbNullString And MultipleGroupedAppts(sApptID, Trim(vData_A(2, 1)), "C")) _
            Or OtherPatApptsExistInFuture(sDate, Trim(sApptID), sPersonID, "CANCEL") Then
            frmTmp.ApptCanceled = True
            frmTmp.ApptLinkID = Trim(vData_A(2, 1))
            frmTmp.ApptID = sApptID
            frmTmp.PersonID = sPersonID
            frmTmp.ResourceID = sResourceID
            If Not sCancelReason = vbNullString Then frmTmp.CancelReason = sCancelReason
            frmTmp.Go()

        Else
            frmTmp.ApptCanceled = True
        End If

        oTrans = Nothing

        Dim bCanceled As Boolean = frmTmp.ApptCanceled
        frmTmp.Dispose()
        Return bCanceled

    End Function

    Public Function ConfirmAppointment(ByRef sApptID As String, ByRef sResourceID As String, ByVal sDate As String, ByVal sPersonID As String) As Boolean

        ' Purpose: This procedure handles the confirmation of appointments.

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_link_ind, appt_link_id "
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & Trim(sApptID) _
                   & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        Dim frmTmp As New frmApptConfirm(mcMisc, mcODBC, mcPlaybook)
        If (Not Trim(vData_A(2, 1)) = vbNullString And MultipleGroupedAppts(sApptID, Trim(vData_A(2, 1)), "C")) _
            Or OtherPatApptsExistInFuture(sDate, Trim(sApptID), sPersonID, "CONFIRM") Then
            frmTmp.ApptConfirmed = True
            frmTmp.ApptLinkID = Trim(vData_A(2, 1))
            frmTmp.ApptID = sApptID
            frmTmp.PersonID = sPersonID
            frmTmp.ResourceID = sResourceID
            frmTmp.Go()

        Else
            frmTmp.ApptConfirmed = True
        End If

        frmTmp.Dispose()
        oTrans = Nothing
        Return frmTmp.ApptConfirmed

    End Function

    Private Function MultipleGroupedAppts(ByRef sApptID As String, ByRef sApptLinkID As String, ByRef sCancelOrDelete As String) As Boolean

        ' Purpose: This procedure checks to see if the appointment is
        '          REALLY linked to other appointments (e.g. delete mode).

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing

        If Not sApptLinkID = vbNullString Then
            If sCancelOrDelete = "D" Then
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "appointments a"
                    .Columns = "appt_id"
                    .Where = "where practice_id = '" & mcMisc.PracticeID _
                           & "' and appt_link_id = '" & sApptLinkID _
                           & "' and appt_link_ind = 'Y' and (delete_ind IS NULL or delete_ind <> 'Y')"
                End With

                iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
            ElseIf sCancelOrDelete = "C" Then
                'MITS-10758
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "appointments a"
                    .Columns = "appt_id"
                    .Where = "where practice_id = '" & mcMisc.PracticeID _
                           & "' and appt_link_id = '" & sApptLinkID _
                           & "' and appt_link_ind = 'Y' and (cancel_ind IS NULL or cancel_ind <> 'Y')"
                End With

                iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
            End If
            If iRows > 0 Then
                MultipleGroupedAppts = True
            Else
                MultipleGroupedAppts = False
            End If

        Else
            MultipleGroupedAppts = False
        End If

        oTrans = Nothing

    End Function

    Public Function DeleteAppointment(ByRef sApptID As String, ByRef sResourceID As String, Optional ByRef bTempAppt As Boolean = False) As Boolean

        ' Purpose: This procedure handles the deletion of appointments.

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim vData2_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer
        Dim iFormResult As Short
        Dim vTransTS() As MITAREXTransTSType = Nothing
        Dim oActionTasks As MITAREXTaskAction

        oActionTasks = New MITAREXTaskAction(mcMisc, mcODBC)

        vData_A = Nothing
        vData2_A = Nothing
        mcPlaybook.MMRegObject(Me)

        DeleteAppointment = False

        If Trim(sApptID) = vbNullString Then GoTo ExitNowFalse

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_chain_id, appt_recur_id, appt_date, appt_link_ind, appt_link_id, appt_chain_id, begintime, endtime, duration, location_id "
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & Trim(sApptID) _
                   & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        If iRows = 0 Then
            GoTo ExitNowFalse
        End If

        Dim bApptHasGroups As Boolean = (Not Trim(vData_A(1, 1)) = vbNullString _
                                         Or Not Trim(vData_A(2, 1)) = vbNullString)
        Dim bApptHasLinks As Boolean = Trim(vData_A(4, 1)) = "Y" _
            And MultipleGroupedAppts(sApptID, Trim(vData_A(5, 1)), "D")

        If (bApptHasGroups Or bApptHasLinks) And Not bTempAppt Then
            Dim frmTmp As New frmApptDelete(mcMisc, mcODBC, mcPlaybook)
            frmTmp.ApptLinkID = Trim(vData_A(5, 1))
            frmTmp.ApptID = sApptID
            frmTmp.ResourceID = sResourceID
            frmTmp.Go()
            DeleteAppointment = frmTmp.ActionTaken
            frmTmp.Dispose()
        Else
            If (Not Trim(vData_A(1, 1)) = vbNullString Or Not Trim(vData_A(2, 1)) = vbNullString) _
                Or Trim(vData_A(4, 1)) = "Y" And MultipleGroupedAppts(sApptID, Trim(vData_A(5, 1)), "D") And bTempAppt Then
                If DeleteTempEventChain(sApptID, Trim(vData_A(5, 1)), Trim(vData_A(6, 1))) = True Then
                    DeleteAppointment = True
                End If
            Else
                If Not Trim(sResourceID) = vbNullString Then
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "appointment_members"
                        .Columns = "resource_id"
                        .Where = "where practice_id = '" & mcMisc.PracticeID _
                               & "' and appt_id = '" & Trim(sApptID) _
                               & "' and (delete_ind IS NULL or delete_ind <> 'Y')"
                    End With
                    iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData2_A, iCols, iRows, Nothing))

                    If iRows > 1 And bTempAppt = False Then
                        Dim frmTmp As New frmApptDelete(mcMisc, mcODBC, mcPlaybook)
                        frmTmp.ApptID = sApptID
                        frmTmp.ResourceID = sResourceID
                        frmTmp.Go()
                        DeleteAppointment = frmTmp.ActionTaken
                        frmTmp.Dispose()

                        GoTo ExitNowFalse
                    End If
                ElseIf (bTempAppt = True) Then
                    If DeleteTempResource(sApptID) = True Then
                        DeleteAppointment = True
                    End If

                    GoTo ExitNowFalse
                End If

                If bTempAppt = False Then
                    iFormResult = mcMisc.ShowMessageBox("Confirm delete of this appointment?", _
                                                        MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "")
                    If iFormResult <> vbOK Then
                        GoTo ExitNowFalse
                    End If
                End If

                If Not oActionTasks.AllowUnlinkDeleteAppt(mcMisc.PracticeID, Nothing, sApptID, False, 0) Then GoTo ExitNowFalse

                Cursor.Current = Cursors.WaitCursor

                ReDim vTransTS(3)
                vTransTS(1) = New MITAREXTransTSType
                vTransTS(2) = New MITAREXTransTSType
                vTransTS(3) = New MITAREXTransTSType

                With vTransTS(1).Procedure
                    .ProcedureName = "ng_update_slot_from_appt"
                    .AddParmVar("pi_practice_id", mcMisc.PracticeID)
                    .AddParmVar("pi_appt_id", sApptID)
                    .AddParmVar("pi_action", "FREE")
                End With
                With vTransTS(2)
                    .Sql = "update appointments set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
                    .Signature = SignatureFormat.mmSigPartial
                End With
                With vTransTS(3)
                    .Sql = "update appointment_members set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
                    .Signature = SignatureFormat.mmSigPartial
                End With

                iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

                oActionTasks.CheckDeletedAppt(sApptID)

                'MITS 17932, 17061
                If Not bTempAppt And mcODBC.GetPracticePref(App.PreferenceKeyID.mmASRealTimeWaitlistProcessing, False) Then
                    AutoCreateWaitlistTasksForOpenSlots(Trim(vData_A(3, 1)), Trim(vData_A(7, 1)), Trim(vData_A(8, 1)), CShort(Trim(vData_A(9, 1))), vData2_A, Trim(vData_A(10, 1)))
                End If

                DeleteAppointment = True
            End If

        End If

ExitNowFalse:
        oTrans = Nothing
        vTransTS = Nothing
        Cursor.Current = Cursors.Default
        mcPlaybook.MMUnRegMe()

        oActionTasks = Nothing
    End Function

    Private Function DeleteTempResource(ByRef sApptID As String) As Boolean

        ' Purpose: This procedure deletes the temporary resource created for
        '          appointment-only booking.

        Dim vTransTS(3) As MITAREXTransTSType
        Dim iReturn As Short

        For XX As Short = 1 To 3
            vTransTS(XX) = New MITAREXTransTSType
        Next XX

        With vTransTS(1).Procedure
            .ProcedureName = "ng_update_slot_from_appt"
            .AddParmVar("pi_practice_id", mcMisc.PracticeID)
            .AddParmVar("pi_appt_id", sApptID)
            .AddParmVar("pi_action", "FREE")
        End With
        With vTransTS(2)
            .Sql = "delete from appointments where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
        End With
        With vTransTS(3)
            .Sql = "delete from appointment_members where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        vTransTS = Nothing
        Return True
    End Function

    Private Function DeleteTempEventChain(ByRef sApptID As String, ByRef sApptLinkID As String, ByRef sChainID As String) As Boolean

        ' Purpose: This procedure deletes the temporary event chain
        '          created for appointment-only booking.


        Dim vData_A(,) As String
        Dim vData2_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRows2 As Integer
        Dim iReturn As Short
        Dim iTotalTransIndx As Short
        Dim iTransIndx As Short
        Dim iTransIndx2 As Short
        Dim vTransTS() As MITAREXTransTSType
        Dim iUbound, iUbound2 As Short

        vData_A = Nothing
        vData2_A = Nothing

        'CHANGES FOR BUG 869 (JET) TO PREVENT ORACLE VARIABLE MISMATCH
        iTotalTransIndx = 0


        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_chain_id = '" & sChainID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        iTotalTransIndx = iTotalTransIndx + (iRows * 3)

        If Not sApptLinkID = vbNullString Then
            With oTrans
                .Init()
                .Trans = "select"
                .Table = "appointments"
                .Columns = "appt_id"
                .Where = "where practice_id = '" & mcMisc.PracticeID _
                       & "' and appt_link_id = '" & sApptLinkID & "' "
                If Not sChainID = vbNullString Then
                    .Where = .Where & "and appt_chain_id <> '" & sChainID & "'"
                End If
            End With

            iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData2_A, iCols, iRows2, Nothing))
            iTotalTransIndx = iTotalTransIndx + (iRows2 * 3)

        End If

        ReDim vTransTS(iTotalTransIndx + 3)
        iTransIndx = 1
        iTransIndx2 = 0

        While iTransIndx <= iTotalTransIndx

            vTransTS(iTransIndx) = New MITAREXTransTSType
            iTransIndx = iTransIndx + 1

        End While

        With vTransTS(1).Procedure
            .ProcedureName = "ng_update_slot_from_appt"
            .AddParmVar("pi_practice_id", mcMisc.PracticeID)
            .AddParmVar("pi_appt_id", sApptID)
            .AddParmVar("pi_action", "FREE")
        End With
        With vTransTS(2)
            .Sql = "delete from appointments where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
        End With
        With vTransTS(3)
            .Sql = "delete appointment_members where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & sApptID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        iUbound = UBound(vData_A, 2)

        For iTransIndx = 1 To iUbound
            If Trim(vData_A(1, iTransIndx)) <> sApptID Then
                vTransTS(iTransIndx + iTransIndx2) = New MITAREXTransTSType
                With vTransTS(iTransIndx + iTransIndx2).Procedure
                    .ProcedureName = "ng_update_slot_from_appt"
                    .AddParmVar("pi_practice_id", mcMisc.PracticeID)
                    .AddParmVar("pi_appt_id", Trim(vData_A(1, iTransIndx)))
                    .AddParmVar("pi_action", "FREE")
                End With
            End If
            iTransIndx2 = iTransIndx2 + 1
            With vTransTS(iTransIndx + iTransIndx2)
                .Sql = "delete from appointments where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & Trim(vData_A(1, iTransIndx)) & "' and appt_chain_id = '" & sChainID & "'"
            End With
            iTransIndx2 = iTransIndx2 + 1
            With vTransTS(iTransIndx + iTransIndx2)
                .Sql = "delete from appointment_members where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & Trim(vData_A(1, iTransIndx)) & "'"
            End With
        Next ' iTransIndx

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        If Not sApptLinkID = vbNullString Then
            iUbound2 = UBound(vData2_A, 2)
            For iTransIndx = 1 To iUbound2
                If Trim(vData2_A(1, iTransIndx)) <> sApptID Then
                    vTransTS(iTransIndx + iTransIndx2) = New MITAREXTransTSType
                    With vTransTS(iTransIndx + iTransIndx2).Procedure
                        .ProcedureName = "ng_update_slot_from_appt"
                        .AddParmVar("pi_practice_id", mcMisc.PracticeID)
                        .AddParmVar("pi_appt_id", Trim(vData2_A(1, iTransIndx)))
                        .AddParmVar("pi_action", "FREE")
                    End With
                End If
                iTransIndx2 = iTransIndx2 + 1
                With vTransTS(iTransIndx + iTransIndx2)
                    .Sql = "delete from appointments where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & Trim(vData2_A(1, iTransIndx)) & "' and appt_link_id = '" & sApptLinkID & "'"
                End With
                iTransIndx2 = iTransIndx2 + 1
                With vTransTS(iTransIndx + iTransIndx2)
                    .Sql = "delete from appointment_members where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & Trim(vData2_A(1, iTransIndx)) & "'"
                End With
            Next ' iTransIndx
        End If

        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

        DeleteTempEventChain = True

        vTransTS = Nothing
        Return DeleteTempEventChain
    End Function

    Public Function GetApptStatus(ByRef sApptKept As String, ByRef sApptDate As String, ByRef sApptStatus As String, ByRef sApptCancel As String) As String

        ' Purpose: This function returns the appointment's status:
        '          either "Cancelled", "Kept", "No Show" (dated in the past),
        '          "Pending" or "Expected" (dated in the future).

        Dim sTemp As String = Nothing
        Dim sApptStatusDesc As String = Nothing

        If UCase(sApptKept) = "Y" Then
            sApptStatusDesc = "Kept"
        Else
            If DateValue(mcODBC.DBFormat(sApptDate, TransTypeFormat.mmFormatDateBizDocsList, True)) < _
               DateValue(mcODBC.DBGetDateTime("MM/DD/YYYY")) Then
                sApptStatusDesc = "No Show"
            Else
                sApptStatusDesc = "Expected"
            End If
        End If

        If UCase(sApptStatus) = ngApptStatusPending Then
            sApptStatusDesc = "Pending"
        End If

        If UCase(sApptCancel) = "Y" Then
            sApptStatusDesc = "Cancelled"
        End If

        sTemp = sApptStatusDesc
        GetApptStatus = sTemp
    End Function

    Public Sub AutoUpdateAppt(ByRef sApptID As String, ByRef sEncounterID As String)

        ' Purpose: This procedure automatically updates appointments
        '          with encounter information.

        Dim vTransTS() As MITAREXTransTSType
        Dim iReturn As Short

        Dim sSQLstr As String

        vTransTS = Nothing
        ReDim vTransTS(1)
        vTransTS(1) = New MITAREXTransTSType

        sSQLstr = "UPDATE appointments SET "
        sSQLstr = sSQLstr & "appointments.rendering_provider_id = pe.rendering_provider_id~" _
                & " appointments.refer_provider_id = pe.refer_provider_id~" _
                & " appointments.location_id = pe.location_id~" _
                & " appointments.refer_provider_name = pe.refer_provider_name "
        sSQLstr = sSQLstr & "FROM patient_encounter pe WHERE "


        If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then
            sSQLstr = sSQLstr & "appointments.appt_id in (" & sApptID & ") "
        Else
            If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                sSQLstr = sSQLstr & "appointments.appt_id = " & sApptID
            Else
                sSQLstr = sSQLstr & "appointments.appt_id = '" & sApptID & "'"
            End If
        End If
        sSQLstr = sSQLstr & " and pe.enc_id = '" & sEncounterID & "'"
        sSQLstr = sSQLstr & " and pe.practice_id = '" & mcMisc.PracticeID & "'"

        sSQLstr = sSQLstr & " and pe.practice_id = appointments.practice_id "
        sSQLstr = sSQLstr & " and pe.enc_id = appointments.enc_id "
        sSQLstr = sSQLstr & " and pe.person_id = appointments.person_id "

        sSQLstr = mcODBC.OracleUpdateStatementConversion(sSQLstr, "~")

        vTransTS(1).Sql = sSQLstr

        iReturn = mcODBC.DBExecManyTS(vTransTS, False, False)

        vTransTS = Nothing
    End Sub



    Public Sub LoadResourcesHidden(ByRef oCtrl As Object, ByRef sHiddenID As String, _
                                   Optional ByRef bNoDeselect As Object = False)

        ' Populates the resources combo with the current user's resources.
        'DE1979 Null referencing
        Dim sID As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iRows2 As Integer
        Dim vData_A As String(,)
        Dim vColDesc_A As String(,)
        Dim vColID_A As String(,)
        Dim iListRows As Integer
        Dim iListCols As Integer
        Dim iReturn As Short
        Dim iCounter As Integer
        Dim iCounter2 As Integer
        Dim bHere As Boolean
        Dim sControl As String
        Dim oTrans As MITAREXTransType

        oTrans = New MITAREXTransType
        vColDesc_A = Nothing
        vColID_A = Nothing
        vData_A = Nothing

        sControl = UCase(TypeName(oCtrl))
        If InStr(1, "SSCOMBOBOXEX", sControl, CompareMethod.Binary) = 0 Then
            Exit Sub
        End If

        oCtrl.Clear()

        'Always return User's Resources
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "user_resource_preferences sur, resources r"
            .Columns = "r.description,r.resource_id, sur.seq_nbr"
            'implicit join changed to inner join on sur to accomodate MS SQL Server
            If sHiddenID = vbNullString Then
                .Where = "where r.practice_id = '" & mcMisc.PracticeID _
                       & "' and sur.practice_id = '" & mcMisc.PracticeID _
                       & "' and r.resource_id = sur.resource_id and sur.user_id = '" & mcMisc.User & "' and (isnull(r.delete_ind,'') <> 'Y')"

            Else
                .Where = "where r.practice_id = '" & mcMisc.PracticeID _
                       & "' and sur.practice_id = '" & mcMisc.PracticeID _
                       & "' and r.resource_id = sur.resource_id and sur.user_id = '" & mcMisc.User _
                       & "' and (isnull(r.delete_ind,'') <> 'Y' or (r.resource_id = '" & sHiddenID & "'))"
            End If

            .OrderBy = "order by sur.seq_nbr"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vColDesc_A, iCols, iRows, Nothing))
        iListRows = iRows

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "resources r"
            .Columns = "r.description, r.resource_id"
            If sHiddenID = vbNullString Then
                .Where = "where r.practice_id = '" & mcMisc.PracticeID & "' and (isnull(r.delete_ind,'') <> 'Y')"
            Else
                .Where = "where r.practice_id = '" & mcMisc.PracticeID _
                       & "' and (isnull(r.delete_ind,'') <> 'Y' or (r.resource_id = '" & sHiddenID & "'))"
            End If
            If mcODBC.GetASPref(App.PreferenceKeyID.mmASPreferredResourcesInd, False) Then
                .Where = .Where & " and r.resource_id in (select resource_id from user_resource_preferences sur where sur.practice_id = r.practice_id and sur.user_id = " & mcMisc.User & ")"
            End If

            .OrderBy = "order by description"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vColID_A, iCols, iRows2, Nothing))
        iListCols = iRows2

        ReDim vData_A(2, iListCols)

        For iCounter = 1 To iListRows
            vData_A(1, iCounter) = vColDesc_A(2, iCounter)
            vData_A(2, iCounter) = vColDesc_A(1, iCounter)
        Next iCounter

        iListRows = iRows

        For iCounter = 1 To iRows2
            bHere = False
            For iCounter2 = 1 To iRows
                If vColID_A(2, iCounter) = vColDesc_A(2, iCounter2) Then
                    bHere = True
                    Exit For
                End If
            Next iCounter2

            If bHere = False Then
                iListRows = iListRows + 1
                vData_A(1, iListRows) = vColID_A(2, iCounter)
                vData_A(2, iListRows) = vColID_A(1, iCounter)
            End If
        Next iCounter

        If Not bNoDeselect Then
            mcODBC.DBAddComboDeselect(oCtrl)
        End If

        For iCounter = 1 To iListCols
            sID = Trim(vData_A(1, iCounter))
            oCtrl.ListItems.Add(, , Trim(vData_A(2, iCounter)), , , , , , sID)
        Next iCounter

        oTrans = Nothing
    End Sub

    Private Sub DeleteUserResourcePrefs(ByRef sResourceID As String)
        Dim vTransTS() As MITAREXTransTSType
        Dim iTransIndex As Integer
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iReturn As Short
        Dim iCols As Short
        Dim iRows As Integer

        On Error GoTo ErrorHandler

        vData_A = Nothing

        ' Check user_resource_preferences table to see if provider has been added there.
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "user_resource_preferences"
            .Columns = "practice_id, user_id, seq_nbr"
            .Where = "WHERE resource_id = '" & sResourceID _
                   & "' and practice_id = '" & mcMisc.PracticeID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        ReDim vTransTS(iRows + 1)

        ' Delete row for resource
        vTransTS(1) = New MITAREXTransTSType
        With vTransTS(1)
            .Sql = "DELETE FROM user_resource_preferences " _
                 & "WHERE resource_id = '" & sResourceID _
                 & "' and practice_id = '" & mcMisc.PracticeID & "'"
        End With


        For iTransIndex = 1 To iRows
            vTransTS(iTransIndex + 1) = New MITAREXTransTSType
            With vTransTS(iTransIndex + 1)
                .Sql = "UPDATE user_resource_preferences SET seq_nbr = seq_nbr - 1 " _
                     & "WHERE practice_id = '" & Trim$(vData_A(1, iTransIndex)) _
                     & "' AND user_id = '" & Trim$(vData_A(2, iTransIndex)) _
                     & "' AND seq_nbr > " & Trim$(vData_A(3, iTransIndex))
            End With
        Next
        iReturn = mcMisc.Process(mcODBC.DBExecManyTS(vTransTS, False, False))

ExitNow:
        oTrans = Nothing
        vData_A = Nothing
        vTransTS = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteUserResourcePrefs")
        GoTo ExitNow

    End Sub

    Public Function ApptRecheduled(ByRef sApptID As String) As Boolean

        ' Purpose: This function checks to see if the passed appointment ID
        '          is a past appointment in a reschedule process.

        Dim iRows As Integer
        Dim iCols As Short
        Dim vData_A(,) As String

        Dim oTrans As New MITAREXTransType
        Dim iReturn As Short

        On Error GoTo ErrorHandler

        ApptRecheduled = False
        vData_A = Nothing

        If Len(Trim$(sApptID)) = 0 Then GoTo ExitNow

        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "appointments"
            .Columns = "orig_appt_id"
            .Where = "WHERE appt_id = '" & sApptID _
                   & "' and practice_id = '" & mcMisc.PracticeID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows > 0 Then
            If Len(vData_A(1, 1)) > 0 Then
                ApptRecheduled = True
            End If
        End If

ExitNow:
        oTrans = Nothing
        vData_A = Nothing
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ApptRecheduled")
        GoTo ExitNow

    End Function

    Public Sub ShowReschedHistory(ByRef sApptID As String)

        ' Purpose: This function displays the appt history display form.

        Dim frmTmp As frmApptHistory

        frmTmp = New frmApptHistory(mcMisc, mcODBC, mcPlaybook)
        frmTmp.ApptID = sApptID
        frmTmp.MultiLocation = mbMultiLocation
        frmTmp.Go()
        frmTmp.Dispose()

    End Sub

    Public Sub AutoCreateWaitlistTasksForOpenSlots(ByRef sStartDate As String, ByRef sBeginTime As String, ByRef sEndTime As String, ByRef iDuration As Short, ByRef asResources(,) As String, ByRef sLocationID As String)

        Dim iReturn As Short
        Dim iCount As Short
        Dim iListCount As Short
        Dim vTrans(0) As Object
        Dim vData_A(,) As String
        Dim vData2_A(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim oActionTask As MITAREXTaskAction
        Dim oTrans As New MITAREXTransType

        oActionTask = New MITAREXTaskAction(mcMisc, mcODBC)

        Dim sWaitlistID As String = String.Empty
        Dim sPatientID As String = String.Empty
        Dim sEventID As String = String.Empty
        Dim sSunday As String = String.Empty
        Dim sMonday As String = String.Empty
        Dim sTuesday As String = String.Empty
        Dim sWednesday As String = String.Empty
        Dim sThursday As String = String.Empty
        Dim sFriday As String = String.Empty
        Dim sSaturday As String = String.Empty
        Dim iWaitlistDuration As Short


        On Error GoTo ErrorHandler

        vData_A = Nothing
        vData2_A = Nothing

        If (sStartDate & sBeginTime) < (mcODBC.DBGetDateTime("YYYYMMDD") & mcMisc.ComputeEndTime(mcODBC.DBFormat(mcODBC.DBGetDateTime("TIME"), TransTypeFormat.mmFormatTimeChar4, False), CShort(mcODBC.GetPracticePref(App.PreferenceKeyID.mmASDisRtTimeInd, False)))) Then GoTo ExitNow

        For iCount = 1 To UBound(asResources, 1)

            If Not asResources(iCount, 1) = vbNullString Then

                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "appointment_waitlist aw left outer join appt_waitlist_locations awl on aw.waitlist_id = awl.waitlist_id and awl.location_id = '" & sLocationID & "'"
                    .Columns = "aw.waitlist_id, aw.person_id, aw.event_id, aw.duration, aw.su_ind, aw.mo_ind, aw.tu_ind, aw.we_ind, aw.th_ind, aw.fr_ind, aw.sa_ind, aw.np_ind "
                    .Where = "Where '" & sStartDate _
                           & "' between begindate and enddate" _
                           & " and '" & sBeginTime _
                           & "' >= begintime and '" & sEndTime _
                           & "' <= endtime and duration <= " & iDuration _
                           & " and ('" & asResources(iCount, 1) _
                           & "' = resource_id or '" & asResources(iCount, 1) _
                           & "' in (SELECT resource_id from class_members cm where cm.class_id = aw.class_id))" _
                           & " and final_appt_id is null and task_id is null" _
                           & " and enddate >= getdate() and delete_ind <> 'Y' "
                    .OrderBy = "order by high_priority_ind, aw.create_timestamp "
                End With

                iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

                If iRows > 0 Then

                    For iListCount = 1 To iRows
                        sWaitlistID = Trim(vData_A(1, iListCount))
                        sPatientID = Trim(vData_A(2, iListCount))
                        sEventID = Trim(vData_A(3, iListCount))
                        iWaitlistDuration = CShort(Trim(vData_A(4, iListCount)))

                        If sEventID = vbNullString Or asResources(iCount, 1) = vbNullString Then Continue For

                        If Trim(vData_A(12, iListCount)) = "Y" Then 'Nightowl='Y
                            sSunday = "1"
                            sMonday = "2"
                            sTuesday = "3"
                            sWednesday = "4"
                            sThursday = "5"
                            sFriday = "6"
                            sSaturday = "7"
                        Else
                            sSunday = IIf(Trim(vData_A(5, iListCount)) = "Y", "1", "0")
                            sMonday = IIf(Trim(vData_A(6, iListCount)) = "Y", "2", "0")
                            sTuesday = IIf(Trim(vData_A(7, iListCount)) = "Y", "3", "0")
                            sWednesday = IIf(Trim(vData_A(8, iListCount)) = "Y", "4", "0")
                            sThursday = IIf(Trim(vData_A(9, iListCount)) = "Y", "5", "0")
                            sFriday = IIf(Trim(vData_A(10, iListCount)) = "Y", "6", "0")
                            sSaturday = IIf(Trim(vData_A(11, iListCount)) = "Y", "7", "0")
                        End If

                        'for first open slot

                        With oTrans
                            .Init()
                            .Procedure.ProcedureName = "ng_get_time_slots"
                            .Procedure.AddParmVar("pi_duration", iWaitlistDuration)
                            .Procedure.AddParmVar("pi_resource_id", asResources(iCount, 1))
                            .Procedure.AddParmVar("pi_practice_id", mcMisc.PracticeID)
                            .Procedure.AddParmVar("pi_location_ids", sLocationID)
                            .Procedure.AddParmVar("pi_start_date", sStartDate)
                            .Procedure.AddParmVar("pi_end_date", sStartDate)
                            .Procedure.AddParmVar("pi_start_time", sBeginTime)
                            .Procedure.AddParmVar("pi_end_time", sEndTime)
                            .Procedure.AddParmVar("pi_event_id", sEventID)
                            .Procedure.AddParmVar("pi_result_count", 1)
                            .Procedure.AddParmVar("pi_sun", sSunday)
                            .Procedure.AddParmVar("pi_mon", sMonday)
                            .Procedure.AddParmVar("pi_tue", sTuesday)
                            .Procedure.AddParmVar("pi_wed", sWednesday)
                            .Procedure.AddParmVar("pi_thu", sThursday)
                            .Procedure.AddParmVar("pi_fri", sFriday)
                            .Procedure.AddParmVar("pi_sat", sSaturday)
                            .OrderBy = "Order by start_date, start_time"
                        End With

                        iReturn = mcMisc.Process(mcODBC.LoadSPResultsArray(oTrans, vData2_A, iCols, iRows, "TTng_search_results"))

                        If iRows >= 1 Then

                            With oTrans
                                .Init()
                                .Trans = "update"
                                .Table = "appointment_waitlist"
                                .VarColumns = "avail_startdate, avail_begintime, avail_endtime, avail_resource_id"
                                .Where = "where practice_id = '" & mcMisc.PracticeID _
                                       & "' and waitlist_id = '" & sWaitlistID _
                                       & "' and person_id = '" & sPatientID & "' "
                                .Vars(1) = sStartDate
                                .Vars(2) = sBeginTime
                                .Vars(3) = mcMisc.ComputeEndTime(sBeginTime, iWaitlistDuration)
                                .Vars(4) = asResources(iCount, 1)
                                .Signature = SignatureFormat.mmSigPartial
                            End With

                            iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))
                            oActionTask.CheckWaitlistOpenSlot(sWaitlistID, sPatientID)
                            iDuration = iDuration - iWaitlistDuration
                            sBeginTime = mcMisc.ComputeEndTime(sBeginTime, iWaitlistDuration)
                        End If

                        If iDuration <= 0 Then
                            Exit For
                        End If
                    Next
                End If

            End If
        Next ' iCount

ExitNow:
        asResources = Nothing
        vData_A = Nothing
        vData2_A = Nothing
        oTrans = Nothing
        Array.Clear(vTrans, 0, vTrans.Length)
        oActionTask = Nothing
        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "AutoCreateWaitlistTasks")
        GoTo ExitNow

    End Sub

    Private Sub UpdateEligRefTransactions(ByVal sApptID As String, ByVal sEncounterID As Object)

        ' Purpose: This procedure stores the encounter on the eligibility
        '          transactions of the appointment.

        Dim iReturn As Integer
        Dim vTrans(0) As Object
        Dim oTrans As New MITAREXTransType

        On Error GoTo ErrorHandler

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "elig_ref_transactions"
            .Where = "where practice_id = '" & mcMisc.PracticeID
            If InStr(sApptID, ",", CompareMethod.Binary) > 0 Then
                .Where = .Where & "' and appt_id in (" & sApptID & ")"
            Else
                If InStr(sApptID, "'", CompareMethod.Binary) > 0 Then
                    .Where = .Where & "' and appt_id = " & sApptID
                Else
                    .Where = .Where & "' and appt_id = '" & sApptID & "'"
                End If
            End If
            .VarColumns = "enc_id"
            .Vars(1) = CStr(sEncounterID)
            .Signature = SignatureFormat.mmSigPartial
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

ExitNow:
        oTrans = Nothing
        vTrans = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateEligRefTransactions")
        GoTo ExitNow

    End Sub

    Public Sub AutoCompleteWaitlistforApptBooking(ByRef sStartDate As String, ByRef sBeginTime As String, ByRef sEndTime As String, ByRef iDuration As Short, ByRef asResources(,) As String, ByRef sLocationID As String)

        Dim iReturn As Short
        Dim iCount As Short
        Dim iListCount As Short
        Dim vTrans(0) As Object
        Dim vData_A(,) As String
        Dim vData2_A(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim oActionTask As MITAREXTaskAction
        Dim oTrans As New MITAREXTransType

        oActionTask = New MITAREXTaskAction(mcMisc, mcODBC)

        Dim sWaitlistID As String = String.Empty
        Dim sPatientID As String = String.Empty
        Dim sApptID As String = String.Empty
        Dim sFinalApptId As String = String.Empty
        Dim sBookedApptId As String = String.Empty
        Dim sApptsMade As String = String.Empty
        Dim sEventID As String = String.Empty
        Dim sResourceID As String = String.Empty
        Dim sSlotStartDate As String = String.Empty
        Dim sSlotBeginTime As String = String.Empty
        Dim sSlotEndTime As String = String.Empty


        On Error GoTo ErrorHandler

        vData2_A = Nothing
        vData_A = Nothing

        ' go through each resource
        For iCount = 1 To UBound(asResources, 1)

            'load the applicable waitlist items
            If Not asResources(iCount, 1) = vbNullString Then

                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "appointment_waitlist aw"
                    .Columns = "waitlist_id, person_id, task_id"
                    .Where = "Where avail_startdate = '" & sStartDate & "' " _
                           & "and (('" & sBeginTime _
                           & "' between avail_begintime and avail_endtime) " _
                           & "or ('" & sBeginTime _
                           & "' < avail_begintime " _
                           & "and ('" & sEndTime _
                           & "' > avail_begintime and '" & sEndTime _
                           & "' < avail_endtime)) " _
                           & "or ('" & sBeginTime _
                           & "' < avail_begintime " _
                           & "and '" & sEndTime _
                           & "' > avail_endtime) ) " _
                           & "and avail_resource_id = '" & asResources(iCount, 1) _
                           & "' and final_appt_id is null" _
                           & " and task_id is not null " _
                           & "and delete_ind <> 'Y'"
                    .OrderBy = "order by high_priority_ind, create_timestamp "
                End With

                iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

                If iRows > 0 Then

                    For iListCount = 1 To iRows

                        sWaitlistID = Trim(vData_A(1, iListCount))
                        sPatientID = Trim(vData_A(2, iListCount))
                        sBookedApptId = Trim(vData_A(3, iListCount))

                        oActionTask.CheckWaitlistBookedAppt(sWaitlistID, sPatientID, sBookedApptId)

                    Next
                End If
            End If

        Next

ExitNow:
        asResources = Nothing
        vData_A = Nothing
        vData2_A = Nothing
        oTrans = Nothing
        Array.Clear(vTrans, 0, vTrans.Length)
        oActionTask = Nothing
        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "AutoCompleteWaitlistTasks")
        GoTo ExitNow

    End Sub

    Public Function CalculateBaseDuration(ByRef sDurations As String) As String

        Dim iInterval() As String
        Dim iCount As Short
        Dim iCount2 As Short
        Dim iStep As Short
        Dim bValid As Boolean
        Dim iPosition As Short
        Dim iMultipleOf As Short
        Dim sInterval As String
        Dim sTempList As String
        'DE2079 Null referencing
        Dim sDurationsBool As String = String.Empty

        iInterval = Nothing
        iPosition = 0
        iCount = 1
        sTempList = sDurations & ","

        iPosition = InStr(1, sTempList, ",")

        While iPosition > 0

            sInterval = Left$(sTempList, iPosition - 1)
            sTempList = Mid$(sTempList, iPosition + 1)
            iPosition = InStr(1, sTempList, ",")
            ReDim Preserve iInterval(iCount)
            iInterval(iCount) = sInterval
            iCount = iCount + 1

        End While

        For iStep = 1 To 7

            Select Case iStep
                Case 1
                    iMultipleOf = 60
                Case 2
                    iMultipleOf = 45
                Case 3
                    iMultipleOf = 30
                Case 4
                    iMultipleOf = 20
                Case 5
                    iMultipleOf = 15
                Case 6
                    iMultipleOf = 10
                Case 7
                    iMultipleOf = 5
            End Select

            For iCount2 = 1 To iCount - 1
                bValid = CShort(iInterval(iCount2)) Mod iMultipleOf > 0
                If bValid Then Exit For
            Next
            If Not bValid Then
                sDurationsBool = CStr(iMultipleOf)
                Exit For
            End If
        Next

        Return sDurationsBool

    End Function

    Public Function IsSchedulingHoliday(ByRef sDate As String) As Boolean

        ' Purpose: This procedure checks the date passed in against scheduling holidays
        '          in the practice_holidays table.

        Dim oTrans As New MITAREXTransType
        Dim vData_A(,) As String
        Dim iCols As Short
        Dim iRows As Integer
        Dim iReturn As Short


        vData_A = Nothing
        sDate = "'" & sDate & "'"

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "practice_holidays"
            .Columns = "1"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_process_ind = 'Y' and " _
                   & mcODBC.GetDBConvert(sDate, "dateTime", "YYYYMMDD") _
                   & " between start_datetime and end_datetime "
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows >= 1 Then
            IsSchedulingHoliday = True
        Else
            IsSchedulingHoliday = False
        End If

        oTrans = Nothing

    End Function

    Public Sub RemoveResourceSchedulingData(ByRef sResourceID As String)

        Dim iReturn As Short
        Dim vTrans(1) As Object
        Dim oTrans As New MITAREXTransType

        On Error GoTo ErrorHandler


        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "event_resource_duration"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "appt_slot_templates"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_template_id in (select appt_template_id from resource_templates where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "')"
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "resource_templates"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "appt_slots"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "class_members"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "appointment_waitlist"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

        With oTrans
            .Init()
            .Trans = "delete"
            .Table = "event_resource_members"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTrans, oTrans, Nothing))

ExitNow:
        oTrans = Nothing
        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "RemoveResourceSchedulingData")
        GoTo ExitNow

    End Sub
    Public Function GetEventResourceDurationOverride(ByRef sEventID As String, ByRef sResourceID As String) As Short

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer
        Dim iDuration As Short = -1

        On Error GoTo ErrorHandler

        vData_A = Nothing

        If sResourceID = vbNullString Then GoTo ExitNowFalse
        If sEventID = vbNullString Then GoTo ExitNowFalse

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "event_resource_duration"
            .Columns = "duration"
            .Where = "Where practice_id = '" & mcMisc.PracticeID _
                   & "' and event_id = '" & sEventID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows = 1 Then
            If Not Trim(vData_A(1, 1)) = vbNullString Then
                Return CShort(Val(Trim(vData_A(1, 1))))
            End If
        End If

ExitNowFalse:
        oTrans = Nothing
        vData_A = Nothing

        Return iDuration

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEventResourceDurationOverride")
        GoTo ExitNowFalse

    End Function

    Public Function GetResourceInterval(ByRef sResourceID As String) As String

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim sInterval As String = String.Empty
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing

        If sResourceID = vbNullString Then GoTo ExitNow

        If Not mcODBC.GetPracticePref(App.PreferenceKeyID.mmASAllowTimeIntervalOverridesInd, False) Then
            Return CStr(mcODBC.GetPracticePref(App.PreferenceKeyID.PRACTICE_SCHED_UI_APPT_INTERVAL, False))
        End If

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "resources"
            .Columns = "interval"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and resource_id = '" & sResourceID & "' "
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows = 1 Then
            sInterval = vData_A(1, 1)
        Else
            sInterval = Nothing
        End If

ExitNow:
        oTrans = Nothing

        Return sInterval

    End Function

    Public Function GetPersonIDFromAppt(ByRef sApptID As String) As String

        ' Purpose: This function retrieves ID of the appt's person.

        Dim iReturn As Short
        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim sPersonID As String = Nothing
        Dim iCols As Short
        Dim iRows As Integer

        vData_A = Nothing

        If sApptID = vbNullString Then GoTo ExitNow

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "person_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & sApptID & "' "
        End With
        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows = 1 Then
            sPersonID = Trim(vData_A(1, 1))
        End If

ExitNow:
        oTrans = Nothing
        Return sPersonID

    End Function

    Public Sub AutoCreateBumplistTasksforCategoryChange(ByRef sResourceID As String, ByRef sStartDate As String, ByRef sBeginTime As String, ByRef sEndTime As String, ByRef sCategoryId As String, ByRef asAppts(,) As String, ByRef sApptTemplateID As String)

        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCount As Short
        Dim oActionTask As MITAREXTaskAction
        oActionTask = New MITAREXTaskAction(mcMisc, mcODBC)


        On Error GoTo ErrorHandler

        vData_A = Nothing

        For iCount = 1 To CShort(UBound(asAppts, 2))

            If Trim(asAppts(4, iCount)) = sStartDate Then
                If (Not sCategoryId = vbNullString) _
                        And ((Trim(asAppts(5, iCount)) = sBeginTime And Trim(asAppts(6, iCount)) = sEndTime) _
                             Or (Trim(asAppts(5, iCount)) = sBeginTime And Trim(asAppts(6, iCount)) > sEndTime) _
                             Or (Trim(asAppts(5, iCount)) < sBeginTime And Trim(asAppts(6, iCount)) = sEndTime) _
                             Or (Trim(asAppts(5, iCount)) < sBeginTime And Trim(asAppts(6, iCount)) > sEndTime) _
                             Or (Trim(asAppts(5, iCount)) > sBeginTime And Trim(asAppts(6, iCount)) < sEndTime)) Then
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "category_members cm "
                        .Columns = "1"
                        .Where = "where cm.practice_id = '" & mcMisc.PracticeID _
                                    & "' and cm.category_id = '" & sCategoryId _
                                    & "' and cm.event_id = '" & asAppts(2, iCount) & "' "
                    End With
                    Dim iReturn1 As Short
                    Dim iCols1 As Short
                    Dim iRows1 As Integer
                    iReturn1 = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols1, iRows1, Nothing))

                    If iRows1 = 0 Then
                        oActionTask.CheckTemplateException(Trim(asAppts(1, iCount)), Trim(asAppts(8, iCount)), sApptTemplateID)
                    End If
                End If
            End If

        Next iCount

ExitNow:
        vData_A = Nothing
        oTrans = Nothing
        oActionTask = Nothing
        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "AutoCreateBumplistTasksforCategoryChange")
        GoTo ExitNow

    End Sub

    Public Sub AutoCreateBumplistTasksforLocationChange(ByRef sResourceID As String, ByRef sStartDate As String, ByRef sBeginTime As String, ByRef sEndTime As String, ByRef sLocationID As String, ByRef asAppts(,) As String, ByRef sApptTemplateID As String)

        Dim vData_A(,) As String
        Dim oTrans As New MITAREXTransType
        Dim iCount As Short
        Dim oActionTask As MITAREXTaskAction
        oActionTask = New MITAREXTaskAction(mcMisc, mcODBC)


        On Error GoTo ErrorHandler

        vData_A = Nothing

        For iCount = 1 To CShort(UBound(asAppts, 2))

            If Trim(asAppts(4, iCount)) = sStartDate Then
                If (Trim(asAppts(5, iCount)) = sBeginTime And Trim(asAppts(6, iCount)) = sEndTime) _
                Or (Trim(asAppts(5, iCount)) = sBeginTime And Trim(asAppts(6, iCount)) > sEndTime) _
                Or (Trim(asAppts(5, iCount)) < sBeginTime And Trim(asAppts(6, iCount)) = sEndTime) _
                Or (Trim(asAppts(5, iCount)) < sBeginTime And Trim(asAppts(6, iCount)) > sEndTime) Then
                    If Trim(asAppts(3, iCount)) = sLocationID Then

                        If Not sLocationID = vbNullString Then

                            With oTrans
                                .Init()
                                .Trans = "select"
                                .Table = "event_locations el "
                                .Columns = "1"
                                .Where = "where el.practice_id = '" & mcMisc.PracticeID _
                                        & "' and el.location_id = '" & sLocationID _
                                        & "' and el.event_id = '" & asAppts(2, iCount) & "' "
                            End With

                            Dim iReturn1 As Short
                            Dim iCols1 As Short
                            Dim iRows1 As Integer

                            iReturn1 = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols1, iRows1, Nothing))

                            If iRows1 = 0 Then
                                oActionTask.CheckTemplateException(Trim(asAppts(1, iCount)), Trim(asAppts(8, iCount)), sApptTemplateID)
                            End If
                        End If
                    Else
                        oActionTask.CheckTemplateException(Trim(asAppts(1, iCount)), Trim(asAppts(8, iCount)), sApptTemplateID)
                    End If
                End If
            End If
        Next iCount

ExitNow:
        vData_A = Nothing
        oTrans = Nothing
        oActionTask = Nothing
        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "AutoCreateBumplistTasksforLocationChange")
        GoTo ExitNow

    End Sub


    Public Sub AutoCreateBumplistTasksforOverbookChange(ByRef sResourceID As String, ByRef sStartDate As String, ByRef sBeginTime As String, ByRef sEndTime As String, ByRef iOverbookLimit As Short, ByRef asAppts(,) As String, ByRef sApptTemplateID As String)

        Dim iCount As Short
        Dim iOverBookCount As Short
        Dim oActionTask As MITAREXTaskAction

        oActionTask = New MITAREXTaskAction(mcMisc, mcODBC)

        On Error GoTo ErrorHandler

        iOverBookCount = 0

        For iCount = 1 To CShort(UBound(asAppts, 2))

            If Trim(asAppts(4, iCount)) = sStartDate Then
                If (Trim(asAppts(5, iCount)) = sBeginTime And Trim(asAppts(6, iCount)) = sEndTime) _
                    Or (Trim(asAppts(5, iCount)) = sBeginTime And Trim(asAppts(6, iCount)) > sEndTime) _
                    Or (Trim(asAppts(5, iCount)) < sBeginTime And Trim(asAppts(6, iCount)) = sEndTime) _
                    Or (Trim(asAppts(5, iCount)) < sBeginTime And Trim(asAppts(6, iCount)) > sEndTime) Then

                    iOverBookCount = iOverBookCount + 1

                    If iOverBookCount > iOverbookLimit Then


                        oActionTask.CheckTemplateException(Trim(asAppts(1, iCount)), Trim(asAppts(8, iCount)), sApptTemplateID)

                    End If
                End If
            End If

        Next iCount

ExitNow:

        oActionTask = Nothing
        Exit Sub

ErrorHandler:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "AutoCreateBumplistTasksforLocationChange")
        GoTo ExitNow

    End Sub
    Private Function InCount(ByVal sStringToSearch As String, ByVal sStringToFind As String) As Integer

        Dim rtnvalue As Integer = 0
        Dim intCount As Integer
        Do
            intCount = sStringToSearch.IndexOf(sStringToFind, intCount)
            If intCount <> -1 Then
                rtnvalue += 1
                intCount += sStringToFind.Length
            End If
        Loop While intCount <> -1
        Return rtnvalue

    End Function
    Public Function OtherPatApptsExistInFuture(ByVal sDate As String, ByVal sApptID As String, ByVal sPersonID As String, ByVal sMode As String) As Boolean
        Dim iCols As Short
        Dim iRows As Integer
        Dim iQuery As Integer
        Dim oTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim vData_a(,) As String = Nothing
        Dim bReturn As Boolean = False

        If sPersonID = vbNullString Or sApptID = vbNullString Then Exit Function
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "appointments "
            .Columns = "appt_id"
            .Where = "Where practice_id = '" & Me.mcMisc.PracticeID & "' and person_id = '" & sPersonID & "' and appt_id <> '" & sApptID _
                   & "' and (delete_ind IS NULL or delete_ind <> 'Y') and (cancel_ind IS NULL or cancel_ind <> 'Y') and (resched_ind IS NULL or resched_ind <> 'Y')" _
                   & " and appt_date >= '" & sDate & "'"
            If sMode = "CONFIRM" Then
                .Where = .Where & "and confirm_ind = 'N' "
            ElseIf sMode = "CANCEL" Then
                .Where = .Where & "and appt_link_id is null "
            End If
        End With

        iQuery = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_a, iCols, iRows, Nothing))
        If iRows > 0 Then
            bReturn = True
        End If
        oTrans = Nothing

        Return bReturn
    End Function

    Public Function OrderMultiApptsForPaste(ByVal sApptIDs As ArrayList) As ArrayList
        Dim iCount As Integer
        Dim oTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim vData_A(,) As String = Nothing
        Dim sInclause As String = Nothing
        Dim iReturn, iRows As Integer
        Dim iCols As Short

        If sApptIDs.Count = 0 Then
            Return sApptIDs
        End If

        For iCount = 0 To sApptIDs.Count - 1
            sInclause = sInclause & "'" & sApptIDs(iCount) & "',"
        Next
        sInclause = Left(sInclause, Len(sInclause) - 1)
        If sInclause = vbNullString Then Return sApptIDs

        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "appointments "
            .Columns = "appt_id"
            .Where = "Where practice_id = '" & Me.mcMisc.PracticeID & "' and appt_id in (" & sInclause & ") "
            .OrderBy = "order by begintime, endtime"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        If iRows > 0 Then
            sApptIDs.Clear()
            For iCount = 1 To iRows
                sApptIDs.Add(Trim(vData_A(1, iCount)))
            Next
        End If

        oTrans = Nothing
        Return sApptIDs
    End Function

    Public Sub UpdateTaskNote(ByRef sOldApptID As String, ByRef sNewApptID As String, sPersonID As String)

        Dim iCount As Integer
        Dim oTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim vData_A(,) As String = Nothing
        Dim iReturn As Short
        Dim iRows As Integer
        Dim iCols As Short
        Dim vTransTS(2) As Object
        On Error GoTo ErrorHandler
        If sPersonID = vbNullString Then Exit Sub
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "task_mstr t join task_appointment_xref ta on t.task_id = ta.task_id"
            .Columns = "t.task_id"
            .Where = " WHERE appointment_id = '" & sOldApptID & "' AND t.practice_id = '" & mcMisc.PracticeID & "' AND ta.person_id = '" & sPersonID & "' and task_status <> 2 "
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows > 0 Then
            For iCount = 1 To iRows
                With oTrans
                    .Init()
                    .Trans = "update"
                    .Table = "task_appointment_xref "
                    .VarColumns = "appointment_id "
                    .Where = "where task_id = " & Chr(39) & vData_A(1, iCount) & Chr(39)
                    .Signature = SignatureFormat.mmSigPartial
                    .Vars(1) = sNewApptID
                End With
                iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTransTS, oTrans, Nothing))
            Next
        End If

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "notes"
            .VarColumns = "appt_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and person_id = '" & sPersonID _
                   & "' and appt_id = '" & sOldApptID & "'"
            .Vars(1) = sNewApptID
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTransTS, oTrans, Nothing))

ExitNow:

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateTaskNote")
        GoTo ExitNow
    End Sub
    Public Function GetWorkflowStatuses() As String(,)
        Dim vData_A(,) As String
        Dim vTemp_A(,) As String = Nothing
        Dim iReturn As Integer
        Dim oTrans As New MITAREXTransType
        Dim iCols As Integer
        Dim iRows As Integer
        Dim iCount As Integer
        Dim iPos As Integer
        Dim iPos2 As Integer
        Dim sLine As String
        Dim sName As String
        Dim sValue As String

        ReDim vData_A(0, 0)
        On Error GoTo ErrorHandler


        With oTrans
            .Init()
            .Trans = "select"
            .Table = "user_pref"
            .Columns = "item_value"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and user_id = -1 and item_name like 'ApptColorMap%' "
            .OrderBy = "order by item_name"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        ReDim vTemp_A(5, iRows)

        If iRows > 0 Then
            For iCount = 1 To iRows
                iPos = InStr(vData_A(1, iCount), "|")
                sName = Trim(Mid(vData_A(1, iCount), 1, iPos - 1))
                sLine = Trim(Mid(vData_A(1, iCount), iPos + 1))
                vTemp_A(1, iCount) = sName
                vTemp_A(2, iCount) = sLine

                iPos2 = InStr(sLine, ",")
                sValue = Trim(Mid(sLine, 1, iPos2 - 1))
                vTemp_A(3, iCount) = sValue

                iPos = iPos2
                sLine = Mid(sLine, iPos + 1)

                iPos2 = InStr(Mid(sLine, 1), ",")
                sValue = Trim(Mid(sLine, 1, iPos2 - 1))
                vTemp_A(4, iCount) = sValue

                sValue = Trim(Mid(sLine, iPos2 + 1))
                vTemp_A(5, iCount) = sValue
            Next iCount
        End If

ExitNow:
        Return vTemp_A

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetWorkflowStatus")
        GoTo ExitNow
    End Function

    Public Sub UpdateWorkflowStatus(sApptID As String, sWorkflowStatus As String)
        Dim oTrans As New MITAREXTransType
        Dim iReturn As Integer
        Dim vTransTS(1) As Object
        On Error GoTo ErrorHandler
        If sApptID = vbNullString Or sWorkflowStatus = vbNullString Then Exit Sub
        With oTrans
            .Init()
            .Trans = "update"
            .Table = "appointments"
            .Where = "where appt_id = '" & sApptID & "' and practice_id = '" & mcMisc.PracticeID & "'"
            .VarColumns = "workflow_status"
            .Vars(1) = sWorkflowStatus
            .Signature = SignatureFormat.mmSigPartial
        End With

        iReturn = mcMisc.Process(mcODBC.DBTransSingle(vTransTS, oTrans, Nothing))
ExitNow:
        vTransTS = Nothing
        oTrans = Nothing

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateWorkflowStatus")
        GoTo ExitNow
    End Sub

    Public Function GetWorkflowStatus(sApptID As String) As String

        Dim oTrans As New MITAREXTransType
        Dim iReturn As Integer
        Dim vData_A(0, 0) As String
        Dim iRows As Integer
        Dim iCols As Integer
        Dim sWorkflowStatus As String = Nothing
        On Error GoTo ErrorHandler
        If sApptID = vbNullString Then Return String.Empty
        With oTrans
            .Init()
            .Trans = "select"
            .Columns = "workflow_status"
            .Table = "appointments"
            .Where = "where appt_id = '" & sApptID & "' and practice_id = '" & mcMisc.PracticeID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))

        If iRows = 1 Then
            sWorkflowStatus = vData_A(1, 1)
        End If
ExitNow:

        oTrans = Nothing

        Return sWorkflowStatus

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateWorkflowStatus")
        GoTo ExitNow
    End Function
    'Change for MITS-11186
    Public Function GetApptsInChainToMarkAsKept(ByVal sApptChainID As String) As String
        Dim oTrans As New MITAREXTransType
        Dim vData_A(0, 0) As String
        Dim sApptsInChain As String = ""
        Dim iReturn As Integer
        Dim iRows As Integer
        Dim iCols As Integer
        Dim iCount As Integer
        On Error GoTo ErrorHandler
        If sApptChainID = vbNullString Then Return String.Empty

        With oTrans
            .Init()
            .Trans = "select"
            .Columns = "appt_id"
            .Table = "appointments"
            .Where = "where appt_chain_id = '" & sApptChainID & "' and (delete_ind IS NULL or delete_ind <> 'Y') and (appt_kept_ind IS NULL or appt_kept_ind <> 'Y') and (cancel_ind IS NULL or cancel_ind <> 'Y') and (resched_ind IS NULL or resched_ind <> 'Y') and practice_id = '" & mcMisc.PracticeID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        For iCount = 0 To iRows
            If vData_A(1, iCount) <> vbNullString Then
                sApptsInChain = sApptsInChain & "'" & vData_A(1, iCount) & "',"
            End If
        Next
        If (sApptsInChain.Length > 0) And (sApptsInChain.LastIndexOf(",") > 0) Then
            sApptsInChain = sApptsInChain.Remove(sApptsInChain.LastIndexOf(","))
        End If
        GetApptsInChainToMarkAsKept = sApptsInChain
ExitNow:
        oTrans = Nothing
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetChainedApptIDs")
        GoTo ExitNow
    End Function
    Public Function IsRecurAppt(ByVal apptID As String) As Boolean
        Dim bReturn As Boolean = False
        If apptID = vbNullString Then Return bReturn

        Dim vData_A(,) As String = Nothing
        Dim oTrans As New MITAREXTransType
        Cursor.Current = Cursors.WaitCursor
        Dim iReturn As Short, iRows, iCols As Integer
        vData_A = Nothing
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_recur_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID _
                   & "' and appt_id = '" & apptID & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vData_A, iCols, iRows, Nothing))
        If iRows < 1 Then GoTo ExitNow

        If Trim(vData_A(1, 1)) <> vbNullString Then
            bReturn = True
        End If

ExitNow:
        oTrans = Nothing
        Cursor.Current = Cursors.Default
        Return bReturn
    End Function
End Class
