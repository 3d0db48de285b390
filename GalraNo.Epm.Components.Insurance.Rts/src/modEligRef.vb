''' <summary>
''' Holds a shared Boolean mbCancelProcess, two output-type constants, a verbosity level, lookups
''' that turn a code into a description from one named code table, and a helper that builds a
''' display name. Each lookup passes its fixed table name and the caller's code to
''' gcODBC.DBGetCodeFileDesc and returns the result unchanged. gcODBC lives in modPass and must be
''' set before any lookup runs; MMDllSet reports whether it is.
''' </summary>
Module modEligRef
    Public mbCancelProcess As Boolean
    ' ResponseType values of the referral XML builders: 0 gives an XmlDocument, 1 a text notice.
    Public Const xmlFile As Integer = 0
    Public Const textFile As Integer = 1
    ' Debug verbosity: at 10 or above the referral parsers arm their own error messages.
    Public Verbose As Short
    Public Function GetClaimStatusCatCode(ByRef sCode As String) As String
        ' sCode is ByRef but only passed through. How an unknown or empty code is handled depends
        ' entirely on DBGetCodeFileDesc.
        Return gcODBC.DBGetCodeFileDesc("ct_claim_status_cat_code", sCode)
    End Function

    Public Function GetEntityType(ByRef sCode As String) As String
        ' Despite its name, this reads the ct_claim_status_add_code table.
        Return gcODBC.DBGetCodeFileDesc("ct_claim_status_add_code", sCode)
    End Function

    Public Function GetClaimStatusCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_claim_status_code", sCode)
    End Function

    Public Function GetDateTimeQualifier(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_date_time_qual", sCode)
    End Function
    Public Function GetQuantityQualifier(ByRef sCode As String) As String
        ' This reads ct_elig_ref_quantity_qual, while GetQuantityQualifierCode further down reads
        ' ct_elig_ref_quant_qual_code, so the two can differ for the same code.
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_quantity_qual", sCode)
    End Function
    Public Function GetMeasurementCode(ByRef sCode As String) As String
        ' This reads the unit-of-measure table; GetUnitMeasurementCode, just below, reads
        ' ct_quantity_qualifier_code instead.
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_unit_measure_code", sCode)
    End Function
    Public Function GetUnitMeasurementCode(ByRef sCode As String) As String
        ' Despite the name, this reads the quantity qualifier table, not a unit table.
        Return gcODBC.DBGetCodeFileDesc("ct_quantity_qualifier_code", sCode)
    End Function
    Public Function GetTimePeriod(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_time_period_qual", sCode)
    End Function
    Public Function GetCalendarPatternCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_pattern_codes", sCode)
    End Function
    Public Function GetPatternTimeCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_pattern_time_code", sCode)
    End Function
    Public Function GetRelationship(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_relation", sCode)
    End Function
    Public Function GetCodeListType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_c_l_ql_c", sCode)
    End Function
    Public Function GetProductIdType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_ps_id_qual", sCode)
    End Function
    Public Function GetComunicationNumberType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_com_num_qual", sCode)
    End Function
    Public Function GetBenefitEntityIdentificationType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_id_code_qual", sCode)
    End Function
    Public Function GetAdditionalIdentificationType(ByRef sCode As String) As String
        ' Reads the reference ID qualifier table, which is separate from the provider reference ID
        ' table used by the next lookup.
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_ref_id_qual", sCode)
    End Function
    Public Function GetAdditionalProviderIDType(ByRef sCode As String) As String
        ' Reads the same table as GetProviderIDCode, so both return the same description for the
        ' same code.
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_prv_ref_id_qual", sCode)
    End Function
    Public Function GetBenefitType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_benefit_info", sCode)
    End Function
    Public Function GetInsuranceType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_insurance_types", sCode)
    End Function
    Public Function GetRejectionCode(ByRef sCode As String) As String
        ' Reads the same table as GetRejectReasonCode, so the two are interchangeable.
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_reject_reason_code", sCode)
    End Function
    Public Function GetServiceType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_srv_typ_code", sCode)
    End Function
    Public Function GetQuantityQualifierCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_quant_qual_code", sCode)
    End Function
    Public Function GetBenefitEntityType(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_ent_id_code", sCode)
    End Function
    Public Function GetCoverageLevelCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_cov_lvl_code", sCode)
    End Function
    Public Function GetProviderCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_provider_code", sCode)
    End Function
    Public Function GetRejectReasonCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_reject_reason_code", sCode)
    End Function
    Public Function GetCertificationTypeCode(ByRef sCode As String) As String
        ' This is one of several lookups whose table name lacks the ct_elig_ref_ prefix; they read
        ' the shared claim and code tables named here.
        Return gcODBC.DBGetCodeFileDesc("ct_cert_type_code", sCode)
    End Function
    Public Function GetRequestCategoryCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_req_cat_code", sCode)
    End Function
    Public Function GetSuggestActionCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_suggest_act_code", sCode)
    End Function
    Public Function GetCertificationActionCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_cert_act_codes", sCode)
    End Function
    Public Function GetPaymentMethodCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_payment_method_codes", sCode)
    End Function
    Public Function GetMPIInformationCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_mpi_inf_stat_code", sCode)
    End Function
    Public Function GetMPIEmploymentCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_mpi_emp_stat_code", sCode)
    End Function
    Public Function GetMPIAffiliateCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_mpi_affil_code", sCode)
    End Function
    Public Function GetMPIRankCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_mpi_rank_code", sCode)
    End Function
    Public Function GetToothCode(ByRef sCode As String) As String
        ' The tooth and surface lookups read the general ct_tooth and ct_surface tables.
        Return gcODBC.DBGetCodeFileDesc("ct_tooth", sCode)
    End Function
    Public Function GetToothSurfaceCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_surface", sCode)
    End Function
    Public Function GetReportTypeCode(ByRef sCode As String) As String
        ' The two paperwork lookups and GetPaperworkIDQualifierCode all read ct_pwk_ tables.
        Return gcODBC.DBGetCodeFileDesc("ct_pwk_report_type_cd", sCode)
    End Function
    Public Function GetReportTransmissionCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_pwk_attach_trans_cd", sCode)
    End Function
    Public Function GetPrognosisCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_prognosis_code", sCode)
    End Function
    Public Function GetOxygenDeliverySystemCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_oxygen_delivery_system_code", sCode)
    End Function
    Public Function GetOxygenEquipmentTypeCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_oxygen_equipment_type_code", sCode)
    End Function
    Public Function GetSubluxationLevelCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_subluxation_level_code", sCode)
    End Function
    Public Function GetAmbulanceUnitMeasureCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_ambulance_unit_measure", sCode)
    End Function
    Public Function GetAmbulanceTransportCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_ambulance_transport_code", sCode)
    End Function
    Public Function GetPaperworkIDQualifierCode(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_pwk_id_code_qualifier", sCode)
    End Function
    Public Function GetUB92FacilityType(ByRef sCode As String) As String
        ' GetUB92FacilityType and GetTypeOfAdmission read ub92 tables, while GetSourceOfAdmission
        ' reads ct_source_of_admission.
        Return gcODBC.DBGetCodeFileDesc("ct_ub92_facility_type", sCode)
    End Function
    Public Function GetNDCUnitOfMeasure(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_ndc_measure", sCode)
    End Function
    Public Function GetSV1LevelOfCare(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_sv1_level_of_care", sCode)
    End Function
    Public Function GetSourceOfAdmission(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_source_of_admission", sCode)
    End Function
    Public Function GetTypeOfAdmission(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_ub92_type_of_admission", sCode)
    End Function
    Public Function GetPatientStatus(ByRef sCode As String) As String
        Return gcODBC.DBGetCodeFileDesc("ct_cl1_patient_status", sCode)
    End Function
    Public Function GetProviderIDCode(ByRef sCode As String) As String
        ' Duplicates GetAdditionalProviderIDType, reading the same table with the same code.
        Return gcODBC.DBGetCodeFileDesc("ct_elig_ref_prv_ref_id_qual", sCode)
    End Function

    'Make the full name
    Public Function MakeFullName(ByRef sLastName As String, ByRef sMiddleName As String, ByRef sFirstName As String) As String
        ' The name is built in first-middle-last order, although the parameters arrive last,
        ' middle, first.
        Dim sName As String = String.Empty
        ' All three parts are ByRef, so trimming them also changes the caller's variables.
        sLastName = Trim(sLastName)
        sFirstName = Trim(sFirstName)
        sMiddleName = Trim(sMiddleName)
        ' The four branches cover every combination of empty and non-empty first and middle names.
        ' The last name is always appended as given, even when it is empty.
        If Len(sFirstName) <> 0 And Len(sMiddleName) <> 0 Then
            sName = sFirstName & " " & sMiddleName & " " & sLastName
        ElseIf Len(sFirstName) <> 0 And Len(sMiddleName) = 0 Then
            sName = sFirstName & " " & sLastName
        ElseIf Len(sFirstName) = 0 And Len(sMiddleName) = 0 Then
            ' For example, first "", middle "", last "Lee" gives "Lee", and all three empty gives
            ' "".
            sName = sLastName
        ElseIf Len(sFirstName) = 0 And Len(sMiddleName) <> 0 Then
            sName = sMiddleName & " " & sLastName
        End If

        ' This final Trim drops the trailing space left when the last name is empty. For example,
        ' first "Ann" and middle "B" give "Ann B " and then "Ann B".
        sName = Trim(sName)
        Return sName
    End Function

End Module
