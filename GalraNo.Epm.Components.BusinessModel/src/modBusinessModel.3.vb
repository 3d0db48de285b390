' Provides read-only lookups over the shared gcODBC data layer, plus one routine that logs a
' significant event. Each query is built in a MITAREXTransType with single quotes doubled in every
' quoted value, then run through gcODBC.DBLoadArray wrapped in gcMisc.Process. Results come back
' in the grid s, indexed by column and then row starting at (1,1), and only the first row is ever
' read. The row count l decides whether anything is read at all. LogCreditDateSigEvent adds a
' temporary layer to gcSigEvents and removes it again. ChargeEditState hands its date rules to
' DetermineEditState, and GetPatientPaySimExcept relies on GetLocationPatientSimException and two
' practice preferences.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents

Partial Module modBusinessModel

    ''' <summary>
    ''' Saves one credit-date significant event for a charge; sMessage fills only the Credit Amt
    ''' part of the text, while sOldData and sNewData are stored as given.
    ''' </summary>
    Public Sub LogCreditDateSigEvent(ByVal sChargeID As String, ByVal sMessage As String, ByVal sOldData As String, ByVal sNewData As String)
        Dim s(0, 0) As String
        Dim i As Integer
        Dim l As Long
        Dim ct As New MITAREXTransType
        Dim e As MITAREXEvent
        Dim es As MITAREXEvents
        Dim esl As MITAREXLayer

        On Error GoTo ProcError

        With ct
            .Trans = "select"
            ' The outer joins keep the charge row whether its source_id matches an encounter, an
            ' invoice or neither, which is why the encounter and invoice columns are tested for
            ' empty below.
            .Table = "charges c left outer join patient_encounter pe on c.source_id = pe.enc_id and c.practice_id = pe.practice_id "
            .Table = .Table & "left outer join invoices i on c.source_id = i.invoice_id and c.practice_id = i.practice_id"
            ' The column positions read below are: 1 person_id, 2 enc_nbr, 3 invoice_nbr, 4
            ' service_item_id, 5 enc_id, 6 acct_id.
            .Columns = "c.person_id, enc_nbr, invoice_nbr, service_item_id, enc_id, acct_id"
            .Where = "where c.charge_id = '" & Replace(sChargeID, "'", "''") & "' and c.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With

        gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))
        ' Zero rows, or more than one, skip logging entirely.
        If l = 1 Then
            ' This call owns the layer added here; it is removed after saving, or in ProcError, so
            ' that it does not stay on the shared MMLayers collection.
            esl = gcSigEvents.MMLayers.Add(Nothing)
            es = esl.MMEvents
            ' With an encounter id, the event is tied to both person and encounter; without one,
            ' the acct_id column is written into the person source ID slot and no encounter ID is
            ' set.
            If s(5, 1) <> vbNullString Then
                es.MMSourceIDs.Item(SourceIDConstants.esiPersonID).ID = s(1, 1)
                es.MMSourceIDs.Item(SourceIDConstants.esiEncID).ID = s(5, 1)
            Else
                es.MMSourceIDs.Item(SourceIDConstants.esiPersonID).ID = s(6, 1)
            End If
            e = es.Add(Nothing)
            With e
                .PracticeID = gcMisc.PracticeID
                .ID = EventIDConstants.mmCreditDateNbr
                ' Example: enc_nbr 1042, service item 99213 and sMessage 50.00 give "Credit Date
                ' Changed - Enc Nbr: 1042, SIM: 99213, Credit Amt: 50.00"; with no encounter
                ' number, the invoice number appears as Inv Nbr instead.
                .Message = "Credit Date Changed - " & _
                    IIf(s(2, 1) <> vbNullString, "Enc Nbr: " & s(2, 1), "Inv Nbr: " & s(3, 1)) & _
                    ", SIM: " & s(4, 1) & _
                    ", Credit Amt: " & sMessage
                .OldData = sOldData
                .NewData = sNewData
            End With

            With es
                .Save()
                .Clear()
            End With

            With gcSigEvents.MMLayers
                .Remove(esl.Index)
            End With
            esl = Nothing
        End If
