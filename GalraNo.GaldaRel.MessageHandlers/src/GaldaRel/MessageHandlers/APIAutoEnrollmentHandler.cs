/*
 * Enrolls an existing web person into each practice on an incoming patient message, and on the
 * client side records that an enrollment was sent. On the server, ServerMessageSpecificProcessing
 * first finds the person by PersonId and then that person's web account. Only if both exist does
 * it walk the patient's practice list. For each practice with no grants for that account, person
 * and practice, it builds an NGWebEnrollment, approves it, creates its grants and exports it. The
 * result says whether the person and the account were found. On the client, an audit entry is
 * written, and a failing audit never changes the base result.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Attributes;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// The first attribute argument, API_ENROL, is this handler's message code; the GUID string
    /// that follows is the same on every handler in this document.
    /// </summary>
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("API_ENROL",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "API Auto Enrollment",
        "Generates an API auto enrollment message", true)]
    public class APIAutoEnrollmentHandler : MessageProcessorBase<GaldaRelPatient>
    {
        public APIAutoEnrollmentHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "API Auto Enrollment")
        { }

        /// <summary>
        /// The base client step runs first and its result is returned unchanged. The audit below is
        /// best effort: a missing practice, a context error or a failed EnrollmentSent call is
        /// swallowed by the empty catch.
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = base.ClientMessageSpecificProcessing(cdb);
            try
            {
                // Practices are looked up by the GUID in the message header, and only the first
                // match supplies the enterprise and practice ids for the audit context.
                GaldaRelPracticesCollection pcol = new GaldaRelPracticesCollection(cdb, this.MessageHeader.NXPracticeGUID, false);

                GalraNo.GaldaRel.Auditing.Audit Audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                // The context is set on the instance returned by GetInstance before the entry is
                // written, so the entry carries this practice and this connection's data source
                // and credentials. The literal arguments are passed as they stand.
                Audit.SetContext(pcol[0].EnterpriseId, pcol[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50",
                       "ZENDAVO", "ZENDAVO");

                // The person id and display name come from the deserialized patient held in the
                // base class field.
                Audit.EnrollmentSent(base.m_GalraNoObject.PersonId, base.m_GalraNoObject.BuildNameString());
            }
            catch
            {
                //No Auditing - ignore
            }

            return bResult;
        }

        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = false;

            try
            {
                NGWebAccountCollection existingdef = null;
                NGWebPersonCollection existingPersonDef;

                GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Trying to append practice for person: " + this.m_GalraNoObject.FirstName + " " + this.m_GalraNoObject.LastName + " " + this.m_GalraNoObject.PersonId);
                // This lookup gates everything that follows. A null or empty collection means the
                // person has no web record, so the method returns false without reading accounts
                // or practices.
                existingPersonDef = new NGWebPersonCollection(cdb, this.m_GalraNoObject.PersonId, true);

                if (existingPersonDef == null || existingPersonDef.Count < 1)
                {
                    bResult = false;
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "This user is not enrolled");
                }
                else
                {
                    //person account exists, go ahead and add enrollment to account
                    bResult = true;
                }

                if (bResult == true)
                { 
                    // The account is found through the first person record. All later grant
                    // checks, approvals and exports use the first account, existingdef[0].
                    existingdef = new NGWebAccountCollection(cdb, existingPersonDef[0], true);
                    if (existingdef != null && existingdef.Count > 0)
                    {
                        bResult = true;
                    }
                    else
                    {
                        Logger.Trace(Configuration.LogTargetName, "No account record found");
                        bResult = false;
                    }
                }

                if (bResult == true)
                {
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Creating enrollment record for: " + this.m_GalraNoObject.FirstName + " " + this.m_GalraNoObject.LastName + " " + this.m_GalraNoObject.PersonId);

                    // With a null or empty practice list nothing is enrolled, but the result stays
                    // true because the person and the account were found.
                    if (this.m_GalraNoObject.PatientPractices != null && this.m_GalraNoObject.PatientPractices.Count > 0)
                    {
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Total number of practices: " + this.m_GalraNoObject.PatientPractices.Count.ToString());

                        NGWebGrantsCollection grantsDefs;
                        NGWebEnrollment enrhldr;
                        //A patient can be approved for multiple practices. 
                        // Loop thro the practices and enroll into the practice, if enrollment cannot be found
                        foreach (GaldaRelPatientPractice pp in this.m_GalraNoObject.PatientPractices)
                        {
                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Enrolling in practice: " + pp.NxPracticeId);

                            //Get the existing Grants associated with this practice in the API message
                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, string.Format("Checking for existing grant records Person:{0}, Account:{1}, Practice:{2}", this.m_GalraNoObject.PersonId, existingdef[0].Id, pp.NxPracticeId));
                            // Grants are checked per account, person and practice, so a repeated
                            // message creates nothing for practices already enrolled. For example,
                            // with practices A and B where A already has grants, only B gets a new
                            // enrollment.
                            grantsDefs = new NGWebGrantsCollection(cdb, existingdef[0].Id, this.m_GalraNoObject.PersonId, pp.NxPracticeId, false);

                            //if not found, process the enrollment
                            if (grantsDefs == null || grantsDefs.Count == 0)
                            {
                                GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "No grant records found, creating a new enrollment for this practice: " + pp.NxPracticeId);

                                // The steps run in order. The enrollment is tied to the first
                                // account and to the service user as creator, then approved, then
                                // given its grants. The two e-mail flags are set just before
                                // Export.
                                enrhldr = new NGWebEnrollment(existingPersonDef[0], pp.NxPracticeId);
                                enrhldr.Account = existingdef[0];
                                enrhldr.CreatedBy = m_ServiceUserAccount.CreatedBy;
                                enrhldr.Approve(cdb, existingdef[0]);
                                enrhldr.CreateRequiredGrants(cdb, existingdef[0]);
                                enrhldr.SendPracticeAmendEmail = true;
                                enrhldr.DontSentEmailNotification = false;
                                enrhldr.Export(cdb, existingdef[0]);
                            }
                            else
                            {
                                GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Grant records found, skipping enrollment for this practice: " + pp.NxPracticeId);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception in the lookups or the loop goes to the base handler, and bResult
                // keeps whatever value it had reached when the exception was thrown.
                base.HandleException(ex, "Failed to process API Auto Enrollment");
            }


            return bResult;
        }
    }

}
