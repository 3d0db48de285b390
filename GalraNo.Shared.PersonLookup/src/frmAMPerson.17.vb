' Saves the patient status and change reason chosen in two combo boxes for the current person and
' practice, either updating the existing patient_status row or inserting a new one, then passes
' the new status to a task action.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm


    ''' <summary>
    ''' Builds mcTrans and moTrans, runs them as a single transaction through gcODBC, then prepares
    ''' the task with InitPass and notifies it.
    ''' </summary>
    Private Sub ProcessPatientStatus()
        Dim oTask As Epm.Components.Tasks.Action.MITAREXTaskAction
        Dim rc As Int16

        oTask = New Epm.Components.Tasks.Action.MITAREXTaskAction(gcMisc, gcODBC)

        Dim oServerTime As New Data.ServerDateTime
        Dim lTzRefId As Integer = 0
        ' The reference id stays 0 when time zones are disabled, so the timestamp Vars are set to
        ' 0 in that case.
        If Data.TimeZoneDbHelper.TimeZonesEnabled Then lTzRefId = oServerTime.ReferenceId
        oServerTime = Nothing


        If DoesPatientStatusExist() Then
            With mcTrans
                .Init()
                .Trans = "update"
                .Table = "patient_status"
                .Columns = "patient_status_id, patient_status_rsn_chng_id"
                .VarColumns = "modify_timestamp_tz"
                ' Single quotes are doubled so both ids can be embedded as SQL string literals.
                .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "'"
                .Signature = SignatureFormat.Signature
                .FormatCol(1) = TransTypeFormat.mmFormatText
                .FormatCol(2) = TransTypeFormat.mmFormatText
                .Vars(1) = lTzRefId
            End With
            ' The combo boxes go into moTrans in the same order as Columns and FormatCol.
            moTrans(1) = cboPatientStatus
            moTrans(2) = cboStatusChngReason
        Else
            With mcTrans
                .Init()
                .Trans = "insert"
                .Table = "patient_status"
                .Columns = "patient_status_id, patient_status_rsn_chng_id"
                .VarColumns = "person_id, practice_id, create_timestamp_tz, modify_timestamp_tz"

                ' Vars(1) to Vars(4) follow the order of VarColumns.
                .Vars(1) = msPersonID
                .Vars(2) = gcMisc.PracticeID
                .Vars(3) = lTzRefId
                .Vars(4) = lTzRefId

                .FormatCol(1) = TransTypeFormat.mmFormatText
                .FormatCol(2) = TransTypeFormat.mmFormatText
                .Signature = SignatureFormat.mmSigNone
            End With
            moTrans(1) = cboPatientStatus
            moTrans(2) = cboStatusChngReason

        End If

        rc = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        Call InitPass(oTask)
        ' Runs after the database call and passes the currently selected patient status entry.
        oTask.PatientStatusModification(msPersonID, gcMisc.MMGetCurrentComboValue(cboPatientStatus, 0, cboPatientStatus.ListIndex))
        oTask = Nothing

    End Sub

End Class
