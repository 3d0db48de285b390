' Builds and runs one database call that inserts a bill code row for a patient encounter, taking
' its values from the class-level mcPatProc object. AddEMRPatProc fills a single
' MITAREXTransTSType with named parameters and, before sending each field, replaces a "~" value on
' mcPatProc with Nothing, "0" or "N", so those replacements stay on mcPatProc afterwards. For
' anesthesia or behavioral rows from a source other than EMR, it first works out total time and
' amount through the shared charge routines. Depending on HoldingTankCharge, the prepared call is
' either stored in mcEMRPatProcSQL without running or executed at once, and the outcome is
' reported through both the Boolean result and meReturn.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.SharedFunctions
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Data

Partial Public Class MITAREXBizModel

#Region "Class Methods"


    ''' <summary>
    ''' Returns True only when the insert ran with no procedure error. False covers both failure and
    ''' the deferred case, so callers must check meReturn (Failure, Resume or Success) to tell them
    ''' apart. Reads mcPatProc, mcCharge and mcEncounter, and writes msUniqID, meReturn and
    ''' gsErrorMessage.
    ''' </summary>
    Private Function AddEMRPatProc() As Boolean

        '----------------------------------------------------------------------------+
        '   Description: This function adds a new bill code to the patient.          |
        '                procedure table.                                            |
        '------------------------------------------------------------------------------
        '   Parameters passed to this procedure:                                    |
        '       [None]                                                              |
        '------------------------------------------------------------------------------

        Dim lCount As Short
        ' Starts at 0 and is only changed by the anesthesia or behavioral charge routine. A value
        ' above zero selects the calculated total time and amount branch further down.
        Dim iTotalTime As Short
        ' Holds the default enum value until the statement actually executes, so the error handler
        ' logs that value when an error occurs earlier.
        Dim iResult As BizModelProcedureErrorCodes

        Dim sPayerId As String = String.Empty
        ' Left as Nothing unless a charge routine supplies a calculated amount; it is sent as
        ' pi_amount only when iTotalTime ends up above zero.
        Dim dAmount As Object = Nothing
        ' Time zone reference sent as pi_create_timestamp_tz. It stays 0 when time zones are
        ' disabled.
        Dim miReferenceId As Integer = 0

        ' Any runtime error, including a failed CDate or CDbl conversion of a mcPatProc field,
        ' jumps to L1. L1 logs the error and returns lAdded as it stood at that moment.
        On Error GoTo L1

        ' With no DSN, the default ServerDateTime and the static TimeZonesEnabled flag are used.
        ' With a DSN, a helper instance is built from gsDSN, gsDBUser and gsDBPassword, and that
        ' instance decides whether the reference id is read.
        If (String.IsNullOrEmpty(gsDSN)) Then
            If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
                Dim oTimeZoneData As New ServerDateTime
                With oTimeZoneData
                    miReferenceId = .ReferenceId
                End With
                oTimeZoneData = Nothing
            End If
        Else
            Dim oTimeZone As GalraNo.Data.TimeZoneDbHelper.Instance = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance(), gsDSN, gsDBUser, gsDBPassword)
            ' In this branch the ServerDateTime is built before the enabled check, so it is
            ' constructed even when time zones turn out to be disabled. Only the reference id read
            ' is conditional.
            Dim oTimeZoneData As New ServerDateTime(oTimeZone)
            If oTimeZone.TimeZonesEnabled Then
                With oTimeZoneData
                    miReferenceId = .ReferenceId
                End With
                oTimeZoneData = Nothing
            End If
        End If

        Dim lAdded As Boolean = False
        ' Set to failure up front so that an error exit before either outcome branch leaves the
        ' caller seeing failure.
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        ' The array has slots 0 and 1. Only slot 1 is filled, and later code reads output
        ' parameters back from slot 1, so the whole array is passed to the executor with slot 0
        ' left as Nothing.
        Dim tblActionQueue(1) As MITAREXTransTSType
        tblActionQueue(1) = New MITAREXTransTSType

        ' Each field below follows the same rule: a value of "~" on mcPatProc is overwritten in
        ' place, then sent. Text fields become Nothing, numeric fields become "0", and indicator
        ' fields become "N". Because mcPatProc is modified rather than copied, code that reads
        ' mcPatProc after this call sees the cleaned values, not the "~" markers.
        With tblActionQueue(1).Procedure
            .ProcedureName = "ng_add_patient_procedure"
            .AddParmVar("pi_enterprise_id", mcPatProc.EnterpriseID, TransTypeFormat.ttString)
            .AddParmVar("pi_practice_id", mcPatProc.PracticeID, TransTypeFormat.ttString)
            .AddParmVar("pi_person_id", mcPatProc.PersonID, TransTypeFormat.ttString)
            .AddParmVar("pi_enc_id", mcPatProc.EncID, TransTypeFormat.ttString)
            .AddParmVar("pi_create_timestamp_tz", miReferenceId, TransTypeFormat.ttString)
            ' A missing uniq id is generated here and written back onto mcPatProc, so the row id
            ' is known on the client even before the insert returns it.
            If mcPatProc.UniqID = vbNullString Then
                mcPatProc.UniqID = gcODBC.CreateGUID()
            End If
            .AddParmVar("pio_uniq_id", mcPatProc.UniqID, TransTypeFormat.ttString)
            ' ParmCount - 1 is the index of the parameter just added, which makes pio_uniq_id an
            ' output. This line must stay directly after that AddParmVar, or a different parameter
            ' would be flipped to output.
            .Parm(.ParmCount - 1).ParmDirection = ParmDirection.Output
            .AddParmVar("pi_created_by", gcMisc.User, TransTypeFormat.ttString)

            If mcPatProc.ProviderID = "~" Then mcPatProc.ProviderID = Nothing
            .AddParmVar("pi_provider_id", mcPatProc.ProviderID, TransTypeFormat.ttStringNullDelimited)
            If mcPatProc.LocationID = "~" Then mcPatProc.LocationID = Nothing
            .AddParmVar("pi_location_id", mcPatProc.LocationID, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.ServiceItemLibID = "~" Then mcPatProc.ServiceItemLibID = Nothing
            .AddParmVar("pi_service_item_lib_id", mcPatProc.ServiceItemLibID, TransTypeFormat.ttString)
            If mcPatProc.ServiceItemGroupName = "~" Then mcPatProc.ServiceItemGroupName = Nothing
            .AddParmVar("pi_service_item_group_name", mcPatProc.ServiceItemGroupName, TransTypeFormat.ttString)
            ' The sequence number is numeric-formatted, so "~" becomes "0" rather than Nothing.
            If mcPatProc.ServiceItemGroupSeqNbr = "~" Then mcPatProc.ServiceItemGroupSeqNbr = CStr(0)
            .AddParmVar("pi_service_item_group_seq_num", mcPatProc.ServiceItemGroupSeqNbr, TransTypeFormat.ttNumber)
            If mcPatProc.CPT4CodeID = "~" Then mcPatProc.CPT4CodeID = Nothing
            .AddParmVar("pi_cpt4_code_id", mcPatProc.CPT4CodeID, TransTypeFormat.ttString)
            If mcPatProc.ServiceItemID = "~" Then mcPatProc.ServiceItemID = Nothing
            .AddParmVar("pi_service_item_id", mcPatProc.ServiceItemID, TransTypeFormat.ttString)
            If mcPatProc.ServiceItemDesc = "~" Then mcPatProc.ServiceItemDesc = Nothing
            .AddParmVar("pi_service_item_desc", mcPatProc.ServiceItemDesc, TransTypeFormat.ttString)

            If mcPatProc.ServiceDate = "~" Then mcPatProc.ServiceDate = Nothing
            .AddParmVar("pi_service_date", mcPatProc.ServiceDate, TransTypeFormat.ttString)
            If mcPatProc.ReferringProviderID = "~" Then mcPatProc.ReferringProviderID = Nothing
            .AddParmVar("pi_referring_provider_id", mcPatProc.ReferringProviderID, TransTypeFormat.ttStringNullDelimited)
            If mcPatProc.ReferringProviderName = "~" Then mcPatProc.ReferringProviderName = Nothing
            .AddParmVar("pi_referring_provider_name", mcPatProc.ReferringProviderName, TransTypeFormat.ttString)
            If mcPatProc.AssistingProviderID = "~" Then mcPatProc.AssistingProviderID = Nothing
            .AddParmVar("pi_assisting_provider_id", mcPatProc.AssistingProviderID, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.DateResolved = "~" Then mcPatProc.DateResolved = Nothing
            .AddParmVar("pi_date_resolved", mcPatProc.DateResolved, TransTypeFormat.ttString)
            If mcPatProc.ModifierID1 = "~" Then mcPatProc.ModifierID1 = Nothing
            .AddParmVar("pi_modifier_id_1", mcPatProc.ModifierID1, TransTypeFormat.ttString)
            If mcPatProc.ModifierID2 = "~" Then mcPatProc.ModifierID2 = Nothing
            .AddParmVar("pi_modifier_id_2", mcPatProc.ModifierID2, TransTypeFormat.ttString)
            If mcPatProc.ModifierID3 = "~" Then mcPatProc.ModifierID3 = Nothing
            .AddParmVar("pi_modifier_id_3", mcPatProc.ModifierID3, TransTypeFormat.ttString)
            If mcPatProc.ModifierID4 = "~" Then mcPatProc.ModifierID4 = Nothing
            .AddParmVar("pi_modifier_id_4", mcPatProc.ModifierID4, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID1 = "~" Then mcPatProc.DiagnosisCodeID1 = Nothing
            .AddParmVar("pi_diagnosis_code_id_1", mcPatProc.DiagnosisCodeID1, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID2 = "~" Then mcPatProc.DiagnosisCodeID2 = Nothing
            .AddParmVar("pi_diagnosis_code_id_2", mcPatProc.DiagnosisCodeID2, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID3 = "~" Then mcPatProc.DiagnosisCodeID3 = Nothing
            .AddParmVar("pi_diagnosis_code_id_3", mcPatProc.DiagnosisCodeID3, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID4 = "~" Then mcPatProc.DiagnosisCodeID4 = Nothing
            .AddParmVar("pi_diagnosis_code_id_4", mcPatProc.DiagnosisCodeID4, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID5 = "~" Then mcPatProc.DiagnosisCodeID5 = Nothing
            .AddParmVar("pi_diagnosis_code_id_5", mcPatProc.DiagnosisCodeID5, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID6 = "~" Then mcPatProc.DiagnosisCodeID6 = Nothing
            .AddParmVar("pi_diagnosis_code_id_6", mcPatProc.DiagnosisCodeID6, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID7 = "~" Then mcPatProc.DiagnosisCodeID7 = Nothing
            .AddParmVar("pi_diagnosis_code_id_7", mcPatProc.DiagnosisCodeID7, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID8 = "~" Then mcPatProc.DiagnosisCodeID8 = Nothing
            .AddParmVar("pi_diagnosis_code_id_8", mcPatProc.DiagnosisCodeID8, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID9 = "~" Then mcPatProc.DiagnosisCodeID9 = Nothing
            .AddParmVar("pi_diagnosis_code_id_9", mcPatProc.DiagnosisCodeID9, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID10 = "~" Then mcPatProc.DiagnosisCodeID10 = Nothing
            .AddParmVar("pi_diagnosis_code_id_10", mcPatProc.DiagnosisCodeID10, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID11 = "~" Then mcPatProc.DiagnosisCodeID11 = Nothing
            .AddParmVar("pi_diagnosis_code_id_11", mcPatProc.DiagnosisCodeID11, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeID12 = "~" Then mcPatProc.DiagnosisCodeID12 = Nothing
            .AddParmVar("pi_diagnosis_code_id_12", mcPatProc.DiagnosisCodeID12, TransTypeFormat.ttString)
            If mcPatProc.DiagnosisCodeLibID1 = "~" Then mcPatProc.DiagnosisCodeLibID1 = Nothing
            ' A library id is sent only when its matching diagnosis code is present. The
            ' vbNullString comparison is true for both Nothing and "". For example, code 3 = ""
            ' with lib 3 = "ABC" sends null for pi_diagnosis_code_lib_id_3, while code 3 = "X"
            ' sends "ABC". The same pattern repeats for slots 1 through 12.
            If mcPatProc.DiagnosisCodeID1 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_1", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_1", mcPatProc.DiagnosisCodeLibID1, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID2 = "~" Then mcPatProc.DiagnosisCodeLibID2 = Nothing
            If mcPatProc.DiagnosisCodeID2 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_2", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_2", mcPatProc.DiagnosisCodeLibID2, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID3 = "~" Then mcPatProc.DiagnosisCodeLibID3 = Nothing
            If mcPatProc.DiagnosisCodeID3 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_3", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_3", mcPatProc.DiagnosisCodeLibID3, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID4 = "~" Then mcPatProc.DiagnosisCodeLibID4 = Nothing
            If mcPatProc.DiagnosisCodeID4 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_4", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_4", mcPatProc.DiagnosisCodeLibID4, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID5 = "~" Then mcPatProc.DiagnosisCodeLibID5 = Nothing
            If mcPatProc.DiagnosisCodeID5 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_5", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_5", mcPatProc.DiagnosisCodeLibID5, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID6 = "~" Then mcPatProc.DiagnosisCodeLibID6 = Nothing
            If mcPatProc.DiagnosisCodeID6 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_6", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_6", mcPatProc.DiagnosisCodeLibID6, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID7 = "~" Then mcPatProc.DiagnosisCodeLibID7 = Nothing
            If mcPatProc.DiagnosisCodeID7 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_7", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_7", mcPatProc.DiagnosisCodeLibID7, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID8 = "~" Then mcPatProc.DiagnosisCodeLibID8 = Nothing
            If mcPatProc.DiagnosisCodeID8 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_8", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_8", mcPatProc.DiagnosisCodeLibID8, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID9 = "~" Then mcPatProc.DiagnosisCodeLibID9 = Nothing
            If mcPatProc.DiagnosisCodeID9 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_9", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_9", mcPatProc.DiagnosisCodeLibID9, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID10 = "~" Then mcPatProc.DiagnosisCodeLibID10 = Nothing
            If mcPatProc.DiagnosisCodeID10 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_10", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_10", mcPatProc.DiagnosisCodeLibID10, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID11 = "~" Then mcPatProc.DiagnosisCodeLibID11 = Nothing
            If mcPatProc.DiagnosisCodeID11 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_11", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_11", mcPatProc.DiagnosisCodeLibID11, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.DiagnosisCodeLibID12 = "~" Then mcPatProc.DiagnosisCodeLibID12 = Nothing
            If mcPatProc.DiagnosisCodeID12 = vbNullString Then
                .AddParmVar("pi_diagnosis_code_lib_id_12", Nothing, TransTypeFormat.ttStringNullDelimited)
            Else
                .AddParmVar("pi_diagnosis_code_lib_id_12", mcPatProc.DiagnosisCodeLibID12, TransTypeFormat.ttStringNullDelimited)
            End If
            If mcPatProc.PlaceOfService = "~" Then mcPatProc.PlaceOfService = Nothing
            .AddParmVar("pi_place_of_service", mcPatProc.PlaceOfService, TransTypeFormat.ttString)
            If mcPatProc.AcceptAssign = "~" Then mcPatProc.AcceptAssign = Nothing
            .AddParmVar("pi_accept_assign_ind", mcPatProc.AcceptAssign, TransTypeFormat.ttString)
            ' After "~" becomes "N", any value other than exactly "Y" (including Nothing or "") is
            ' sent as "N", so this parameter is always "Y" or "N". pi_delete_ind below follows the
            ' same rule.
            If mcPatProc.SuppressBilling = "~" Then mcPatProc.SuppressBilling = "N"
            If mcPatProc.SuppressBilling = "Y" Then
                .AddParmVar("pi_suppress_billing_ind", "Y", TransTypeFormat.ttString)
            Else
                .AddParmVar("pi_suppress_billing_ind", "N", TransTypeFormat.ttString)
            End If
            If mcPatProc.Tooth = "~" Then mcPatProc.Tooth = Nothing
            .AddParmVar("pi_tooth", mcPatProc.Tooth, TransTypeFormat.ttString)
            If mcPatProc.Surface = "~" Then mcPatProc.Surface = Nothing
            .AddParmVar("pi_surface", mcPatProc.Surface, TransTypeFormat.ttString)
            If mcPatProc.Quadrant = "~" Then mcPatProc.Quadrant = Nothing
            .AddParmVar("pi_quadrant", mcPatProc.Quadrant, TransTypeFormat.ttString)
            ' Only -1 is replaced here; any other descriptor value is sent unchanged.
            If mcPatProc.EDRSurfaceDescriptor = -1 Then mcPatProc.EDRSurfaceDescriptor = CInt(vbNullString)
            .AddParmVar("pi_surface_descriptor", mcPatProc.EDRSurfaceDescriptor, TransTypeFormat.ttString)

            If mcPatProc.IsSupernumerary = "~" Then mcPatProc.IsSupernumerary = "N"
            .AddParmVar("pi_supernumerary_ind", mcPatProc.IsSupernumerary, TransTypeFormat.ttString)
            If mcPatProc.IsDefective = "~" Then mcPatProc.IsDefective = "N"
            .AddParmVar("pi_defective_ind", mcPatProc.IsDefective, TransTypeFormat.ttString)

            If mcPatProc.NotApplicableDate = "~" Then mcPatProc.NotApplicableDate = Nothing
            .AddParmVar("pi_not_applicable_date", mcPatProc.NotApplicableDate, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.ApprovedDate = "~" Then mcPatProc.ApprovedDate = Nothing
            .AddParmVar("pi_approval_date", mcPatProc.ApprovedDate, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.IsDental = "~" Then mcPatProc.IsDental = "N"
            .AddParmVar("pi_dental_ind", mcPatProc.IsDental, TransTypeFormat.ttString)
            If mcPatProc.DeleteInd = "~" Then mcPatProc.DeleteInd = "N"
            If mcPatProc.DeleteInd = "Y" Then
                .AddParmVar("pi_delete_ind", "Y", TransTypeFormat.ttString)
            Else
                .AddParmVar("pi_delete_ind", "N", TransTypeFormat.ttString)
            End If
            If mcPatProc.Note = "~" Then mcPatProc.Note = Nothing
            .AddParmVar("pi_note", mcPatProc.Note, TransTypeFormat.ttString)
            If mcPatProc.SourceProductID = "~" Then mcPatProc.SourceProductID = Nothing
            .AddParmVar("pi_source_product_id", mcPatProc.SourceProductID, TransTypeFormat.ttString)

            If mcPatProc.StartTime = "~" Then mcPatProc.StartTime = Nothing
            .AddParmVar("pi_start_time", mcPatProc.StartTime, TransTypeFormat.ttString)
            If mcPatProc.StopTime = "~" Then mcPatProc.StopTime = Nothing
            .AddParmVar("pi_stop_time", mcPatProc.StopTime, TransTypeFormat.ttString)

            ' Base unit is numeric, so "~" becomes "0". The anesthesia branch later reads it
            ' through Val, which also yields 0 for Nothing or non-numeric text.
            If mcPatProc.BaseUnit = "~" Then mcPatProc.BaseUnit = CStr(0)
            .AddParmVar("pi_base_unit", mcPatProc.BaseUnit, TransTypeFormat.ttNumber)

            ' These three indicators treat empty exactly like "~" and default to "N". Most other
            ' indicators only replace "~", so an empty value would be sent as empty.
            If (mcPatProc.AnesthesiaBillingInd = "~") Or (mcPatProc.AnesthesiaBillingInd = vbNullString) Then mcPatProc.AnesthesiaBillingInd = "N"
            .AddParmVar("pi_anesthesia_billing_ind", mcPatProc.AnesthesiaBillingInd, TransTypeFormat.ttString)

            If (mcPatProc.BHBillingInd = "~") Or (mcPatProc.BHBillingInd = vbNullString) Then mcPatProc.BHBillingInd = "N"
            .AddParmVar("pi_behavioral_billing_ind", mcPatProc.BHBillingInd, TransTypeFormat.ttString)

            If (mcPatProc.RxOnFileInd = "~") Or (mcPatProc.RxOnFileInd = vbNullString) Then mcPatProc.RxOnFileInd = "N"
            .AddParmVar("pi_Rx_on_file_ind", mcPatProc.RxOnFileInd, TransTypeFormat.ttString)

            ' After "~" is cleared, an empty NDC is filled from GetDefaultNDC using the CPT4 code
            ' id, and that result is what gets sent. A supplied NDC is instead passed with price,
            ' basis of measure, unit count and description to CheckIfNDCExistsAndAddToLibrary.
            ' That call runs before basis of measure and unit count have their own "~" replaced,
            ' so it receives those two fields as they came in.
            If (mcPatProc.NationalDrugCode = "~") Then mcPatProc.NationalDrugCode = Nothing
            If (String.IsNullOrEmpty(mcPatProc.NationalDrugCode)) Then
                mcPatProc.NationalDrugCode = GetDefaultNDC(mcPatProc.CPT4CodeID)
            Else
                CheckIfNDCExistsAndAddToLibrary(mcPatProc.CPT4CodeID, mcPatProc.NationalDrugCode, mcPatProc.UnitPrice, mcPatProc.NDC_Basis_Of_Measure, mcPatProc.NDC_Unit_Count, mcPatProc.ServiceItemDesc)
            End If
            .AddParmVar("pi_national_drug_code", mcPatProc.NationalDrugCode, TransTypeFormat.ttString)

            If mcPatProc.MDAProviderID = "~" Then mcPatProc.MDAProviderID = Nothing
            .AddParmVar("pi_medical_director_id", mcPatProc.MDAProviderID, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.SurgicalCPT4Cd = "~" Then mcPatProc.SurgicalCPT4Cd = Nothing
            .AddParmVar("pi_surgical_proc_code_id", mcPatProc.SurgicalCPT4Cd, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.NDC_Basis_Of_Measure = "~" Then mcPatProc.NDC_Basis_Of_Measure = Nothing
            .AddParmVar("pi_basis_of_measure", mcPatProc.NDC_Basis_Of_Measure, TransTypeFormat.ttStringNullDelimited)

            If mcPatProc.NDC_Unit_Count = "~" Then mcPatProc.NDC_Unit_Count = Nothing
            .AddParmVar("pi_national_drug_units", mcPatProc.NDC_Unit_Count, TransTypeFormat.ttStringNullDelimited)

            ' These flags keep pi_amount and pi_payer_id from being added twice. When the
            ' time-based branch adds them, the fallback blocks near the end of the With block skip
            ' their own versions.
            Dim lUpdateAmount As Boolean = False
            Dim lUpdateTotalTime As Boolean = False

            ' Calculated time and charge apply only when the source is not EMR and the row is
            ' anesthesia or behavioral. Every other case just forwards TotalTime, with "~" turned
            ' into Nothing.
            If (geSource <> SourceApplication.ngEMR) Then

                If (mcPatProc.AnesthesiaBillingInd = "Y" Or mcPatProc.BHBillingInd = "Y") Then
                    sPayerId = vbNullString
                    ' If either time is still "~" at this point, this whole block is skipped and
                    ' no pi_total_time parameter is added at all. If both are present but one is
                    ' empty, pi_total_time is sent as null. In both cases pi_payer_id comes from
                    ' the fallback at the end instead.
                    If ((mcPatProc.StartTime <> "~") And (mcPatProc.StopTime <> "~")) Then

                        If (mcPatProc.StartTime <> vbNullString) And (mcPatProc.StopTime <> vbNullString) Then

                            ' A trimmed PayerID of exactly 36 characters is used as given.
                            ' Anything else, such as "", "~" or a shorter code, is replaced by the
                            ' encounter's primary payer from GetPrimaryPayer.
                            If (Len(Trim(mcPatProc.PayerID)) = 36) Then
                                sPayerId = mcPatProc.PayerID
                            Else
                                sPayerId = GetPrimaryPayer(mcPatProc.EncID)
                            End If

                            ' Setting this flag here means the payer chosen above is the only
                            ' pi_payer_id sent. The fallback that would add mcPatProc.PayerID is
                            ' skipped.
                            lUpdateTotalTime = True
                            .AddParmVar("pi_payer_id", sPayerId, TransTypeFormat.ttStringNullDelimited)

                            'Since the patient total time changed we need to recalculate the patient
                            'charge.
                            'Retrieve the charge base on the modifier in the charge as a default
                            Dim sMod As String = GetAnesModifierLibId(sPayerId)


                            ' Anesthesia wins when both indicators are "Y", because it is tested
                            ' first. The behavioral routine only runs when anesthesia is not "Y".
                            Dim oBase As Object
                            Dim oUnitPrice As Object
                            Dim sSrvcDt As String

                            If (mcPatProc.AnesthesiaBillingInd = "Y") Then

                                ' Base, unit price and service date are copied into locals before
                                ' the call rather than passed straight from mcPatProc. For
                                ' example, BaseUnit "4" gives oBase = 4 and BaseUnit "0" gives 0.
                                oBase = Val(mcPatProc.BaseUnit)
                                oUnitPrice = mcPatProc.UnitPrice
                                sSrvcDt = mcPatProc.ServiceDate

                                ProcessAnesthesiaChargeChange(oBase, _
                                                              oUnitPrice, _
                                                              sPayerId, _
                                                              sSrvcDt, _
                                                              mcPatProc.StartTime, _
                                                              mcPatProc.StopTime, _
                                                              iTotalTime, _
                                                              dAmount, _
                                                              sMod, _
                                                              mcPatProc.ModifierID1, _
                                                              mcPatProc.ModifierID2, _
                                                              mcPatProc.ModifierID3, _
                                                              mcPatProc.ModifierID4, _
                                                              mcPatProc.Units, _
                                                              mcPatProc.AnesthesiaModifierUnit, _
                                                              mcPatProc.AnesthesiaTimeBasedUnit, _
                                                              mcPatProc.ServiceItemID, _
                                                              mcCharge, _
                                                              mcEncounter, _
                                                              mcPatProc.ProviderID, _
                                                              "N"c)
                            ElseIf (mcPatProc.BHBillingInd = "Y") Then
                                ' Passed as 0 to the behavioral routine. This is the only value
                                ' this method ever supplies for it.
                                Dim lUseCalculatedCharge As Short = 0

                                ProcessBehavioralChargeChange(mcPatProc.UnitPrice,
                                                              sPayerId,
                                                              (mcPatProc.ServiceDate),
                                                              mcPatProc.StartTime,
                                                              mcPatProc.StopTime,
                                                              iTotalTime,
                                                              dAmount,
                                                              sMod,
                                                              mcPatProc.ModifierID1,
                                                              mcPatProc.ModifierID2,
                                                              mcPatProc.ModifierID3,
                                                              mcPatProc.ModifierID4,
                                                              mcPatProc.ServiceItemID,
                                                              mcPatProc.ServiceItemLibID,
                                                              lUseCalculatedCharge,
                                                              mcPatProc.Units)
                            End If

                            'Make sure we have a total time.
                            If (iTotalTime > 0) Then
                                ' Only a positive total time from the charge routine makes its
                                ' amount authoritative. Both values are sent and copied back onto
                                ' mcPatProc, and lUpdateAmount blocks the unit-price amount
                                ' calculation below.
                                .AddParmVar("pi_total_time", iTotalTime, TransTypeFormat.ttNumber)
                                mcPatProc.TotalTime = CStr(iTotalTime)

                                'Assign the total fee we want to update from this process
                                lUpdateAmount = True
                                .AddParmVar("pi_amount", dAmount, TransTypeFormat.ttNumber)
                                ' CStr(dAmount) is stored on mcPatProc as well, so callers reading
                                ' Amount afterwards see the calculated charge.
                                mcPatProc.Amount = CStr(dAmount)
                            Else
                                'Assign Total Time Even If its Zero
                                .AddParmVar("pi_total_time", DateDiff(DateInterval.Minute, CDate(mcPatProc.StartTime), CDate(mcPatProc.StopTime)), TransTypeFormat.ttString)
                            End If
                        Else
                            ' Both times are present but at least one is empty, so total time is
                            ' sent as null rather than computed.
                            .AddParmVar("pi_total_time", Nothing, TransTypeFormat.ttString)
                        End If
                    End If
                Else

                    ' Rows that are neither anesthesia nor behavioral pass their stored TotalTime
                    ' through, with "~" sent as null.
                    If (mcPatProc.TotalTime = "~") Then mcPatProc.TotalTime = Nothing
                    .AddParmVar("pi_total_time", mcPatProc.TotalTime, TransTypeFormat.ttString)

                End If

            Else
                If (mcPatProc.TotalTime = "~") Then mcPatProc.TotalTime = Nothing
                .AddParmVar("pi_total_time", mcPatProc.TotalTime, TransTypeFormat.ttString)
            End If

            ' Units becomes "0" for "~" before the amount step below, so the multiplication never
            ' sees the "~" marker.
            If mcPatProc.Units = "~" Then mcPatProc.Units = CStr(0)
            .AddParmVar("pi_units", mcPatProc.Units, TransTypeFormat.ttNumberCs)
            If mcPatProc.AltCode = "~" Then mcPatProc.AltCode = Nothing
            .AddParmVar("pi_alt_code", mcPatProc.AltCode, TransTypeFormat.ttString)

            ' When the time-based branch did not supply an amount, a row with a service item group
            ' name gets UnitPrice times Units, for example 12.5 and "3" give "37.5". A row without
            ' a group name keeps its own Amount, with "~" sent as 0.
            If Not lUpdateAmount Then 'Change the amount only if we did not get the amount from the anestesia charge.
                If mcPatProc.ServiceItemGroupName <> vbNullString Then
                    mcPatProc.Amount = CStr(CDbl(mcPatProc.UnitPrice) * CDbl(mcPatProc.Units))
                End If
                If mcPatProc.Amount = "~" Then mcPatProc.Amount = CStr(0)
                .AddParmVar("pi_amount", mcPatProc.Amount, TransTypeFormat.ttNumberAs)
            End If

            ' Adds the payer only when the time-based branch did not already add it, so exactly
            ' one pi_payer_id is present whenever this branch is reached.
            If Not lUpdateTotalTime Then
                If mcPatProc.PayerID = "~" Then mcPatProc.PayerID = Nothing
                .AddParmVar("pi_payer_id", mcPatProc.PayerID, TransTypeFormat.ttStringNullDelimited)
            End If
        End With

        ' When HoldingTankCharge(False) is true and the mode is not EMR-only, the fully built call
        ' is stored in mcEMRPatProcSQL instead of being executed. meReturn becomes Resume while
        ' the function still returns False, and no uniq id is read back.
        If (HoldingTankCharge(False) And (meAppMode <> MITAREXBizModel.BizModelApplicationMode.ngBizAppModeEMROnly)) Then
            mcEMRPatProcSQL = tblActionQueue(1)
            meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::AddEMRPatProc -- Did not insert procedure yet, procedure should be inserted when EPM holding tank charge is inserted.")

        Else
            ' The executor's result is mapped to a procedure error code. Only
            ' ngBizProcedureNoErrors counts as success; any other code leaves meReturn at failure
            ' and the function returning False.
            iResult = ProcessProcedureError(gcODBC.DBExecManyTS(tblActionQueue, False, False)) '' return error code
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::AddEMRPatProc -- patient_procedure insert stmt = " & tblActionQueue(1).Procedure.Sql)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::AddEMRPatProc -- insert procedure record -- Return status was " & CStr(iResult) & " - " & IIf(iResult = BizModelProcedureErrorCodes.ngBizProcedureNoErrors, "SUCCESS", "FAILED"))
            If iResult = BizModelProcedureErrorCodes.ngBizProcedureNoErrors Then
                meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
                lAdded = True
                lCount = tblActionQueue(1).Procedure.Parm("po_result_code").ParmValue
                ' The uniq id is taken from the output parameter, which may differ from the one
                ' sent. A 38-character value has its first and last characters removed, leaving
                ' 36, the same length the payer check above treats as a full id.
                msUniqID = tblActionQueue(1).Procedure.Parm("pio_uniq_id").ParmValue
                If Len(msUniqID) = 38 Then
                    msUniqID = Mid(msUniqID, 2)
                    msUniqID = Mid(msUniqID, 1, Len(msUniqID) - 1)
                End If

                'Log event code below
                LogLockedEncSigEvent(mcPatProc.EncID, mcPatProc.PersonID, mcPatProc.ServiceItemID, mcPatProc.ServiceDate, GetEncNbr(mcPatProc.EncID), ActionModes.ngActionInsert)

            End If
        End If

' Shared exit for both the normal path and the error handler. It releases the queue and returns
' lAdded, which is True only if execution already succeeded before any error.
L0:
        tblActionQueue = Nothing
        AddEMRPatProc = lAdded

        Exit Function

' Reached through On Error. It logs iResult, records the error with MMErrorMsg, appends the
' description and method name to gsErrorMessage, then exits through L0. meReturn keeps whatever
' value it held when the error was raised.
L1:

        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::AddEMRPatProc -- On error routine -- Return status was " & CStr(iResult))
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AddEMRPatProc")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".AddEMRPatProc"
        GoTo L0

    End Function

#End Region

End Class
