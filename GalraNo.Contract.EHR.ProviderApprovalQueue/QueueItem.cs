using System;

namespace GalraNo.Contract.EHR.ProviderApprovalQueue
{
    /// <summary>One item (document, image, note, ICS image, order, report or HIE document) in a provider's approval queue.</summary>
    public class QueueItem
    {
        public Guid ItemId { get; set; }
        /// <summary>The ICS image id of an ICS item (ItemId is its document); null for the others.</summary>
        public Guid? SecondaryId { get; set; }
        public ItemType ItemType { get; set; }
        public SignOffStatus SignOffStatus { get; set; }
        public Guid? EncounterId { get; set; }
        public DateTime? EncounterTimestamp { get; set; }
        public int EncounterTimeStampTimeZone { get; set; }
        public Guid PersonId { get; set; }
        public string PersonLastName { get; set; }
        public string PersonFirstName { get; set; }
        public string PersonMiddleName { get; set; }
        public string Description { get; set; }
        public string ItemName { get; set; }
        public string FileName { get; set; }
        public string Format { get; set; }
        public string AppCreatedBy { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public int CreateTimestampTimeZone { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifyTimestampTimeZone { get; set; }
        public int PermPos { get; set; }
        public bool IsCompleted { get; set; }
        public bool IsRestricted { get; set; }
        /// <summary>Whether the user's rights on the item's kind let them see it (before the patient's privacy is applied).</summary>
        public bool HasViewPermission { get; set; }
        public string PracticeId { get; set; }
        public string PracticeName { get; set; }
        public int PrivacyLevel { get; set; }
        public string IncludeInd { get; set; }
        public string ExcludeInd { get; set; }
    }
}
