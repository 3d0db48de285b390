/*
 * Handles an enrollment request that a patient starts on the website. Before the server processes
 * the message, PreProcessServerMessage loads the request from the header XML if it is not yet
 * loaded. It then checks that the request's practice id resolves, and only after that calls the
 * base pre-processing. Any failure in these steps returns false. On the client,
 * ClientMessageSpecificProcessing sets the audit context for the header's practice but writes no
 * entry, and returns the base result.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Util;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("SELF_ENRL", "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Patient Driven Enrollment", " Handles Enrollment request originating from the website by the patient", true)]
    public sealed class PatientDrivenEnrollment : MessageProcessorBase<GalraNo.GaldaRel.Practice.GaldaRelPatientDrivenEnrollRequest>
    {
        public PatientDrivenEnrollment(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Driven Enrollment")
        { }

        /// <summary>
        /// The result is the base pre-processing result when loading and the practice check
        /// succeed, and false if deserialization, the lookup or the base call throws.
        /// </summary>
        public override bool PreProcessServerMessage(ClientDatabaseConnection cdb)
        {
            bool bResult = true;
            try
            {

                bool bDelete = false;

                //Dataset - De-serialize the XML into a data object
                if (this.m_GalraNoObject == null)
                {
                    string message = this.MessageHeader.Message;
                    this.m_GalraNoObject = (GaldaRelPatientDrivenEnrollRequest)SerializationUtility.FromXml(ref message, typeof(GaldaRelPatientDrivenEnrollRequest));
                    bDelete = this.m_GalraNoObject.IsDeleted;
                }


                // This throws when the practice is unknown, and the catch sets bResult false, so
                // processing stops.
                GaldaRelPracticesCollection pcol = new GaldaRelPracticesCollection(cdb, this.m_GalraNoObject.NxPracticeId);

                // The base step runs last, after the request object is loaded and its practice is
                // known to exist.
                bResult = base.PreProcessServerMessage(cdb);

            }
            catch (Exception ex)
            {
                base.HandleException(ex, "PreProcessServerMessage");
                bResult = false;
            }
            return bResult;
        }

        protected override bool ClientMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = base.ClientMessageSpecificProcessing(cdb);
            try
            {
                // Only the audit context is set here. Any failure is ignored and the base result
                // stands.
                GaldaRelPracticesCollection pcol = new GaldaRelPracticesCollection(cdb, this.MessageHeader.NXPracticeGUID, false);

                GalraNo.GaldaRel.Auditing.Audit Audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                Audit.SetContext(pcol[0].EnterpriseId, pcol[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50",
                       "ZENDAVO", "ZENDAVO");
            }
            catch
            {
                //No Auditing - ignore
            }

            return bResult;
        }
    }
}
