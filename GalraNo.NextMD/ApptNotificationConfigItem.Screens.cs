namespace GalraNo.GaldaRel.Contracts
{
    // The appointment notification screen names an event's row by its columns: the same values under those
    // names (nx_practice_id, event_id and email_template_id are NxPracticeId, EventId and TemplateId).
    public partial class ApptNotificationConfigItem
    {
        public string nx_practice_id
        {
            get { return NxPracticeId; }
            set { NxPracticeId = value; }
        }

        public string event_id
        {
            get { return EventId; }
            set { EventId = value; }
        }

        public string email_template_id
        {
            get { return TemplateId; }
            set { TemplateId = value; }
        }

        /// <summary>The practice's EHR id.</summary>
        public string practice_id { get; set; }
        public string eventname { get; set; }
        public string description { get; set; }
    }
}