ProcExit:
        e = Nothing
        es = Nothing
        esl = Nothing
        Exit Sub

ProcError:
        ' Errors are reported through MMErrorMsg rather than raised, so callers cannot tell
        ' whether the event was saved.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "LogCreditDateSigEvent")
        ' esl is set to Nothing after the normal removal, so this removes only a layer that was
        ' added but not yet removed.
        If Not esl Is Nothing Then gcSigEvents.MMLayers.Remove(esl.Index)
        GoTo ProcExit
    End Sub

    ''' <summary>
    ''' Returns its results only through the two ByRef arguments, taken from the first matching
    ''' diagnosis_code_mstr row.
    ''' </summary>
    Public Sub GetDiagDesc(ByVal sLibID As String, ByVal sDiagCode As String, ByRef sICD9Code As String, ByRef sDiagDesc As String)
        Dim s(0, 0) As String
        Dim ct As New MITAREXTransType
        Dim i As Integer
        Dim l As Long
        Dim lRet As Integer

        ' Both outputs are cleared first, so an empty argument or an unknown code leaves them as
        ' Nothing rather than as the caller's earlier values.
        sICD9Code = Nothing
        sDiagDesc = Nothing

        If sLibID = vbNullString Or sDiagCode = vbNullString Then Exit Sub

        With ct
            .Init()
            .Trans = "select"
            .Table = "diagnosis_code_mstr"
            .Columns = "icd9cm_code_id, description"
            .Where = "where diagnosis_code_lib_id = '" & Replace(sLibID, "'", "''") & "' and diagnosis_code_id = '" & Replace(sDiagCode, "'", "''") & "' "
        End With
        lRet = gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))

        If l > 0 Then
            sICD9Code = s(1, 1)
            sDiagDesc = s(2, 1)
        End If

        ct = Nothing
    End Sub

    ''' <summary>
    ''' Returns Nothing when no patient_procedure row matches, because the return value is assigned
    ''' only inside the found branch.
    ''' </summary>
    Public Function LoadPatProc(ByVal sUniqID As String) As MITAREXPatProc
        Dim s(,) As String
        Dim cPatProc As MITAREXPatProc
        Dim ct As New MITAREXTransType
        Dim j As Short
        Dim l As Integer
        Dim i As Short

        cPatProc = New MITAREXPatProc
        s = Nothing
        With ct
            .Init()
            .Trans = "select"
            .Table = "patient_procedure"
            ' Each column's 1-based position is the index read below, so inserting a column shifts
            ' every later s index; the literal '' at position 47 is a placeholder that nothing
            ' reads.
            .Columns = "uniq_id, enterprise_id, practice_id, person_id, enc_id, service_item_lib_id, " &
                        "service_item_group_name, service_item_group_seq_num, service_item_id, service_item_desc, " &
                        "cpt4_code_id, service_date, provider_id, referring_provider_id, referring_provider_name, " &
                        "assisting_provider_id, date_resolved, modifier_id_1, modifier_id_2, modifier_id_3, modifier_id_4, " &
                        "diagnosis_code_id_1, diagnosis_code_lib_id_1, diagnosis_code_id_2, diagnosis_code_lib_id_2, " &
                        "diagnosis_code_id_3, diagnosis_code_lib_id_3, diagnosis_code_id_4, diagnosis_code_lib_id_4, " &
                        "diagnosis_code_id_5, diagnosis_code_lib_id_5, diagnosis_code_id_6, diagnosis_code_lib_id_6, " &
                        "diagnosis_code_id_7, diagnosis_code_lib_id_7, diagnosis_code_id_8, diagnosis_code_lib_id_8, " &
                        "diagnosis_code_id_9, diagnosis_code_lib_id_9, diagnosis_code_id_10, diagnosis_code_lib_id_10," &
                        "diagnosis_code_id_11, diagnosis_code_lib_id_11, diagnosis_code_id_12, diagnosis_code_lib_id_12, " &
                        "place_of_service, '', accept_assign_ind, Units, location_id, Amount, suppress_billing_ind, " &
                        "Tooth, Surface, Quadrant, delete_ind, Note, payer_id, start_time, stop_time, total_time, base_unit, alt_code, " &
                        "anesthesia_billing_ind, rx_on_file_ind, national_drug_code, behavioral_billing_ind, surface_descriptor, " &
                        "supernumerary_ind, defective_ind, not_applicable_date, approval_date, dental_ind, medical_director_id, " &
                        "surgical_proc_code_id , basis_of_measure, national_drug_units"
            .Where = "where uniq_id = '" & Replace(sUniqID, "'", "''") & "'"
        End With

        j = gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))

        If l > 0 Then
            With cPatProc
                .UniqID = Trim(s(1, 1))
                .EnterpriseID = Trim(s(2, 1))
                .PracticeID = Trim(s(3, 1))
                .PersonID = Trim(s(4, 1))
                .EncID = Trim(s(5, 1))
                .ServiceItemLibID = Trim(s(6, 1))
                .ServiceItemGroupName = Trim(s(7, 1))
                .ServiceItemGroupSeqNbr = Trim(s(8, 1))
                .ServiceItemID = Trim(s(9, 1))
                .ServiceItemDesc = Trim(s(10, 1))
                .CPT4CodeID = Trim(s(11, 1))
                .ServiceDate = Trim(s(12, 1))
                .ProviderID = Trim(s(13, 1))
                .ReferringProviderID = Trim(s(14, 1))
                .ReferringProviderName = Trim(s(15, 1))
                .AssistingProviderID = Trim(s(16, 1))
                .DateResolved = Trim(s(17, 1))
                .ModifierID1 = Trim(s(18, 1))
                .ModifierID2 = Trim(s(19, 1))
                .ModifierID3 = Trim(s(20, 1))
                .ModifierID4 = Trim(s(21, 1))
                .DiagnosisCodeID1 = Trim(s(22, 1))
                .DiagnosisCodeLibID1 = Trim(s(23, 1))
                .DiagnosisCodeID2 = Trim(s(24, 1))
                .DiagnosisCodeLibID2 = Trim(s(25, 1))
                .DiagnosisCodeID3 = Trim(s(26, 1))
                .DiagnosisCodeLibID3 = Trim(s(27, 1))
                .DiagnosisCodeID4 = Trim(s(28, 1))
                .DiagnosisCodeLibID4 = Trim(s(29, 1))
                .DiagnosisCodeID5 = Trim(s(30, 1))
                .DiagnosisCodeLibID5 = Trim(s(31, 1))
                .DiagnosisCodeID6 = Trim(s(32, 1))
                .DiagnosisCodeLibID6 = Trim(s(33, 1))
                .DiagnosisCodeID7 = Trim(s(34, 1))
                .DiagnosisCodeLibID7 = Trim(s(35, 1))
                .DiagnosisCodeID8 = Trim(s(36, 1))
                .DiagnosisCodeLibID8 = Trim(s(37, 1))
                .DiagnosisCodeID9 = Trim(s(38, 1))
                .DiagnosisCodeLibID9 = Trim(s(39, 1))
                .DiagnosisCodeID10 = Trim(s(40, 1))
                .DiagnosisCodeLibID10 = Trim(s(41, 1))
                .DiagnosisCodeID11 = Trim(s(42, 1))
                .DiagnosisCodeLibID11 = Trim(s(43, 1))
                .DiagnosisCodeID12 = Trim(s(44, 1))
                .DiagnosisCodeLibID12 = Trim(s(45, 1))
                .PlaceOfService = Trim(s(46, 1))
                ' Index 47 is the '' placeholder, so AcceptAssign reads from index 48.
                .AcceptAssign = Trim(s(48, 1))
                .Units = Trim(s(49, 1))
                .LocationID = Trim(s(50, 1))
                .Amount = Trim(s(51, 1))
                ' This value is the only one stored without Trim.
                .SuppressBilling = s(52, 1)
                .Tooth = Trim(s(53, 1))
                .Surface = Trim(s(54, 1))
                .Quadrant = Trim(s(55, 1))
                ' Only an exact "Y" after trimming marks the row as deleted; "y", "N" or an empty
                ' value all give False.
                .DeleteInd = IIf(Trim(s(56, 1)) = "Y", True, False)
                .Note = Trim(s(57, 1))
                .PayerID = Trim(s(58, 1))
                .StartTime = Trim(s(59, 1))
                .StopTime = Trim(s(60, 1))
                .TotalTime = Trim(s(61, 1))
                .BaseUnit = Trim(s(62, 1))
                .AltCode = Trim(s(63, 1))
                .AnesthesiaBillingInd = Trim(s(64, 1))
                .RxOnFileInd = Trim(s(65, 1))
                .NationalDrugCode = Trim(s(66, 1))
                .BHBillingInd = Trim(s(67, 1))
                ' An empty value leaves EDRSurfaceDescriptor as the new object holds it, rather
                ' than overwriting it with an empty string.
                If Trim(s(68, 1)) <> String.Empty Then
                    .EDRSurfaceDescriptor = Trim(s(68, 1))
                End If
                .IsSupernumerary = Trim(s(69, 1))
                .IsDefective = Trim(s(70, 1))
                .NotApplicableDate = Trim(s(71, 1))
                .ApprovedDate = Trim(s(72, 1))
                .IsDental = Trim(s(73, 1))
                .MDAProviderID = Trim(s(74, 1))
                .SurgicalCPT4Cd = Trim(s(75, 1))
                .NDC_Basis_Of_Measure = Trim(s(76, 1))
                .NDC_Unit_Count = Trim(s(77, 1))
            End With
            With ct
                ' The transaction object is reused for the second query, and that query overwrites
                ' s and l.
                .Init()
                .Trans = "SELECT"
                .Columns = "narrative, sm.form "
                .Table = "service_item_mstr sm inner join cpt4_code_mstr ccm on sm.cpt4_code_id = ccm.cpt4_code_id "
                .Where = "WHERE sm.service_item_lib_id = '" & Replace(cPatProc.ServiceItemLibID, "'", "''") & "' and sm.service_item_id = '" & Replace(cPatProc.ServiceItemID, "'", "''") & "'"
                ' With a service date, only the service item version in effect on that date
                ' matches; without one, any version may supply the first row.
                If cPatProc.ServiceDate <> Nothing Then
                    .Where = .Where + " and sm.eff_date <= '" & Replace(cPatProc.ServiceDate, "'", "''") & "'" _
                            + " AND sm.exp_date >= '" & Replace(cPatProc.ServiceDate, "'", "''") & "' "
                End If
            End With

            j = gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))

            ' If nothing matches, Narrative and SIMForm stay unset, but the procedure is still
            ' returned.
            If l > 0 Then
                With cPatProc
                    .Narrative = Trim(s(1, 1))
                    .SIMForm = Trim(s(2, 1))
                End With
            End If
            LoadPatProc = cPatProc
        End If

        ct = Nothing
        ' Clearing the local does not affect the result, which already holds the reference
        ' assigned above.
        cPatProc = Nothing
    End Function

    Public Sub GetLocationPatientSimException(ByVal sLocation As String, ByRef sSIMExcID As String, ByRef sSIMLibID As String)
        Dim s(,) As String = Nothing
        Dim ct As MITAREXTransType
        Dim i As Short
        Dim l As Integer
        Dim lRet As Short

        ' Any error jumps straight to cleanup, so a failed lookup is silent.
        On Error GoTo ProcExit

        ' An empty location returns without touching the outputs, so callers need to initialize
        ' them; GetPatientPaySimExcept passes both as String.Empty.
        If Len(sLocation) = 0 Then Exit Sub
        ct = New MITAREXTransType

        With ct
            .Init()
            .Trans = "Select"
            .Table = "location_mstr"
            .Columns = "sim_exception_id, service_item_lib_id"
            .Where = "where location_id = '" & Replace(sLocation, "'", "''") & "'"
        End With

        lRet = gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))
        If l > 0 Then
            sSIMExcID = Trim(s(1, 1))
            sSIMLibID = Trim(s(2, 1))
        Else
            ' A location with no row clears both outputs.
            sSIMExcID = Nothing
            sSIMLibID = Nothing
        End If


