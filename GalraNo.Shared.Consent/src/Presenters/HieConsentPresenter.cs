/*
 * Loads and deletes one patient's consents for a fixed enterprise, practice and external system.
 * LoadPatientConsents first runs ConsentSanityChecker. If the person's consent table is ambiguous,
 * it names the enterprises in an error box, deletes those consents and returns false. If the table
 * passes but the policy table is ambiguous, it names the enterprises, deletes nothing and returns
 * false. Only after both checks pass does it query this practice's consents, build HieConsentDto
 * objects and hand the list to the view.
 */
namespace GalraNo.Shared.Consent.Presenters
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;
    using System.Diagnostics;
    using System.Windows.Forms;

    using GalraNo.Data;
    using GalraNo.Core;
    using GalraNo.Core.ExceptionHandling;

    using GalraNo.Shared.Consent.BusinessObjects;
    using GalraNo.Shared.Consent.Contracts;



    public class HieConsentPresenter : BaseHieConsent, IHieConsentPresenter
    {
        private readonly IHieConsentView view;
        private readonly string enterpriseId;
        private readonly string practiceId;
        private readonly string externalSystemId;
        private readonly Guid ngPerson;

        #region Construction / Destruction

        /// <summary>
        /// Only stores its arguments. No database work happens until LoadPatientConsents is called.
        /// </summary>
        public HieConsentPresenter(IHieConsentView view, string enterpriseId, string practiceId, string externalSystemId, Guid ngPerson)
        {
            this.view = view;
            this.enterpriseId = enterpriseId;
            this.practiceId = practiceId;
            this.externalSystemId = externalSystemId;
            this.ngPerson = ngPerson;
        }

        #endregion


        #region Public Methods

        public bool LoadPatientConsents()
        {
            Trace.WriteLine(string.Format("LoadPatientConsents"));
            
            // CheckSanity 
            ConsentSanityChecker scc = new ConsentSanityChecker(ngPerson);
           
            // The policy check below runs only when this consent check passes. A failure here
            // returns before it.
            if (!scc.CheckHieConsentTableSanity())
            {
                Trace.WriteLine("Bad Consent Table Detected....");
                StringBuilder sb = new StringBuilder();
                // Each flagged enterprise id appears once, however many of its consents were
                // flagged.
                var badList = scc.BadConsentList.Select(s => s.EnterpriseId).Distinct().ToList();
                bool first = true;
                foreach (var ent in badList)
                {
                    // The enterprise id is looked up by indexer outside any try, so an id with no
                    // enterprise row throws KeyNotFoundException out of LoadPatientConsents.
                    var name = scc.EnterpriseMap[ent];
                    Trace.WriteLine("   Found " + name + " for eid: " + ent);
                    // Joins the names with ", ", so enterprises A and B become "A, B".
                    if (first)
                    {
                        sb.AppendFormat("{0}", name);
                        first = false;
                    }
                    else
                    {
                        sb.AppendFormat(", {0}", name);
                    }
                }
                string mbentries = string.Format("Ambiguous consent detected for enterprise(s) as follows: {0}.\nThe ambiguous consents will now be deleted. Please confirm the consent of the patient and re-enter the value", sb.ToString());
                Trace.WriteLine("MessageBox: " + mbentries);
                // The box offers only OK, so the deletion that follows cannot be declined from
                // here.
                MessageBox.Show(mbentries, "Patient Policies", MessageBoxButtons.OK, MessageBoxIcon.Error);
                 
                foreach(var bdto in scc.BadConsentList)
                {
                    Trace.WriteLine(bdto.ToString());
                }

                // Deletes every flagged consent of the person, across all practices and external
                // systems, not only those of this presenter's practice.
                scc.DeletePersonConsents();
                
                // Returns before the view is assigned, so the view keeps whatever list it held
                // before.
                return false;
            }
            // Ambiguous policies are only reported. Nothing is deleted, and loading stops until
            // the policy table changes.
            if (!scc.CheckHieConsentPolicyTableSanity())
            {
                Trace.WriteLine("Bad Consent Policy Tables rows detected.....");
                StringBuilder sb = new StringBuilder();
                var badList = scc.BadPolicyList.Select(s => s.EnterpriseId).Distinct().ToList();
                bool first = true;
                foreach (var ent in badList)
                {
                    var name = scc.EnterpriseMap[ent];
                    Trace.WriteLine("   Found " + name + " for eid: " + ent);
                    if (first)
                    {
                        sb.AppendFormat("{0}", name);
                        first = false;
                    }
                    else
                    {
                        sb.AppendFormat(", {0}", name);
                    }
                }
                
                string mbentries = string.Format("Ambiguous configuration detected for enterprises as follows: {0}.\nPlease contact your administrator to verify the consent policy.", sb.ToString());
                Trace.WriteLine("MessageBox: " + mbentries);
                MessageBox.Show(mbentries, "Patient Policies", MessageBoxButtons.OK, MessageBoxIcon.Error);

                foreach (var bdto in scc.BadPolicyList)
                {
                    Trace.WriteLine(bdto.ToString());
                }

                return false;
            }
            // END CheckSanity

         
            bool bSuccess = false;
            
            List<HieConsentDto> consentList = new List<HieConsentDto>();

            try
            {
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The inner joins leave out any consent whose rule_id has no policy or whose
                    // external_system_id has no external_system row. Rows come back sorted by
                    // policy description.
                    SmartDataTable dataTable = new SmartDataTable(
                                 @"SELECT c.external_system_id, es.external_system_name, c.uniq_id, p.rule_id, p.description, p.consent_model_type, c.effect_code, c.document_ind, 
                                        c.do_not_ask_again_ind, c.document_location, c.do_not_ask_again_reason, c.modify_timestamp 
                                    FROM hie_consent c
                                    INNER JOIN hie_consent_policy p ON p.rule_id = c.rule_id 
                                    INNER JOIN external_system es ON c.external_system_id = es.external_system_id 
                                            WHERE c.enterprise_id = @enterpriseId
                                            AND c.practice_id = @practiceId
                                            AND c.person_id = @personId
                                            ORDER BY description",

                                 dbClient, new SmartParam("@enterpriseId", enterpriseId), new SmartParam("@practiceId", practiceId), new SmartParam("@personId", ngPerson));

                    foreach (SmartRow row in dataTable)
                    {
                        string hasDoc = row["document_ind"].ToString();
                        string doNotAsk = row["do_not_ask_again_ind"].ToString();

                        HieConsentDto consentDto = new HieConsentDto
                        {
                            PolicyId = row["rule_id"].GetInt32Safe(),
                            ConsentUniqueId = row["uniq_id"].GetSysGuidSafe(),
                            Policy = row["description"].ToString(),
                            Model = row["consent_model_type"].ToString(),
                            Permission = row["effect_code"].ToString(),
                            HasDocument = string.IsNullOrEmpty(hasDoc) ? "N" : hasDoc,
                            DoNotAskAgain = string.IsNullOrEmpty(doNotAsk) ? "Y" : doNotAsk,
                            DocumentLocation = row["document_location"].ToString(),
                            DoNotAskAgainReason = row["do_not_ask_again_reason"].ToString(),
                            LastUpdated = row["modify_timestamp"].GetDateTime(),
                            ExternalSystemId = row["external_system_id"].GetInt32Safe(),
                            ExternalSystemName = row["external_system_name"].ToString()
                       };

                        // load the permission
                        GetPolicyDetails(consentDto);

                        // Picks the first entry in Permissions whose Permission equals the
                        // consent's effect code. With no match, PermissionDisplayName stays as it
                        // was.
                        var p = consentDto.Permissions.FirstOrDefault(e => e.Permission == consentDto.Permission);
                        if (p != null)
                        {
                            consentDto.PermissionDisplayName = p.DisplayName;
                        }
                        consentList.Add(consentDto);
                    }
                }
                // Reached only after every row is read. On an exception the partly built list is
                // thrown away and the view is left untouched.
                bSuccess = true;
            }
            catch (Exception ex)
            {
                // The error goes to the shared handler, the user sees a generic message, and the
                // method returns false.
                ExceptionHandler.HandleException(ex);
                MessageBox.Show("Failed to load patient consent policies.", "Patient Policies", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            if (bSuccess)
            {
                view.PatientConsents = consentList;
            }

            return bSuccess;
        }


        /// <summary>
        /// Returns without touching the database when there is no consent or its id is Guid.Empty.
        /// Otherwise it deletes one hie_consent row by uniq_id and does not refresh the view.
        /// </summary>
        public void DeletePatientConsent(HieConsentDto consent)
        {
            // make sure it's a valid consent
            if (consent == null || consent.ConsentUniqueId == Guid.Empty)
                return;

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbClient.ExecuteNonQuery(
                   "DELETE FROM hie_consent WHERE uniq_id = @uniqueId",
                   new SmartParam("@uniqueId", consent.ConsentUniqueId));
            }
        }
        #endregion
    }
}
