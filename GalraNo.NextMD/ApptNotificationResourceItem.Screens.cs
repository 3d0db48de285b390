namespace GalraNo.GaldaRel.Contracts
{
    // The appointment notification screen names a resource's row by its columns: the same values under
    // those names (row_id, practice_id and resource_id are the id, NxPracticeId and ResourceId).
    public partial class ApptNotificationResourceItem
    {
        public string row_id
        {
            get { return Id; }
            set { Id = value; }
        }

        public string practice_id
        {
            get { return NxPracticeId; }
            set { NxPracticeId = value; }
        }

        public string resource_id
        {
            get { return ResourceId; }
            set { ResourceId = value; }
        }

        public string delete_ind
        {
            get { return DeleteInd; }
            set { DeleteInd = value; }
        }

        public string event_id { get; set; }
        public string eventName { get; set; }
        public string description { get; set; }
        public string selected_ind { get; set; }
    }
}
