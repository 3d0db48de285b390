using System;

namespace GalraNo.Contract.EHR.ProviderApprovalQueue
{
    /// <summary>A comment added to a queue item at sign-off.</summary>
    public class SignOffComment
    {
        public string AuthorName { get; set; }
        public string CommentText { get; set; }
        /// <summary>Whether a delegate made the comment for the provider.</summary>
        public bool DelegateIndicator { get; set; }
        /// <summary>The provider the comment was made for; null where none.</summary>
        public Guid? ProviderId { get; set; }
        public DateTime CreatedDateTime { get; set; }
        /// <summary>The zone's name as text (comments read back from stored text).</summary>
        public string CreatedTimeZone { get; set; }
        /// <summary>The zone's reference id (new comments).</summary>
        public int CreatedTimeZoneId { get; set; }
    }

    /// <summary>A user's rule: on an event for an item kind (and encounter kind), do an action.</summary>
    public class CustomRule
    {
        public EventType EventType { get; set; }
        public ItemType ItemType { get; set; }
        public ActionType ActionType { get; set; }
        public EncounterType EncounterType { get; set; }
        public string ItemDesc { get; set; }
        public string ActionDesc { get; set; }
    }

    /// <summary>A user's canned comment for an event and item kind.</summary>
    public class QuickComment
    {
        public EventType EventType { get; set; }
        public ItemType ItemType { get; set; }
        public string CommentText { get; set; }
    }

    /// <summary>A note template as the queue's rules name it, with its security position.</summary>
    public class TemplateData
    {
        public string TemplateName { get; set; }
        public string DisplayName { get; set; }
        public int PermPos { get; set; }
        public bool ViewAllowed { get; set; }
    }

    /// <summary>A queue action refused by a rule of the queue (for example a comment over the length limit).</summary>
    public class PAQValidationException : Exception
    {
        public PAQValidationException(string message) : base(message)
        {
        }
    }
}