ProcExit:
        s = Nothing
        ct = Nothing
        Exit Sub
    End Sub

    ''' <summary>
    ''' Looks the charge up by EMR uniq id when one is given and by charge id otherwise, always
    ''' within the current practice.
    ''' </summary>
    Public Function ChargeEditState(ByVal sUniqID As String, ByVal sChargeId As String) As MITAREXBusinessEnums.ChargeEditStateConstants
        Dim s(,) As String = Nothing
        Dim i As Short
        Dim iRet As Short
        Dim l As Integer
        Dim ct As New MITAREXTransType

        ' On error the function exits without assigning its return value, leaving the enum's
        ' default.
        On Error GoTo ProcExit

        With ct
            .Init()
            .Trans = "Select"
            .Table = "charges"
            .Columns = "closing_date, override_closing_date, create_timestamp, create_timestamp_tz"
            If sUniqID = vbNullString Then
                .Where = "where charge_id = '" & Replace(sChargeId, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            Else
                .Where = "where emr_uniq_id = '" & Replace(sUniqID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            End If
            ' Formats apply by column position, so the two closing dates arrive in the internal
            ' date format that DetermineEditState tests with IsDate.
            .FormatCol(1) = TransTypeFormat.mmDateInternal
            .FormatCol(2) = TransTypeFormat.mmDateInternal
            .FormatCol(3) = TransTypeFormat.mmEncodeNumber
        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))
        ' A charge that cannot be found is treated as fully editable.
        If l = 0 Then
            ChargeEditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull
        Else
            ChargeEditState = DetermineEditState( _
                Trim(s(1, 1)), _
                Trim(s(2, 1)), _
                Trim(s(3, 1)))
        End If

