// Stand-in for the patient portal's services class that host applications create (GalraNo.GaldaRel.GaldaRelServices,
// declared in part 011 as NextMDServices, which does not build yet). No portal is configured on this machine, so it
// does what the real class does when the portal is not configured: it keeps the session and exports nothing.
namespace GalraNo.GaldaRel
{
    public class GaldaRelServices
    {
        private string m_EmrUserId;
        private string m_EmrEnterpriseId;
        private string m_EmrPracticeId;

        public void SetSession(object emrUserId, object emrEnterpriseId, object emrPracticeId)
        {
            m_EmrUserId = System.Convert.ToString(emrUserId);
            m_EmrEnterpriseId = System.Convert.ToString(emrEnterpriseId);
            m_EmrPracticeId = System.Convert.ToString(emrPracticeId);
        }

        /// <summary>Sends a template set to an enrolled person's portal account; with no portal configured, nothing is sent.</summary>
        public void ExportTemplate(string personId, string templateSetId)
        {
        }
    }
}
