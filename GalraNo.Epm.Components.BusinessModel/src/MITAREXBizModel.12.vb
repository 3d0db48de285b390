' Builds one call to the stored procedure ng_update_patient_procedure from the fields of
' mcPatProc, then either runs it at once or keeps it so it can run later with the charge update.
' UpdateEMRPatProc first works out a time-zone reference id, then adds the parameters one by one.
' A field holding "~" means no value was given: for some fields the parameter is left out, and for
' others the literal "~" is sent. Outside the PM source, anesthesia or behavioral billing with
' real start, stop and base-unit values resolves a payer and calls charge helpers. The time and
' fee they return replace the generic payer and amount parameters. Option Strict Off allows the
' mixed String, numeric and Object comparisons and assignments used throughout.
Option Strict Off
Option Explicit On

Imports GalraNo.Utilities
Imports GalraNo.Epm.Components
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.AppHelper
Imports System.Data.Sql
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Shared.Licensing
Partial Public Class MITAREXBizModel

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' USED BY:  N/A
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function UpdateEMRPatProc(ByVal bExecute As Boolean) As Boolean
        ' Payer used only by the time-based billing branch; it is also the id sent as pi_payer_id
        ' there.
        Dim sPayerID As String = String.Empty
        ' Transaction list handed to DBExecManyTS. ReDim (1) gives indexes 0 and 1, and only index
        ' 1 is ever filled and read back.
        Dim psSignEventTable() As Odbc.MITAREXTransTSType
        ' bAmountSet and bPayerSet are raised by the time-based branch so that the generic
        ' pi_amount and pi_payer_id steps near the end do not add those parameters a second time.
        Dim bAmountSet As Boolean
        Dim bPayerSet As Boolean
        ' Mapped result of the execution. The error handler also logs it, and there it still holds
        ' its default value if the error came before execution.
        Dim lErrorBox As BizModelProcedureErrorCodes
        Dim bSuccess As Boolean
        Dim nZone As Integer
        ' Despite its name this is a Boolean flag. It becomes True when a start time, stop time or
        ' base unit is supplied, and it gates anesthesia time billing.
        Dim sStartTime As Boolean
        ' iTotalTime and cTotalFee are passed to the charge helpers and read afterwards. If
        ' iTotalTime is still 0 after the helper runs, the plain minute difference is sent
        ' instead.
        Dim iTotalTime As Short
        Dim cTotalFee As Object = Nothing
        ' lResult takes the po_result_code output after a successful run. lBHResult is reset
        ' before the behavioral helper is called.
        Dim lResult As Short
        Dim lBHResult As Short
        Dim AnesthesiaModifierLibId As String
        ''''''''''''''''''''''''''''''''''''''''
        nZone = 0
        ' From here on, any runtime error jumps to L1, including a failed CDate on badly formed
        ' time text. The function then returns whatever bSuccess holds at that moment.
        On Error GoTo L1
        ' With no DSN set, the default time-zone helper decides whether time zones are on.
        ' Otherwise a helper is built for this DSN and its credentials. In both cases nZone stays
        ' 0 when time zones are disabled.
        If gsDSN = vbNullString Then
            If Data.TimeZoneDbHelper.TimeZonesEnabled Then
                Dim serverTime = New Data.ServerDateTime()
                nZone = serverTime.ReferenceId
                serverTime = Nothing
            End If
        Else
            ' The helper is created for the current process instance so that the ServerDateTime
            ' below reads its reference id through the same connection settings.
            Dim timeZoneHelper As Data.TimeZoneDbHelper.Instance = Data.TimeZoneDbHelper.CreateInstance(Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim serverTime As New Data.ServerDateTime(timeZoneHelper)
            If timeZoneHelper.TimeZonesEnabled Then
                nZone = serverTime.ReferenceId
                serverTime = Nothing
            End If
        End If

        ' Start from failure. Only the successful-execution branch sets success, and the deferred
        ' branch sets resume.
        bSuccess = False
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        ''''''''''''''''''''''''''''''''''''''''
        ReDim psSignEventTable(1)
        ''''''''''''''''''''''''''''''''''''''''
        '' EMR Patient Procedure
        ''''''''''''''''''''''''''''''''''''''''
        psSignEventTable(1) = New Odbc.MITAREXTransTSType
        ' Every AddParmVar inside this With block adds to the procedure of the single transaction
        ' entry at index 1.
        With psSignEventTable(1).Procedure
            ''''''''''''''''''''''''''''''''''''
            .ProcedureName = "ng_update_patient_procedure"
            ''''''''''''''''''''''''''''''''''''
            .AddParmVar("pi_uniq_id", mcPatProc.UniqID, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            ' The current user and the zone id from above are always sent, with no "~" check.
            .AddParmVar("pi_user_id", gcMisc.User, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            .AddParmVar("pi_modify_timestamp_tz", nZone, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ProviderID <> "~" Then
                ' Fields such as this one follow the omit rule: when the value is "~", no
                ' parameter is added at all.
                .AddParmVar("pi_provider_id", mcPatProc.ProviderID, Odbc.TransTypeFormat.mmTransTypeFormatText)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.LocationID <> "~" Then
                .AddParmVar("pi_location_id", mcPatProc.LocationID, Odbc.TransTypeFormat.mmTransTypeFormatText)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ServiceItemLibID <> "~" Then
                .AddParmVar("pi_service_item_lib_id", mcPatProc.ServiceItemLibID, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ServiceItemGroupName <> "~" Then
                ' Fields such as the group name follow the other rule: the parameter is always
                ' sent, and "~" is passed through literally when no value was given.
                .AddParmVar("pi_service_item_group_name", mcPatProc.ServiceItemGroupName, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_service_item_group_name", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ServiceItemGroupSeqNbr <> "~" Then
                ' A real sequence number goes in numeric-zero-default format. When it is unset,
                ' the fixed value -99 is sent in default format instead.
                .AddParmVar("pi_service_item_group_seq_num", mcPatProc.ServiceItemGroupSeqNbr, Odbc.TransTypeFormat.mmTransTypeFormatNumZeroDefault)
            Else
                .AddParmVar("pi_service_item_group_seq_num", -99, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ServiceItemID <> "~" Then
                .AddParmVar("pi_service_item_id", mcPatProc.ServiceItemID, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.CPT4CodeID <> "~" Then
                .AddParmVar("pi_cpt4_code_id", mcPatProc.CPT4CodeID, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ServiceItemDesc <> "~" Then
                .AddParmVar("pi_service_item_desc", mcPatProc.ServiceItemDesc, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ServiceDate <> "~" Then
                .AddParmVar("pi_service_date", mcPatProc.ServiceDate, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ReferringProviderID <> "~" Then
                .AddParmVar("pi_referring_provider_id", mcPatProc.ReferringProviderID, Odbc.TransTypeFormat.mmTransTypeFormatText)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ReferringProviderName <> "~" Then
                .AddParmVar("pi_referring_provider_name", mcPatProc.ReferringProviderName, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_referring_provider_name", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.AssistingProviderID <> "~" Then
                .AddParmVar("pi_assisting_provider_id", mcPatProc.AssistingProviderID, Odbc.TransTypeFormat.mmTransTypeFormatText)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DateResolved <> "~" Then
                ' The resolved date is always sent, as the real value or as "~".
                .AddParmVar("pi_date_resolved", mcPatProc.DateResolved, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                ''''''''''''''''''''''''''''''''''
                .AddParmVar("pi_date_resolved", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                ''''''''''''''''''''''''''''''''''
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ModifierID1 <> "~" Then
                .AddParmVar("pi_modifier_id_1", mcPatProc.ModifierID1, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ModifierID2 <> "~" Then
                .AddParmVar("pi_modifier_id_2", mcPatProc.ModifierID2, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ModifierID3 <> "~" Then
                .AddParmVar("pi_modifier_id_3", mcPatProc.ModifierID3, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ModifierID4 <> "~" Then
                .AddParmVar("pi_modifier_id_4", mcPatProc.ModifierID4, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID1 <> "~" Then
                ' Each diagnosis slot sends its code and library id as a pair. For a code of "" or
                ' Nothing, which both equal vbNullString in a VB string comparison, the library id
                ' goes as Nothing. For a real code it comes from the matching DiagnosisCodeLibID.
                ' For "~", both are sent as "~".
                .AddParmVar("pi_diagnosis_code_id_1", mcPatProc.DiagnosisCodeID1, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID1 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_1", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_1", mcPatProc.DiagnosisCodeLibID1, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_1", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_1", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID2 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_2", mcPatProc.DiagnosisCodeID2, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID2 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_2", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_2", mcPatProc.DiagnosisCodeLibID2, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_2", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_2", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID3 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_3", mcPatProc.DiagnosisCodeID3, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID3 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_3", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_3", mcPatProc.DiagnosisCodeLibID3, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_3", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_3", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID4 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_4", mcPatProc.DiagnosisCodeID4, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID4 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_4", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_4", mcPatProc.DiagnosisCodeLibID4, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_4", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_4", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID5 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_5", mcPatProc.DiagnosisCodeID5, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID5 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_5", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_5", mcPatProc.DiagnosisCodeLibID5, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_5", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_5", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID6 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_6", mcPatProc.DiagnosisCodeID6, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID6 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_6", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_6", mcPatProc.DiagnosisCodeLibID6, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_6", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_6", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID7 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_7", mcPatProc.DiagnosisCodeID7, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID7 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_7", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_7", mcPatProc.DiagnosisCodeLibID7, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_7", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_7", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID8 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_8", mcPatProc.DiagnosisCodeID8, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID8 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_8", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_8", mcPatProc.DiagnosisCodeLibID8, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_8", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_8", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID9 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_9", mcPatProc.DiagnosisCodeID9, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID9 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_9", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_9", mcPatProc.DiagnosisCodeLibID9, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_9", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_9", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID10 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_10", mcPatProc.DiagnosisCodeID10, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID10 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_10", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_10", mcPatProc.DiagnosisCodeLibID10, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_10", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_10", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID11 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_11", mcPatProc.DiagnosisCodeID11, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID11 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_11", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_11", mcPatProc.DiagnosisCodeLibID11, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_11", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_11", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.DiagnosisCodeID12 <> "~" Then
                .AddParmVar("pi_diagnosis_code_id_12", mcPatProc.DiagnosisCodeID12, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                If mcPatProc.DiagnosisCodeID12 = vbNullString Then
                    .AddParmVar("pi_diagnosis_code_lib_id_12", Nothing, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_diagnosis_code_lib_id_12", mcPatProc.DiagnosisCodeLibID12, Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            Else
                .AddParmVar("pi_diagnosis_code_id_12", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                .AddParmVar("pi_diagnosis_code_lib_id_12", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.PlaceOfService <> "~" Then
                ' Place of service is left out when it is "~". Accept-assignment and
                ' suppress-billing below are always sent.
                .AddParmVar("pi_place_of_service", mcPatProc.PlaceOfService, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.AcceptAssign <> "~" Then
                .AddParmVar("pi_accept_assign_ind", mcPatProc.AcceptAssign, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_accept_assign_ind", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.SuppressBilling <> "~" Then
                .AddParmVar("pi_suppress_billing_ind", mcPatProc.SuppressBilling, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_suppress_billing_ind", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If (mcPatProc.Tooth <> "~") Then         '  PT # 136821941
                .AddParmVar("pi_tooth", mcPatProc.Tooth, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If (mcPatProc.Surface <> "~") Then       '  PT # 136821941
                .AddParmVar("pi_surface", mcPatProc.Surface, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If (mcPatProc.Quadrant <> "~") Then      '  PT # 136821941
                .AddParmVar("pi_quadrant", mcPatProc.Quadrant, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If (mcPatProc.EDRSurfaceDescriptor <> -1) Then
                ' The surface descriptor uses -1 rather than "~" as its no-value marker, so it is
                ' compared numerically.
                .AddParmVar("pi_surface_descriptor", mcPatProc.EDRSurfaceDescriptor, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.IsSupernumerary <> "~" Then
                .AddParmVar("pi_supernumerary_ind", mcPatProc.IsSupernumerary, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.IsDefective <> "~" Then
                .AddParmVar("pi_defective_ind", mcPatProc.IsDefective, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If

            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.NotApplicableDate <> "~" Then
                .AddParmVar("pi_not_applicable_date", mcPatProc.NotApplicableDate, Odbc.TransTypeFormat.mmTransTypeFormatText)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.ApprovedDate <> "~" Then
                .AddParmVar("pi_approval_date", mcPatProc.ApprovedDate, Odbc.TransTypeFormat.mmTransTypeFormatText)
            End If
            ''''''''''''''''''''''''''''''''''''
            If (mcPatProc.IsDental <> "~") Then         '  PT # 135921039
                .AddParmVar("pi_dental_ind", mcPatProc.IsDental, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            .AddParmVar("pi_delete_ind", "N", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.Note <> "~" Then
                .AddParmVar("pi_note", mcPatProc.Note, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            sStartTime = False
            ' Any real start time, stop time or base unit sets the flag. With only a base unit
            ' given, the flag is True even when both times are "~".
            If mcPatProc.StartTime <> "~" Then
                .AddParmVar("pi_start_time", mcPatProc.StartTime, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                sStartTime = True
            Else
                '''''''''''''''''''''''''''''''''''
                '' PT # 131254831 - Clear time
                .AddParmVar("pi_start_time", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                '''''''''''''''''''''''''''''''''''
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.StopTime <> "~" Then
                .AddParmVar("pi_stop_time", mcPatProc.StopTime, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                sStartTime = True
            Else
                '''''''''''''''''''''''''''''''''''
                '' PT # 131254831 - Clear time
                .AddParmVar("pi_stop_time", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                '''''''''''''''''''''''''''''''''''
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.BaseUnit <> "~" Then
                ' A real base unit goes in numeric-zero-default format. When it is unset, -99 is
                ' sent in the same format, unlike the sequence number, which switches to default
                ' format.
                .AddParmVar("pi_base_unit", mcPatProc.BaseUnit, Odbc.TransTypeFormat.mmTransTypeFormatNumZeroDefault)
                sStartTime = True
            Else
                '''''''''''''''''''''''''''''''''''
                .AddParmVar("pi_base_unit", -99, Odbc.TransTypeFormat.mmTransTypeFormatNumZeroDefault)
                '''''''''''''''''''''''''''''''''''
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.AnesthesiaBillingInd <> "~" Then
                .AddParmVar("pi_anesthesia_billing_ind", mcPatProc.AnesthesiaBillingInd, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_anesthesia_billing_ind", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.BHBillingInd <> "~" Then
                .AddParmVar("pi_behavioral_billing_ind", mcPatProc.BHBillingInd, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_behavioral_billing_ind", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.RxOnFileInd <> vbNullString Then
                If mcPatProc.RxOnFileInd <> "~" Then
                    .AddParmVar("pi_Rx_on_file_ind", mcPatProc.RxOnFileInd, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                Else
                    .AddParmVar("pi_Rx_on_file_ind", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                End If
            Else
                .AddParmVar("pi_Rx_on_file_ind", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If String.IsNullOrEmpty(mcPatProc.NationalDrugCode) Then mcPatProc.NationalDrugCode = GetDefaultNDC(mcPatProc.CPT4CodeID)
            If mcPatProc.NationalDrugCode <> "~" Then
                .AddParmVar("pi_national_drug_code", mcPatProc.NationalDrugCode, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                If (String.IsNullOrEmpty(mcPatProc.NationalDrugCode)) Then
                    mcPatProc.NationalDrugCode = GetDefaultNDC(mcPatProc.CPT4CodeID)
                End If
                If (String.IsNullOrEmpty(mcPatProc.NationalDrugCode)) Then
                    .AddParmVar("pi_national_drug_code", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                Else
                    .AddParmVar("pi_national_drug_code", mcPatProc.NationalDrugCode, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                End If

            End If

            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.MDAProviderID <> "~" Then
                ' A real medical director id is sent in text format. The "~" placeholder goes in
                ' default format.
                .AddParmVar("pi_medical_director_id", mcPatProc.MDAProviderID, Odbc.TransTypeFormat.mmTransTypeFormatText)
            Else
                .AddParmVar("pi_medical_director_id", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            '' Adding Surgical_CPT4_Cd
            If mcPatProc.SurgicalCPT4Cd <> "~" Then
                .AddParmVar("pi_surgical_proc_code_id", mcPatProc.SurgicalCPT4Cd, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_surgical_proc_code_id", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.NDC_Basis_Of_Measure = "~" Then
                ' For basis of measure and unit count, "~" is turned into Nothing on mcPatProc
                ' itself. Both are then always sent in text format, so an unset value reaches the
                ' procedure as Nothing, not as "~".
                mcPatProc.NDC_Basis_Of_Measure = Nothing  'PT#143430757
            End If
            .AddParmVar("pi_basis_of_measure", mcPatProc.NDC_Basis_Of_Measure, Odbc.TransTypeFormat.mmTransTypeFormatText)

            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.NDC_Unit_Count = "~" Then
                mcPatProc.NDC_Unit_Count = Nothing
            End If
            .AddParmVar("pi_national_drug_units", mcPatProc.NDC_Unit_Count, Odbc.TransTypeFormat.mmTransTypeFormatText)
            ''''''''''''''''''''''''''''''''''''

            bAmountSet = False
            bPayerSet = False
            ''''''''''''''''''''''''''''''''''''
            If (geSource <> Misc.SourceApplication.AppPM) Then
                ' And binds tighter than Or, so this reads (sStartTime And anesthesia = "Y") Or
                ' behavioral = "Y". Example: behavioral "Y" with no times enters here, fails the
                ' check below, and sends pi_total_time as "~".
                If sStartTime = True And mcPatProc.AnesthesiaBillingInd = "Y" Or mcPatProc.BHBillingInd = "Y" Then

                    sPayerID = Nothing

                    ' Start time, stop time and base unit must all be real, not empty and not "~".
                    ' A base unit is required even on the behavioral path. If any of them is
                    ' missing, pi_total_time is sent as "~" and no payer is resolved here.
                    If mcPatProc.StartTime <> vbNullString And _
                       mcPatProc.StartTime <> "~" And _
                       mcPatProc.StopTime <> vbNullString And _
                       mcPatProc.StopTime <> "~" And _
                        mcPatProc.BaseUnit <> vbNullString And _
                            mcPatProc.BaseUnit <> "~" Then

                        ''''''''''''''''''''''''''''''''''
                        If Len(Trim(mcPatProc.PayerID)) = 36 Then
                            sPayerID = mcPatProc.PayerID
                        Else
                            sPayerID = GetPrimaryPayer(mcPatProc.EncID)
                        End If
                        ''''''''''''''''''''''''''''''''''
                        bPayerSet = True
                        ' Setting bPayerSet here keeps the later generic step from adding a second
                        ' pi_payer_id.
                        .AddParmVar("pi_payer_id", sPayerID, Odbc.TransTypeFormat.mmTransTypeFormatText)
                        ''''''''''''''''''''''''''''''''''
                        AnesthesiaModifierLibId = GetAnesModifierLibId(sPayerID)
                        If mcPatProc.AnesthesiaBillingInd = "Y" Then
                            ' When both indicators are "Y", the anesthesia helper runs and the
                            ' behavioral one does not. Val turns the base unit text into a number:
                            ' "3" gives 3, and text with no leading digits gives 0.
                            ProcessAnesthesiaChargeChange(Val(mcPatProc.BaseUnit), mcPatProc.UnitPrice, sPayerID,
                                mcPatProc.ServiceDate, mcPatProc.StartTime, mcPatProc.StopTime, iTotalTime, cTotalFee,
                                AnesthesiaModifierLibId, mcPatProc.ModifierID1, mcPatProc.ModifierID2, mcPatProc.ModifierID3,
                                mcPatProc.ModifierID4, mcPatProc.AnesthesiaModifierUnit, mcPatProc.AnesthesiaTimeBasedUnit, mcPatProc.AnesthesiaTimeBasedUnit, mcPatProc.ServiceItemID, mcCharge, mcEncounter, mcPatProc.ProviderID, "N"c)
                        ElseIf mcPatProc.BHBillingInd = "Y" Then
                            lBHResult = 0
                            ' The behavioral helper also gets the service item library id and
                            ' Units. Its result code goes into lBHResult, which was reset to 0
                            ' just before.
                            ProcessBehavioralChargeChange(mcPatProc.UnitPrice, sPayerID, mcPatProc.ServiceDate, mcPatProc.StartTime, mcPatProc.StopTime, _
                            iTotalTime, cTotalFee, AnesthesiaModifierLibId, mcPatProc.ModifierID1, mcPatProc.ModifierID2, mcPatProc.ModifierID3, _
                            mcPatProc.ModifierID4, mcPatProc.ServiceItemID, mcPatProc.ServiceItemLibID, lBHResult, mcPatProc.Units)

                        End If


                        ''''''''''''''''''''''''''''''''''
                        If iTotalTime > 0 Then
                            ' When a helper produced a positive time, that time and its fee are
                            ' sent and copied back into mcPatProc.TotalTime and Amount. bAmountSet
                            ' stops the later currency-format pi_amount from being added.
                            .AddParmVar("pi_total_time", iTotalTime, Odbc.TransTypeFormat.mmTransTypeFormatNumZeroDefault)
                            mcPatProc.TotalTime = iTotalTime
                            bAmountSet = True
                            ''''''''''''''''''''''''''
                            .AddParmVar("pi_amount", cTotalFee, Odbc.TransTypeFormat.mmTransTypeFormatNumZeroDefault)
                            mcPatProc.Amount = cTotalFee
                            ''''''''''''''''''''''''''
                        Else
                            ' Otherwise the minutes between start and stop are sent. For example,
                            ' start 09:15 and stop 10:45 give 90. No amount is set on this path,
                            ' so the generic amount step below still applies.
                            .AddParmVar("pi_total_time", DateDiff(DateInterval.Minute, CDate(mcPatProc.StartTime), CDate(mcPatProc.StopTime)), Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                        End If
                        ''''''''''''''''''''''''''''''''''


                    Else

                        ''''''''''''''''''''''''''''''
                        .AddParmVar("pi_total_time", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                        ''''''''''''''''''''''''''''''
                    End If
                Else
                    ''''''''''''''''''''''''''''''
                    .AddParmVar("pi_total_time", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                    ''''''''''''''''''''''''''''''
                End If
            Else
                ' For the PM source, total time is left out when it is "~".
                If mcPatProc.TotalTime <> "~" Then
                    .AddParmVar("pi_total_time", mcPatProc.TotalTime, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
                End If
            End If
            ''''''''''''''''''''''''''''''''''''
            If mcPatProc.Units <> "~" Then
                ' Units are left out when "~" and sent in numeric-default format otherwise. Alt
                ' code below is always sent.
                .AddParmVar("pi_units", mcPatProc.Units, Odbc.TransTypeFormat.mmTransTypeFormatNumDefault)
            End If
            ''''''''''PT 124205207 - Add alt code and date decision basis'''''
            If mcPatProc.AltCode <> "~" Then
                .AddParmVar("pi_alt_code", mcPatProc.AltCode, Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            Else
                .AddParmVar("pi_alt_code", "~", Odbc.TransTypeFormat.mmTransTypeFormatDefault)
            End If
            ''''''''''''''''''''''''''''''''''''
            If bPayerSet = False Then
                If mcPatProc.PayerID <> "~" Then
                    .AddParmVar("pi_payer_id", mcPatProc.PayerID, Odbc.TransTypeFormat.mmTransTypeFormatText)
                Else
                    .AddParmVar("pi_payer_id", "~", Odbc.TransTypeFormat.mmTransTypeFormatText)
                End If
            End If
            ''''''''''''''''''''''''''''''''''''
            If bAmountSet = False Then
                ' The amount goes in currency format and is left out entirely when "~". This
                ' applies only when no helper fee was sent above.
                If mcPatProc.Amount <> "~" Then
                    .AddParmVar("pi_amount", mcPatProc.Amount, Odbc.TransTypeFormat.mmTransTypeFormatCurrency)
                End If
            End If
        End With
        ''''''''''''''''''''''''''''''''''
        If bExecute = True Then
            ' DBExecManyTS runs the list, and ProcessProcedureError maps its result to a
            ' BizModelProcedureErrorCodes value, which is then logged.
            lErrorBox = ProcessProcedureError(gcODBC.DBExecManyTS(psSignEventTable, False, False))
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::UpdateEMRPatProc -- Return status was " & lErrorBox)
            ' Only the no-errors case reads the po_result_code output, marks success and records
            ' the locked-encounter event, with the encounter number looked up through GetEncNbr.
            If lErrorBox = BizModelProcedureErrorCodes.ngBizProcedureNoErrors Then
                bSuccess = True
                lResult = psSignEventTable(1).Procedure.Parm("po_result_code").ParmValue
                meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                ' If this logging call raises, bSuccess is already True and meReturn already
                ' success, so the error handler still returns True.
                LogLockedEncSigEvent(mcPatProc.EncID, mcPatProc.PersonID, mcPatProc.ServiceItemID, mcPatProc.ServiceDate, GetEncNbr(mcPatProc.EncID), ActionModes.ngActionUpdate)
            End If
        Else
            ' In deferred mode nothing runs. The prepared entry is kept in mcEMRPatProcSQL and
            ' meReturn is set to resume. bSuccess stays False, so callers must tell this case
            ' apart through meReturn.
            meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
            mcEMRPatProcSQL = psSignEventTable(1)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::UpdateEMRPatProc -- Procedure not updated yet, procedure should be updated when the EPM charge is updated.")
        End If
        ' msUniqID is updated on both the execute and the deferred path, but an error jumps past
        ' it.
        msUniqID = mcPatProc.UniqID
        ''''''''''''''''''''''''''''''''''''''''
L0:     ''''''''''''''''''''''''''''''''''''''''
        ' Only the local array reference is dropped. The entry stored in mcEMRPatProcSQL is still
        ' held by that field.
        psSignEventTable = Nothing
        UpdateEMRPatProc = bSuccess
Exit Function
        ''''''''''''''''''''''''''''''''''''''''
L1:     ''''''''''''''''''''''''''''''''''''''''
        ' The handler logs lErrorBox, reports Err through MMErrorMsg and appends the description
        ' with the class and method name to gsErrorMessage. It then returns through L0 with the
        ' current bSuccess.
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::UpdateEMRPatProc -- On error routine -- Return status was " & lErrorBox)
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateEMRPatProc")
        gsErrorMessage = String.Concat(gsErrorMessage, vbCrLf, Err.Description, ":  ", TypeName(Me), ".UpdateEMRPatProc")
        GoTo L0
    End Function
End Class
