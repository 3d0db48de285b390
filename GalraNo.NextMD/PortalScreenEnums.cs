namespace GalraNo.GaldaRel.Communications
{
    /// <summary>The kinds of attachment a portal communication carries (stored as the number).</summary>
    public enum GaldaRelCommAttachmentType
    {
        Other = 0,
        File,
        FileAttachment,
        Document,
        PatientDocument,
        GDoc,
        Image,
        ICSImage,
        GraphicInternal,
        Scan,
        SigBody,
        Template,
        GaldaRelTemplate,
        IMH,
        IMHForm,
        CrystalReport,
        Encounter,
        Consult,
        FollowupNote,
        PatientNote,
        PatientEMail,
        PatientEducation,
        Problem,
        Rx,
        Information,
        MDOffice,
        SMTP,
        // The kinds the secure-communications handler (138) names: no source gives their numbers, only
        // uniqueness matters, so they take the next ones.
        MessageHeader,
        ReportResults,
        OpAuthLetter,
        AccountInfo,
        MemberList,
        PrescriptionRefillRequest,
        DocumentManagerRequest,
        Questionnaire
    }

    /// <summary>How an answered portal item goes into the patient's chart (stored as the number).</summary>
    public enum AddToChartType
    {
        DoNotAdd = 0,
        Ask,
        Add,
        AddToLast,
        AddToLocked,
        AddToUnlocked,
        NewLocked,
        NewUnlocked,
        NewEncounterLocked,
        CurrentEncounter,
        Existing,
        Deferred,
        DoNotAddToEncounter,
        DoNotExport,
        Report,
        ProviderMailBox,
        Forwarded,
        ForwardItem,
        ForwardedAppointment,
        AppointmentForwarded,
        // The document push handler (138) names this one: no source gives its number, only
        // uniqueness matters, so it takes the next.
        Chart
    }
}
