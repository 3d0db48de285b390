Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Epm.Components.App

Partial Public Class MITAREXManagedCare

    ''' <summary>
    ''' The named contract and fee-schedule queries of managed care. Each answers 0 when its query
    ''' fails; otherwise -1 (done) or the SQLReturnConstants value its callers test for.
    ''' </summary>
    Private Function SQL(ByVal sName As String) As Short
        Dim dt As DataTable
        Try
            Select Case sName
                Case "Get SIM Library"
                    Charge.SIMLibraryID = Trim(CStr(gcODBC.GetPracticePref(PreferenceKeyID.PP_DEFAULT_SIM_LIBRARY_ID, False) & ""))
                    Return IIf(Len(Charge.SIMLibraryID) > 0, SQLReturnConstants.mmSQLReturnSIMFound, SQLReturnConstants.mmSQLReturnSIMNotFound)

                Case "Get Default COB1"
                    msDefCOB1PayerID = Nothing
                    dt = McRows("SELECT payer_id FROM person_payer WHERE person_id = @person_id AND cob = '1'", New SmartParam("@person_id", msPersonID))
                    If dt.Rows.Count > 0 Then msDefCOB1PayerID = Trim(dt.Rows(0)(0) & "")
                    Return -1

                Case "Get PayerID"
                    ' A payer already given stays; else the charge's primary payer, else the
                    ' encounter's COB 1 payer; with none the patient pays (SELF).
                    If Len(Trim(msPayerID)) = 0 Then msPayerID = Trim(Charge.PrimaryPayer & "")
                    If Len(msPayerID) = 0 AndAlso TypeOf Charge.Parent Is MITAREXEncounter Then
                        dt = McRows("SELECT pp.payer_id FROM encounter_payer ep JOIN person_payer pp ON ep.person_payer_id = pp.person_payer_id WHERE ep.enc_id = @enc_id AND ep.cob = 1",
                                    New SmartParam("@enc_id", Charge.Parent.EncounterID))
                        If dt.Rows.Count > 0 Then msPayerID = Trim(dt.Rows(0)(0) & "")
                    End If
                    If Len(msPayerID) = 0 Then msPayerID = "SELF"
                    Return -1

                Case "Get ContractID"
                    ' The contract linked to the payer for the rendering provider, else the
                    ' payer's contract for any provider.
                    msContractID = Nothing
                    dt = McRows("SELECT contract_id FROM contract_links WHERE practice_id = @practice_id AND payer_id = @payer_id AND (provider_id = @provider_id OR provider_id IS NULL) ORDER BY provider_id NULLS LAST",
                                New SmartParam("@practice_id", PracticeID), New SmartParam("@payer_id", msPayerID), New SmartParam("@provider_id", Charge.RenderingID & ""))
                    If dt.Rows.Count > 0 Then msContractID = Trim(dt.Rows(0)(0) & "")
                    Return -1

                Case "Get Build Level Edits"
                    dt = McRows("SELECT build_level_edits_ind FROM contract_mstr WHERE contract_id = @contract_id", New SmartParam("@contract_id", msContractID & ""))
                    msEnableBuildLevelEdits = IIf(dt.Rows.Count > 0, Trim(dt.Rows(0)(0) & ""), "N")
                    Return -1

                Case "Check Contract Validity"
                    InitContractVars()
                    dt = McRows("SELECT description, eff_date, exp_date, percent_par, percent_nonpar, refer_ind, auth_ind, capitation_ind, hcfa_ind, copay_ind, deductible_ind, auto_adj_ind, auto_adj_tran_id, pos_adj_ind, blank_rendering_as_par, transfer_nonpar_bal_ind FROM contract_mstr WHERE contract_id = @contract_id",
                                New SmartParam("@contract_id", msContractID))
                    If dt.Rows.Count = 0 Then
                        AddError(0, "Contract " & msContractID & " was not found.", 0)
                        Return 0
                    End If
                    With dt.Rows(0)
                        msContractDesc = .Item(0) & ""
                        msContractEffDate = .Item(1) & ""
                        msContractExpDate = .Item(2) & ""
                        msContractDefPercentPar = .Item(3) & ""
                        msContractDefPercentNonpar = .Item(4) & ""
                        mbContractDefReferInd = (.Item(5) & "" = "Y")
                        mbContractDefAuthInd = (.Item(6) & "" = "Y")
                        mbContractDefCapitationInd = (.Item(7) & "" = "Y")
                        mbContractDefHcfaInd = (.Item(8) & "" = "Y")
                        mbContractDefCoPayInd = (.Item(9) & "" = "Y")
                        mbContractDefDeductibleInd = (.Item(10) & "" = "Y")
                        mbContractAutoAdjInd = (.Item(11) & "" = "Y")
                        msContractDefAutoAdjTransID = .Item(12) & ""
                        mbContractPosAdjInd = (.Item(13) & "" = "Y")
                        msContractBlankRenderingAsPar = .Item(14) & ""
                        If Len(.Item(15) & "") > 0 Then msTransferNonParBalToPatInd = .Item(15) & ""
                        ' A service date outside the contract's dates is out of range.
                        If Not IsDBNull(.Item(1)) AndAlso Charge.BeginServiceDate < CDate(.Item(1)) Then Return SQLReturnConstants.mmSQLReturnContractOutOfRangeCPT4Date
                        If Not IsDBNull(.Item(2)) AndAlso Charge.BeginServiceDate > CDate(.Item(2)) Then Return SQLReturnConstants.mmSQLReturnContractOutOfRangeCPT4Date
                    End With
                    Return -1

                Case "Check CPT4 Codes"
                    ' The contract's fee schedule row of the charge's code on its service date (2),
                    ' else the contract's defaults (1).
                    dt = McRows("SELECT allowed_amt_par, reimbursed_amt_par, reimbursed_amt_nonpar, percent_nonpar, percent_par, copay_amt, capitation_ind, hcfa_ind, refer_ind, auth_ind, eff_date, exp_date FROM fee_schedules WHERE contract_id = @contract_id AND cpt4_code_id = @cpt4 AND eff_date <= @dos AND exp_date >= @dos",
                                New SmartParam("@contract_id", msContractID), New SmartParam("@cpt4", Trim(Charge.CPT4 & "")), New SmartParam("@dos", Charge.BeginServiceDate))
                    If dt.Rows.Count = 0 Then Return SQLReturnConstants.mmSQLReturnUseContractDefaults
                    With dt.Rows(0)
                        mvFeeScheduleAllowedAmtPar = NullToEmpty(.Item(0))
                        mvFeeScheduleReimbursedAmtPar = NullToEmpty(.Item(1))
                        mvFeeScheduleReimbursedAmtNonpar = NullToEmpty(.Item(2))
                        mvFeeSchedulePercentNonpar = NullToEmpty(.Item(3))
                        mvFeeSchedulePercentpar = NullToEmpty(.Item(4))
                        mvFeeScheduleCoPayAmt = NullToEmpty(.Item(5))
                        mbFeeScheduleCapitationInd = (.Item(6) & "" = "Y")
                        mbFeeScheduleHcfaInd = (.Item(7) & "" = "Y")
                        mbFeeScheduleReferInd = (.Item(8) & "" = "Y")
                        mbFeeScheduleAuthInd = (.Item(9) & "" = "Y")
                        msFeeScheduleEffDate = .Item(10) & ""
                        msFeeScheduleExpDate = .Item(11) & ""
                    End With
                    Return SQLReturnConstants.mmSQLReturnCPT4FeeScheduleFound

                Case "Check ICD9 Codes"
                    ' The diagnoses the fee schedule requires for the code: none required (5), one
                    ' of the charge's diagnoses among them (4), or none of them (3).
                    dt = McRows("SELECT icd9cm_code_id FROM fee_schedule_diags WHERE contract_id = @contract_id AND cpt4_code_id = @cpt4",
                                New SmartParam("@contract_id", msContractID), New SmartParam("@cpt4", Trim(Charge.CPT4 & "")))
                    If dt.Rows.Count = 0 Then Return SQLReturnConstants.mmSQLReturnCPT4NoReqDiagnoses
                    If Not Charge.Diagnoses Is Nothing Then
                        For Each oDiag As MITAREXDiagnosis In Charge.Diagnoses
                            For Each r As DataRow In dt.Rows
                                If Trim(r(0) & "") = Trim(oDiag.ICD9) Then Return SQLReturnConstants.mmSQLReturnValidCPT4Diagnosis
                            Next
                        Next
                    End If
                    AddError(1, "The diagnosis is not valid for procedure " & Charge.CPT4 & " under this contract.", 0)
                    Return SQLReturnConstants.mmSQLReturnInvalidCPT4Diagnosis

                Case "Is Physician Participating"
                    Return ParticipatingPhysician(Charge.RenderingID & "")

                Case "Validate Buckets"
                    ' The payer and patient portions must add up to the charge amount.
                    If Charge.COB1Amount + Charge.COB2Amount + Charge.COB3Amount + Charge.PatientAmount <> McAmount(Charge.Amount) Then
                        AddError(0, "The charge's payer and patient portions do not add up to its amount.", 0)
                        Return 0
                    End If
                    Return -1

                Case "Insert Charge"
                    ' A new charge: its row, with the managed-care results (amount and portions).
                    Dim asICD9(3) As String
                    Dim iDiag As Integer = 0
                    If Not Charge.Diagnoses Is Nothing Then
                        For Each oDiag As MITAREXDiagnosis In Charge.Diagnoses
                            If iDiag > 3 Then Exit For
                            asICD9(iDiag) = oDiag.ICD9
                            iDiag += 1
                        Next
                    End If
                    Dim bEncounter As Boolean = TypeOf Charge.Parent Is MITAREXEncounter
                    McExec("INSERT INTO charges (charge_id, enterprise_id, practice_id, person_id, source_id, source_type, location_id, service_item_lib_id, service_item_id, cpt4_code_id, " &
                           "place_of_service, rendering_id, begin_date_of_service, end_date_of_service, quantity, unit_price, amt, cob1_amt, cob2_amt, cob3_amt, pat_amt, " &
                           "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, seq_nbr, emr_uniq_id, narrative, transfer_nonpar_bal_ind) VALUES " &
                           "(@charge_id, @enterprise_id, @practice_id, @person_id, @source_id, @source_type, @location_id, @sim_lib_id, @sim, @cpt4, @pos, @rendering_id, @begin_dos, @end_dos, " &
                           "@quantity, @unit_price, @amt, @cob1, @cob2, @cob3, @pat, @icd1, @icd2, @icd3, @icd4, @seq_nbr, @emr_uniq_id, @narrative, @tnpb)",
                           New SmartParam("@charge_id", New Guid(Charge.Id)), New SmartParam("@enterprise_id", Charge.EnterpriseID & ""),
                           New SmartParam("@practice_id", Charge.PracticeID), New SmartParam("@person_id", McGuid(If(bEncounter, Charge.Parent.PersonID, Nothing))),
                           New SmartParam("@source_id", McGuid(If(bEncounter, Charge.Parent.EncounterID, Charge.Parent.Id))), New SmartParam("@source_type", msSourceType & ""),
                           New SmartParam("@location_id", McGuid(Charge.LocationID)), New SmartParam("@sim_lib_id", McGuid(Charge.SIMLibraryID)),
                           New SmartParam("@sim", Charge.SIM & ""), New SmartParam("@cpt4", Charge.CPT4 & ""), New SmartParam("@pos", Charge.PlaceOfServiceCode & ""),
                           New SmartParam("@rendering_id", McGuid(Charge.RenderingID)), New SmartParam("@begin_dos", McDate(Charge.BeginServiceDate)),
                           New SmartParam("@end_dos", McDate(Charge.EndServiceDate)), New SmartParam("@quantity", McAmount(Charge.Quantity)),
                           New SmartParam("@unit_price", McAmount(Charge.UnitPrice)), New SmartParam("@amt", McAmount(Charge.Amount)),
                           New SmartParam("@cob1", Charge.COB1Amount), New SmartParam("@cob2", Charge.COB2Amount), New SmartParam("@cob3", Charge.COB3Amount),
                           New SmartParam("@pat", Charge.PatientAmount), New SmartParam("@icd1", asICD9(0) & ""), New SmartParam("@icd2", asICD9(1) & ""),
                           New SmartParam("@icd3", asICD9(2) & ""), New SmartParam("@icd4", asICD9(3) & ""), New SmartParam("@seq_nbr", CShort(Charge.Index)),
                           New SmartParam("@emr_uniq_id", McGuid(Charge.EMRUniqID)), New SmartParam("@narrative", Charge.Narrative & ""),
                           New SmartParam("@tnpb", Charge.TransferNonParBalInd & ""))
                    Return -1

                Case "Update Charge"
                    ' A charge on file: the managed-care results (amount and its portions).
                    McExec("UPDATE charges SET amt = @amt, cob1_amt = @cob1, cob2_amt = @cob2, cob3_amt = @cob3, pat_amt = @pat, transfer_nonpar_bal_ind = @tnpb WHERE practice_id = @practice_id AND charge_id = @charge_id",
                           New SmartParam("@amt", McAmount(Charge.Amount)), New SmartParam("@cob1", Charge.COB1Amount),
                           New SmartParam("@cob2", Charge.COB2Amount), New SmartParam("@cob3", Charge.COB3Amount), New SmartParam("@pat", Charge.PatientAmount),
                           New SmartParam("@tnpb", Charge.TransferNonParBalInd & ""), New SmartParam("@practice_id", Charge.PracticeID), New SmartParam("@charge_id", New Guid(Charge.Id)))
                    Return -1
            End Select
            gsErrorMessage = gsErrorMessage & vbCrLf & "MITAREXManagedCare.SQL: unknown query " & sName
            Return 0
        Catch ex As Exception
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  " & TypeName(Me) & ".SQL(" & sName & ")"
            Return 0
        End Try
    End Function

    Private Function McRows(ByVal sSQL As String, ByVal ParamArray aParms() As SmartParam) As DataTable
        Using oTable As New SmartDataTable(sSQL, gcODBC.GetDataBaseClient(), aParms)
            Return oTable.DataTable.Copy()
        End Using
    End Function

    Private Sub McExec(ByVal sSQL As String, ByVal ParamArray aParms() As SmartParam)
        gcODBC.GetDataBaseClient().ExecuteNonQuery(sSQL, aParms)
    End Sub

    ' An id column's value: the GUID, or NULL when blank.
    Private Shared Function McGuid(ByVal v As Object) As Object
        If Len(Trim(v & "")) = 0 Then Return DBNull.Value
        Return New Guid(Trim(CStr(v)))
    End Function

    ' A date column's value: NULL for an unset date.
    Private Shared Function McDate(ByVal d As Date) As Object
        If d.Year < 1900 Then Return DBNull.Value
        Return d
    End Function

    ' An amount: 0 when blank.
    Private Shared Function McAmount(ByVal v As Object) As Decimal
        If Len(Trim(v & "")) = 0 Then Return 0D
        Return CDec(v)
    End Function

    Private Shared Function NullToEmpty(ByVal v As Object) As Object
        If IsDBNull(v) Then Return Nothing
        Return v
    End Function

End Class
