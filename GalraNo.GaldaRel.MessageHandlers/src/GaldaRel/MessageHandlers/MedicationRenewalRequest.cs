/*
 * Handles both medication renewal requests and responses, since this one class is registered for
 * MED-RNW-RQ and MED-RNW-RE. On the client it runs the base processing, then writes one audit
 * entry per renewal line item, choosing between the request-sent and responded entries by the
 * header type. It returns the base result whatever the auditing does. On the server it clears
 * ReadWhen and runs the base processing. If that succeeds, it emails the patient with the
 * practice's SendPCBMessage text, finding the patient as a web person or as a direct patient
 * depending on whether the NGWEB_ACCOUNT table exists.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.CommServiceObjs;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Medications;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using System;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("MED-RNW-RQ", "A008110D-5C45-4753-A286-0C88DAD7526A", "Medication Renewal Request", "Prescription Renewal request", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    [MessageProcessorClass("MED-RNW-RE", "A008110D-5C45-4753-A286-0C88DAD7526A", "Medication Renewal Response", "Prescription Renewal Response", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public class MedicationRenewalRequest : MessageProcessorBase<MedicationRenewalTransaction>
    {
        public MedicationRenewalRequest(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Medication Renewal Request")
        {

        } // end constructor

        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // The base result is kept and returned unchanged, and every auditing error below is
            // swallowed, including a failed practice or patient lookup.
            Boolean bReturn = base.ClientMessageSpecificProcessing(cdb);
            try
            {
                if (m_GalraNoObject.LineItems != null)
                {
                    GaldaRelPatient patient = new GaldaRelPatient(cdb, m_GalraNoObject.PatientId);

                    //Get practice record
                    GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeGUID, false);

                    //Audit
                    Audit au = Audit.GetInstance();
                    // The first practice found for NXPracticeGUID supplies the enterprise and
                    // practice ids for the audit context.
                    au.SetContext(practices[0].EnterpriseId, practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                    foreach (MedicationRenewalLineItem lineItem in m_GalraNoObject.LineItems)
                    {
                        // Any header type other than these two writes no audit entry for the item.
                        if (MessageHeader.Type == "MED-RNW-RQ")
                        {
                            try
                            {
                                // Each entry has its own try, so one failed audit call still lets
                                // the remaining line items be audited.
                                au.MedicationRenewalRequestSent(lineItem.PatientMedicationId, m_GalraNoObject.PatientId, patient.BuildNameString(), lineItem.Name);
                            }
                            catch
                            {
                            }
                        }
                        else
                            if (MessageHeader.Type == "MED-RNW-RE")
                            {
                                try
                                {
                                    au.MedicationRenewalRequestResponded(lineItem.PatientMedicationId, m_GalraNoObject.PatientId, patient.BuildNameString(), lineItem.Name);
                                }
                                catch
                                {
                                }
                            }
                    }
                }
            }
            catch
            {
            }
            return bReturn;
        } // end ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)

        protected override Boolean ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            Boolean bReturn = true;
            try
            {
                // ReadWhen is cleared before the base call, so the base processing sees it as
                // null.
                m_GalraNoObject.ReadWhen = null;
                bReturn = base.ServerMessageSpecificProcessing(cdb);
                // If the base processing fails, the method returns false at once and no email is
                // sent.
                if (bReturn == false)
                {
                    return bReturn;
                }

                
                GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeGUID);

                //Email the Renewal message to the Patient
                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    //web site
                    NGWebPersonCollection patientCollection = new NGWebPersonCollection(cdb, m_GalraNoObject.PatientId, true);
                    // With no matching web person, no email is sent and the method still returns
                    // true. The person's first address is added when there is one; otherwise null
                    // takes its place in the array.
                    if (patientCollection.Count > 0)
                    {
                        base.SendEmail(GaldaRelPracticeWebTextItems.SendPCBMessage, m_GalraNoObject.NXPracticeGUID, "Patient Portal Medication Renewal Response", new NGWebObject[] { patientCollection[0], practices[0], (patientCollection[0].Addresses.Count > 0) ? patientCollection[0].Addresses[0] : null });
                    }
                }
                else
                {
                    //Direct
                    GaldaRelPatientCollection patientCollection = new GaldaRelPatientCollection (cdb, m_GalraNoObject.NXPatientId);
                    // The direct path follows the same rule, but it looks the patient up by
                    // NXPatientId instead of PatientId and sends no address.
                    if (patientCollection.Count > 0)
                    {
                        base.SendEmail(GaldaRelPracticeWebTextItems.SendPCBMessage, m_GalraNoObject.NXPracticeGUID, "Patient Portal Medication Renewal Response", new NGWebObject[]{patientCollection[0], practices[0]});
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from the lookups or from sending makes the method return false
                // after it is logged.
                bReturn = false;
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            } // end try catch
            return bReturn;
        } // end ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
    } // end class
} // end namespace
