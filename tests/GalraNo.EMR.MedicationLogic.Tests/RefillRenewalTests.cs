using System;
using GalraNo.Data;
using GalraNo.EMR.Dialogs.ERx;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>
    /// A pharmacy's request matched to the patient and the drug, added to the patient's medications by 201's renewal
    /// helper (RefillRequestDataAccess.AddPatientMed): the medication is in today's encounter and its addition audited
    /// (UseNgAudit answers that the EMR audit is in use).
    /// </summary>
    public class RefillRenewalTests
    {
        public RefillRenewalTests()
        {
            Database.Ready();
        }

        [Fact]
        public void AMatchedRequestAddsTheMedicationAndAuditsIt()
        {
            string request = Guid.NewGuid().ToString();
            string audits = "SELECT COUNT(*) FROM audit_event WHERE event_name = 'MedicationAdded' AND person_id = @p AND details LIKE '%Zestril%'";
            int audited = Database.Count(audits, new SmartParam("@p", Database.PersonId));
            Database.Exec("INSERT INTO rx_refill_request (request_id, requesting_ncpdp_id, ndc_id, provider_id, matched_person_id, sig, requested_amount, "
                + "request_med, create_timestamp) VALUES (@id, @ncpdp, @ndc, @prov, @person, 'Take 1 tablet at bedtime', '30', 'Zestril 10 mg tablet', CURRENT_TIMESTAMP)",
                new SmartParam("@id", request), new SmartParam("@ncpdp", Database.Ncpdp), new SmartParam("@ndc", Database.Ndc),
                new SmartParam("@prov", Database.ProviderId.ToString()), new SmartParam("@person", Database.PersonId.ToString()));
            var item = new UnmatchedRefillRequest { RequestID = request };
            item.GalraNoData.PatientID = Database.PersonId.ToString();
            item.GalraNoData.ProviderID = Database.ProviderId.ToString();
            item.GalraNoData.NDC = Database.Ndc;
            item.RequestData.SIG = "Take 1 tablet at bedtime";
            item.RequestData.RequestedAmount = "30";
            item.RequestData.MedRequested = "Zestril 10 mg tablet";
            item.ResponseData.RefillsGranted = "2";

            var dal = new RefillRequestDataAccess();
            Assert.True(dal.AddPatientMed(item, Database.Enterprise, Database.Practice, "19500000-0000-0000-0000-000000000030", Database.User.ToString()), dal.Error);

            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM patient_medication WHERE person_id = @p AND sig_desc = 'Take 1 tablet at bedtime' AND rx_refills = '1' "
                + "AND create_timestamp > CURRENT_TIMESTAMP - interval '1 minute'", new SmartParam("@p", Database.PersonId)));
            Assert.Equal(audited + 1, Database.Count(audits, new SmartParam("@p", Database.PersonId)));
        }
    }
}
