namespace GalraNo.GaldaRel.Practice
{
    // The import screen finds a patient's answers by the set member (template) they answer.
    public partial class GaldaRelPatientTemplateDataCollection
    {
        /// <summary>The answers to the member of that id; null where the patient gave none.</summary>
        public GaldaRelPatientTemplateData this[string memberId]
        {
            get { return Find(d => d.MemberId == memberId); }
        }

        /// <summary>True where the patient gave answers to the member of that id.</summary>
        public new bool ContainsId(string memberId)
        {
            return this[memberId] != null;
        }
    }
}
