using System;

namespace GalraNo.Contract.EHR.ProviderApprovalQueue
{
    /// <summary>Kind of a queue item; the value is the item-type code stored in the queue and history tables.</summary>
    public enum ItemType
    {
        Document = 'D',
        Documents = Document,
        Image = 'I',
        Images = Image,
        Note = 'N',
        ICSImage = 'C',
        Order = 'L',
        Results = Order,
        Report = 'R',
        Reports = Report,
        HIEDocument = 'H',
        HieDocument = HIEDocument,
        Medication = 'M',
        Groups = 'G'
    }

    /// <summary>Sign-off state of an item; the value is the signoff_status / signoff_action code.</summary>
    public enum SignOffStatus
    {
        NotApplicable = 'N',
        Pending = 'P',
        InProgress = 'I',
        Accepted = 'A',
        Rejected = 'R',
        Reassigned = 'E'
    }

    /// <summary>Which kinds of item a queue or history listing shows.</summary>
    [Flags]
    public enum ViewItemTypes
    {
        None = 0,
        Documents = 1, EHRDocument = Documents, ViewDocuments = Documents,
        Notes = 2, EHRNote = Notes, ViewNotes = Notes,
        Images = 4, EHRImage = Images, ViewImages = Images,
        Ics = 8, ICSImage = Ics, ICSImages = Ics,
        Labs = 16, Order = Labs, EHRLabResult = Labs, ViewOrderResults = Labs,
        Reports = 32, EHROutsideReport = Reports, ViewReports = Reports,
        Hie = 64, HIEDocuments = Hie,
        EHRLabNarrative = 128,
        ViewMedications = 256,
        ViewDocumentGroup = 512
    }

    /// <summary>Whose lab orders reach a provider's queue; the value is the code sent to the queue query.</summary>
    public enum OrderProviderType
    {
        Anyone = 'A',
        PerformingOnly = 'P',
        SigningOnly = 'S'
    }

    /// <summary>The sign-off event a custom rule or quick comment applies to.</summary>
    public enum EventType
    {
        Accept,
        Reject,
        Reassign
    }

    /// <summary>What a custom rule does.</summary>
    public enum ActionType
    {
        None,
        AddTask,
        Reassign
    }

    /// <summary>The encounters a custom rule applies to.</summary>
    public enum EncounterType
    {
        Any,
        WithEncounter,
        WithoutEncounter
    }
}
