''' <summary>
''' The report type, drill type and level codes that the canned report builders (RptMem) set under another
''' version's names (declared by no part). Each takes the code that 129's listings set for the same report
''' (134 ReportTypes and ReportDrill, 136 ReportLevelOfDetail); where no listing sets that report, the code
''' of the 134 member of the same meaning.
''' </summary>
Public Module QuaraVik

    ''' <summary>Report types; 134 ReportTypes (the number in each name is its code).</summary>
    Public Enum REPORT_TYPES As Byte
        Demographic_7 = 7               ' mmReportGeneral
        FileMaintenance_10 = 10         ' mmReportMstrFile
        Financials_11 = 11              ' mmReportCollection
        FileImportExport_25 = 25        ' mmReportAcknowledgement
    End Enum

    ''' <summary>Drill types; 134 ReportDrill.</summary>
    Public Enum REPORT_DRILLTYPES As Byte
        Patient_3 = 2                   ' 129: Patient Insurance Listing
        Person_3 = 3                    ' mmReportDrillPeople
        InsurancePayers_4 = 9           ' 129: Collections Insurance Summary and Detail
        Statement = 9                   ' 129: Statements
        NASA_Claims = 10                ' mmReportDrillClaim
        Payers_3 = 11                   ' mmReportDrillPayer
        Group = 14                      ' mmReportDrillGroup
        ReportType = 18                 ' mmReportDrillReportType
        HISTransCode = 19               ' mmReportDrillTranCode
        Zip = 20                        ' mmReportDrillZip
        Employer = 23                   ' mmReportDrillEmployer
        Diagnosis_3 = 27                ' mmReportDrillDiagnosis
        Account_3 = 31                  ' mmReportDrillAccount
        MarketPlan = 32                 ' mmReportDrillMarketing
        RecallPlan = 36                 ' mmReportDrillRecallPlanMstr
        ReasonCode = 44                 ' mmReportDrillReasonCode
        Place_Of_Service_3 = 45         ' mmReportDrillPOS
        TypeOfService_3 = 48            ' mmReportDrillTOS
        Allergy = 53                    ' mmReportDrillAllergy
        Allergy_Reaction = 54           ' mmReportDrillAllergyReaction
        Diagnosis_Cat = 66              ' mmReportDrillICDCategory
        PatientStatusMaster = 71        ' mmReportDrillPatientStatus
        Location = 96                   ' mmReportDrillLocation
        RevenueCode = 97                ' mmReportDrillRevenueCode
    End Enum

    ' Report levels; 136 ReportLevelOfDetail (129 sets 3 on the budget reports, 4 on the appointment reports).
    Public Const ZR_RPT_LEVEL1 As Byte = 1      ' RptLineItemDetail
    Public Const ZR_RPT_LEVEL3 As Byte = 3      ' RptAccountDetail
    Public Const ZR_RPT_LEVEL4 As Byte = 4      ' RptAppointmentDetail
    Public Const ZR_RPT_LEVEL5 As Byte = 5      ' RptChartDetail

    ' Report types; 134 ReportTypes.
    Public Const mkRptFinancial As Byte = 2                 ' mmReportATB (129: the aging analyses)
    Public Const mkRptSched As Byte = 4                     ' mmReportSched
    Public Const mkRptARPeriodSummaryWCount As Byte = 5     ' mmReportDaily (129: Unduplicated Patients)
    Public Const mkRptARPeriodSummary As Byte = 6           ' mmReportMonthly (129: Provider Productivity By RVU)
    Public Const mkRptGeneral As Byte = 7                   ' mmReportGeneral
    Public Const mkRptFinSum As Byte = 8                    ' mmReportSystem (129: Practice Summary)
    Public Const mkRptFileM As Byte = 10                    ' mmReportMstrFile
    Public Const mkRptCollectionReceivable As Byte = 11     ' mmReportCollection
    Public Const mkRptEncounterDxCPTSummary As Byte = 11    ' 129: Account Summary
    Public Const mkRptTasks As Byte = 15                    ' mmReportTasks
    Public Const mkRptSIMRVUUpdate As Byte = 30             ' mmReportSIMRVUUpd
    Public Const mkRptContractGlobalUpdate As Byte = 31     ' mmReportContractGlobalUpd
    Public Const mkRptSIMUpdate As Byte = 37                ' mmReportAdvSIMLibUpdate

    ' Drill types; 134 ReportDrill.
    Public Const mkRptDrillToApptDetail As Byte = 1         ' mmReportDrillAppt
    Public Const mkRptDrillToAcct As Byte = 9               ' 129: the aging analyses and Practice Summary
    Public Const mkRptDrillToEnc As Byte = 9                ' 129: the manual charge processing histories
    Public Const mkRptProviderFMDetail As Byte = 16         ' mmReportDrillProvider
    Public Const mkRptMemAlerts As Byte = 92                ' mmReportDrillAlerts
    Public Const mkTaskWorkgroupDetailDrill As Byte = 94    ' mmReportDrillTaskWorkGroup
    Public Const mkRptFMAutoFlowSeq As Byte = 95            ' mmReportDrillAutoFlow
    Public Const mkRptFMStatementMessageMstr As Byte = 99   ' mmReportDrillStatementMsg
    Public Const mkRptFMStatementMessageParmMapping As Byte = 100 ' mmReportDrillStatementParmMap
    Public Const mkFMDefaultUserPrefs As Byte = 101         ' mmReportDrillDefUserPref
    Public Const mkFMDefaultUserPrefsSched As Byte = 102    ' mmReportDrillDefSchedPref

End Module