ProcExit:
        s = Nothing
        ct = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' Decides the state from the charge's dates: without an override closing date, the closing
    ''' date is compared with the practice closing date; with one, the create date is compared with
    ''' the database date.
    ''' </summary>
    Public Function DetermineEditState(ByVal sClosingDate As String, ByVal sOverrideClosingDate As String, _
        ByVal sCreateDate As String) As MITAREXBusinessEnums.ChargeEditStateConstants

        ' Any value that does not parse as a date, including an empty one, becomes mmEmptyDate, so
        ' both branches compare a defined value.
        If IsDate(sClosingDate) Then
            sClosingDate = CDate(sClosingDate)
        Else
            sClosingDate = mmEmptyDate
        End If
        If IsDate(sOverrideClosingDate) Then
            sOverrideClosingDate = CDate(sOverrideClosingDate)
        Else
            sOverrideClosingDate = mmEmptyDate
        End If

        ' Example for this branch: a closing date one day before the practice closing date gives
        ' Partial, and one on or after it gives Full.
        If CDate(sOverrideClosingDate) = mmEmptyDate Then
            DetermineEditState = IIf(CDate(sClosingDate) < CDate(GetPracClosingDate("MM/DD/YYYY")), _
                MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStatePartial, MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull)
        Else
            '*** The following is to determine if the charge is fully editable;
            'it is only partially editable if the stamp on CHARGES.CREATE_TIMESTAMP is less than todays date
            'to alleviate date confusion or user clock related issues, the stamp is checked
            'against the todays date stamp from the database.

            DetermineEditState = IIf(gcODBC.DBFormat(sCreateDate, TransTypeFormat.mmDateInternal, False) < gcODBC.DBGetDateTime("YYYYMMDD"), _
                    MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStatePartial, MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull)
        End If
    End Function

    ''' <summary>
    ''' pick the information for service item modifiers & revenue code to be saved against patient pay based on sim exception .
    ''' </summary>
    Public Function GetPatientPaySimExcept(ByVal cExc As MITAREXException) As Boolean
        Dim s(,) As String
        Dim ct As MITAREXTransType
        Dim i As Short
        Dim l As Integer
        Dim lRet As Short
        Dim sSIMLibID As String = String.Empty
        Dim sSIMExcID As String = String.Empty
        Dim sSIMLibIDSIMExc As String = String.Empty

        On Error GoTo ProcExit
        s = Nothing
        ' Every early exit below leaves this False, meaning no exception applies.
        GetPatientPaySimExcept = False
        ' An empty value for preference 1730 means no library is configured, so nothing is looked
        ' up.
        sSIMLibID = gcODBC.GetPracticePref(1730, False)
        If Len(sSIMLibID) = 0 Then Exit Function
        ct = New MITAREXTransType
        ' When the location names its own library, its exception is used only if that library
        ' equals the preference library; otherwise the function returns without falling back.
        GetLocationPatientSimException(cExc.LocationID, sSIMExcID, sSIMLibIDSIMExc)
        If Len(sSIMLibIDSIMExc) > 0 Then
            If sSIMLibID <> sSIMLibIDSIMExc Then Exit Function
        Else
            ' With no library on the location, preference 1759 supplies the exception id,
            ' replacing any id the location lookup returned.
            sSIMExcID = gcODBC.GetPracticePref(1759, False)
        End If
        If Len(sSIMExcID) = 0 Then Exit Function
        With ct
            .Init()
            .Trans = "Select"
            .Columns = "sie.amt, sie.place_of_service, sie.sim_exception_id, " + _
                        "sie.modifier_1, sie.modifier_2, sie.revenue_code, sie.fac_amt "
            ' The detail id on the service item ties it to its exception detail row, and the date
            ' pair keeps only the item version in effect on BeginServiceDate.
            .Table = "service_item_mstr sim, sim_exception_detail sie"
            .Where = "WHERE sie.service_item_lib_id = sim.service_item_lib_id " +
                        "and sie.sim_exception_detail_id = sim.sim_exception_detail_id " +
                        "and sim.service_item_lib_id = '" + Replace(sSIMLibID, "'", "''") + "' " +
                        "and sim.service_item_id = '" + Replace(cExc.ServiceItemID, "'", "''") + "' " +
                        "and sie.sim_exception_id = '" + Replace(sSIMExcID, "'", "''") + "' " +
                        "and (sim.eff_date <= '" + Replace(cExc.BeginServiceDate, "'", "''") + "' " +
                        "and sim.exp_date >= '" + Replace(cExc.BeginServiceDate, "'", "''") + "') "
        End With
        lRet = gcMisc.Process(gcODBC.DBLoadArray(ct, s, i, l, Nothing))
        ' No matching detail row leaves cExc unchanged.
        If l = 0 Then
            GetPatientPaySimExcept = False
        Else
            ' Populate charge exception to store the simexception record and return true exception available
            cExc.Amount = Trim(s(1, 1))
            cExc.PlaceOfService = Trim(s(2, 1))
            cExc.ExceptionID = Trim(s(3, 1))
            cExc.Modifier1 = Trim(s(4, 1))
            cExc.Modifier2 = Trim(s(5, 1))
            cExc.RevenueCode = Trim(s(6, 1))
            cExc.FacilityAmount = Trim(s(7, 1))
            GetPatientPaySimExcept = True
        End If
ProcExit:
        ' Reached on success and on any error; an error raised before the True assignment returns
        ' False.
        ct = Nothing
        Exit Function
    End Function
End Module
