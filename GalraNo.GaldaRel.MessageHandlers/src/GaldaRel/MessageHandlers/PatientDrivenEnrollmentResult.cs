/*
 * Acts on the client's answer to a patient enrollment request. It e-mails the patient whether the
 * request was accepted or denied and records the outcome in the audit log. On the server, the base
 * step must succeed first; then the practice and the person are looked up. A person on file gets
 * the matching e-mail, built from the person, the practice, the first address and e-mail address
 * if present, and the result object. A denial for a person not on file falls back to a temporary
 * person built from the original request. On the client, PreProcessClientMessage loads the result
 * and sends the person's appointments before base pre-processing.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Util;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Auditing;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Handler for Patient Driven Enrollment
    /// </summary>
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("SLFENR_RES", "A008110D-5C45-4753-A286-0C88DAD7526A",
       "Patient Driven Enrollment Result", " Handles Enrollment result originating from the client", true)]
    public sealed class PatientDrivenEnrollmentResult : MessageProcessorBase<GalraNo.GaldaRel.Practice.GaldaRelPatientDrivenEnrollResult>
    {
        public PatientDrivenEnrollmentResult(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Driven Enrollment Result")
        { }

        /// <summary>
        /// The returned value is the base step's result. The e-mail and audit steps below never
        /// change it, because their failures are caught.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = true;
            bool bEmailsSentFromEnrollment = false;
            // If the base processing fails, the method returns at once, with no e-mail and no
            // audit.
            bResult = base.ServerMessageSpecificProcessing(cdb);
            if (!bResult)
            {
                return bResult;
            }

            try
            {
                GaldaRelPracticesCollection pcol = new GaldaRelPracticesCollection(cdb, this.m_GalraNoObject.NxPracticeId);

                NGWebPersonCollection existingPersonDef;
                existingPersonDef = new NGWebPersonCollection(cdb, this.m_GalraNoObject.PersonId, true);


                // When a person is on file, exactly one of the two e-mails is sent and the flag is
                // set. This keeps the fallback below from sending a second denial.
                if (existingPersonDef.Count > 0)
                {
                    //Notification email when the request is Accepted
                    if (this.m_GalraNoObject.IsEnrollmentAccepted)
                    {
                        // The address and e-mail address are optional, and null is passed in place
                        // of any the person lacks. For example, a person with an e-mail address
                        // but no postal address gives person, practice, null, e-mail address,
                        // result.
                        this.SendEmail(GaldaRelPracticeWebTextItems.EnrollmentCompleted_11000, this.m_GalraNoObject.NxPracticeId,
                         "Patient Portal Enrollment Completed", new NGWebObject[] { existingPersonDef[0], pcol[0],
                        existingPersonDef[0].Addresses.Count>0?existingPersonDef[0].Addresses[0]:null,existingPersonDef[0].EmailAddresses.Count>0?existingPersonDef[0].EmailAddresses[0]:null, this.m_GalraNoObject});
                        bEmailsSentFromEnrollment = true;
                    }

                    //Notification eMail when the request is denied
                    else
                    {
                        this.SendEmail(GaldaRelPracticeWebTextItems.EnrollmentRequestDenied_11300, this.m_GalraNoObject.NxPracticeId,
                         "Enrollment Request Denied", new NGWebObject[] { existingPersonDef[0], pcol[0],
                                    existingPersonDef[0].Addresses.Count>0?existingPersonDef[0].Addresses[0]:null,existingPersonDef[0].EmailAddresses.Count>0?existingPersonDef[0].EmailAddresses[0]:null, this.m_GalraNoObject});
                        bEmailsSentFromEnrollment = true;
                    }
                }
                // This branch is reached only for a denial with no person record found, since a
                // found person always sets the flag above.
                if (!this.m_GalraNoObject.IsEnrollmentAccepted && !bEmailsSentFromEnrollment)
                {
                    NGWebEmailAddress emailAdd = null;
                    NGWebPerson personEmailDef = null;
                    try
                    {
                        if (existingPersonDef.Count > 0 && existingPersonDef[0].EmailAddresses.Count > 0)
                        {
                            emailAdd = (NGWebEmailAddress)existingPersonDef[0].EmailAddresses[0];
                            personEmailDef = existingPersonDef[0];
                        }
                        else
                        {
                            // With no person on file, the original request is reloaded by
                            // TempPersonId. An unsaved e-mail address and person are then built
                            // from its e-mail and name, with a new GUID as the address id, so the
                            // denial e-mail can be addressed.
                            GaldaRelPatientDrivenEnrollRequest reqDetail = new GaldaRelPatientDrivenEnrollRequest(cdb, this.m_GalraNoObject.TempPersonId);
                            emailAdd = new NGWebEmailAddress();
                            emailAdd.EmailAddress = reqDetail.EMail;
                            emailAdd.EmailFormat = NGWebEmailFormat.Unspecified;
                            emailAdd.UseWhenContacting = true;
                            emailAdd.PersonID = this.m_GalraNoObject.TempPersonId;
                            emailAdd.Id = System.Guid.NewGuid().ToString();
                            personEmailDef = new NGWebPerson();
                            personEmailDef.Id = this.m_GalraNoObject.TempPersonId;
                            personEmailDef.FirstName = reqDetail.FirstName;
                            personEmailDef.LastName = reqDetail.LastName;
                        }
                        this.SendEmail(GaldaRelPracticeWebTextItems.EnrollmentRequestDenied_11300, this.m_GalraNoObject.NxPracticeId,
                            "Enrollment Request Denied", new NGWebObject[] { personEmailDef, pcol[0],
                        personEmailDef.Addresses.Count>0?existingPersonDef[0].Addresses[0]:null,emailAdd, this.m_GalraNoObject});
                    }
                    catch (Exception exc)
                    {
                        // A failure anywhere in the fallback is logged and swallowed, so the audit
                        // step below still runs.
                        GalraNo.Core.Logging.Logger.Error("Email address not found: " + UtilityFunctions.RecursiveExceptionMessage(exc));
                    }
                }
                try
                {
                    // The patient is reloaded by PersonId and stored on the result object so the
                    // audit entry gets the person id and name. The entry written, completed or
                    // denied, follows IsEnrollmentAccepted.
                    this.m_GalraNoObject.Patient = new GaldaRelPatient(cdb, m_GalraNoObject.PersonId);
                    GalraNo.GaldaRel.Auditing.Audit Audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                    Audit.SetContext(pcol[0].EnterpriseId, pcol[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50",
                           "ZENDAVO", "ZENDAVO");
                    if (this.m_GalraNoObject.IsEnrollmentAccepted)
                    {
                        Audit.EnrollmentCompleted(m_GalraNoObject.Patient.PersonId, m_GalraNoObject.Patient.BuildNameString());
                    }
                    else
                    {
                        Audit.EnrollmentRequestDenied(m_GalraNoObject.Patient.PersonId, m_GalraNoObject.Patient.BuildNameString());
                    }
                }
                catch
                {
                    //No Auditing - ignore
                }
            }
            catch (Exception ex)
            {
                // A failure in the practice or person lookup, or in the first e-mails, goes to the
                // base handler and skips the audit. The method still returns the base result.
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            }


            return bResult;
        }

        /// <summary>
        /// Appointments are sent before the base pre-processing. The base result is returned even
        /// if loading or sending failed, because the catch passes the exception on and falls
        /// through to the final return.
        /// </summary>
        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            try
            {
                //Dataset - De-serialize the XML into a data object
                if (this.m_GalraNoObject == null)
                {
                    string message = this.MessageHeader.Message;
                    this.m_GalraNoObject = (GaldaRelPatientDrivenEnrollResult)SerializationUtility.FromXml(ref message, typeof(GaldaRelPatientDrivenEnrollResult));
                }
                //Get Appointment to send to provider
                GalraNo.GaldaRel.Appointments.GaldaRelAppointmentsCollection appCol = new GalraNo.GaldaRel.Appointments.GaldaRelAppointmentsCollection();
                appCol.SendAppointments(cdb, m_GalraNoObject.PersonId);
            }
            catch (Exception ex)
            {
                base.HandleException(ex, "PreProcessClientMessage");
            }
            return base.PreProcessClientMessage(cdb);
        }
    }
}
