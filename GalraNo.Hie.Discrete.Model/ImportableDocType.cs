namespace GalraNo.Hie.Discrete.Model
{
    /// <summary>
    /// The kinds of incoming document. The parsers pick the section templates to search by these
    /// (ImportableDocTypeSectionTemplate) and DocumentTypeDetector reports them from the document's
    /// template ids.
    /// </summary>
    public enum ImportableDocType
    {
        // Document families the universal parser accepts
        CCD,
        MedRec,
        eMDR,
        CHiXDMR,
        HealtheDataToGo,
        HealtheDataToGoCanonical,
        MedicalDocuments,
        QRDA,
        QRDA_R3,
        CDA,

        // Kinds the CDA parser reads
        Soap,
        NglSoap,
        EccerDoc,
        EccerTransition,
        PAT,
        MUSE,
        CCDA,
        Ccr,
        NgClinicalDoc,
        CCDA_EXTENDED_USE,
        DIRECT,
        HIT,
        HIT_CCD,
        HIT_CRD,
        HIT_DS,
        HIT_R01,
        HIT_R03,
        ConsultNote,
        DischargeSummary,
        PostProcedureNote,
        SurgeryNote,
        AvsHospitalDischarge,
        CcdaAmbulatorySummary,
        CcdaCcd,
        CcdaCcda,
        CcdaCdaR20,
        CcdaCarecoordination,
        Ccda21,
        CcdaConsultationNote,
        CcdaDischargeSummary,
        CcdaTransportXdm,
        CcdaNysDohShin,
        CcdaXdr,
        CccoPwh,
        CccoCmsPatSumm,
        SsaHistoryAndPhysicalExam,
        SsaProcedureNote,
        ARADPsySocialAssessment,
        VAmbHealthSummaryContinuityOfCareDocumentHealthSummarySection,
        ASCAnesthesiaProcedure,
        SCDFTransanesthesiaSubsequentCare,
        ClinicalDecisionSupportAlerts,

        // Kind the SureScripts parser reads
        Medication,

        // Kinds DocumentTypeDetector reports
        CCR,
        CCDA_SS,
        CCDA_R11_CCD,
        CCDA_R11_CCP,
        CCDA_R11_CCDDOC,
        CCDA_R11_ART,
        CCDA_R11_RDN,
        CCDA_R21_B1,
        PDF,
        TEXT,
        BINARY,
        CCDA_SSCRD,
        CCDA_R11_HH,
        CCDA_R11_IC,
        CCDA_R11_AP,
        CCDA_R11_CD,
        CCDA_R11_CP,
        CCDA_R11_DS,
        CCDA_R11_HP,
        CCDA_R11_HS,
        CCDA_SPLSSR,
        CDA_CCEM,

        /// <summary>
        /// The detector's query for this kind is the HL7 CCD template (2.16.840.1.113883.10.20.1):
        /// it is the CCD document, so it takes CCD's value.
        /// </summary>
        C32_R11 = CCD
    }

    /// <summary>
    /// One document kind and the template ids of the section a parser reads for it.
    /// </summary>
    public class ImportableDocTypeSectionTemplate
    {
        public ImportableDocType DocType { get; set; }

        public string[] SectionTemplateIds { get; set; }
    }
}
