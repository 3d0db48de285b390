/*
 * Creates a web profile for a silent single sign-on enrollment and marks the enrollment complete
 * after the client transaction. The server step calls CreateProfile with an extra true argument,
 * then saves with the service user account and returns the save result. On the client,
 * ClientMessageSpecificProcessing writes a best-effort audit entry for the patient.
 * PostProcessClientMessage loads the object from the header XML if it is not yet loaded, then
 * calls Complete.
 */
using System;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Attributes;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("SSO_ENROL",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Silent Single Signon Enrollment",
        "Generates a single sign-on enrollment message", true)]
    public class SingleSignOnEnrollment : MessageProcessorBase<GaldaRelSilentEnrollment>
    {
        public SingleSignOnEnrollment(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Single Sign-On Enrollment")
        { }

        /// <summary>
        /// The base result is returned whatever happens to the audit, whose failures the empty
        /// catch swallows.
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = base.ClientMessageSpecificProcessing(cdb);
            try
            {
                GaldaRelPracticesCollection pcol = new GaldaRelPracticesCollection(cdb, this.MessageHeader.NXPracticeGUID, false);

                GalraNo.GaldaRel.Auditing.Audit Audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                Audit.SetContext(pcol[0].EnterpriseId, pcol[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50",
                       "ZENDAVO", "ZENDAVO");

                Audit.EnrollmentSent(base.m_GalraNoObject.Patient.PersonId,base.m_GalraNoObject.Patient.BuildNameString());
            }
            catch
            {
                //No Auditing - ignore
            }

            return bResult;
        }
        /// <summary>
        /// Complete runs whatever the value of WasTransSuccessful. The method returns true unless a
        /// step throws; in that case the base handler receives the exception and false is returned.
        /// </summary>
        public override bool PostProcessClientMessage(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
        {
            bool bResult = true;

            try
            {
                base.PostProcessServerMessage(cdb, WasTransSuccessful, success_msg);

                //Dataset - De-serialize the XML into a data object
                if (this.m_GalraNoObject == null)
                {
                    string message = this.MessageHeader.Message;
                    this.m_GalraNoObject = (GaldaRelSilentEnrollment)SerializationUtility.FromXml(ref message, typeof(GaldaRelSilentEnrollment));
                }

                this.m_GalraNoObject.Complete(cdb, m_ServiceUserAccount);
            }
            catch(Exception ex)
            {
                bResult = false;
                base.HandleException(ex, "PostProcessClientMessage");
            }

            return bResult;
        }

        /// <summary>
        /// bResult starts false, so an exception in CreateProfile or Save returns false; otherwise
        /// the result is Save's return value.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = false;

            try
            {
                this.m_GalraNoObject.CreateProfile(cdb, true);
                bResult = this.m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception ex)
            {
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            }


            return bResult;
        }
    }
}
