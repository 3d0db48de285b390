/*
 * Creates a new web profile for a patient under a requested user name and records the outcome on
 * the enrollment record. On the server, ServerMessageSpecificProcessing stops with false if any
 * account already holds the user name. Otherwise it creates the profile and saves it with the
 * service user account. When SendEmail is set, it also sends the UserNameAndPasswordGenerated_3200
 * text for the practice named in the message body. On the client, ClientMessageSpecificProcessing
 * writes a best-effort audit entry. After the transaction, PostProcessClientMessage either
 * completes the enrollment and marks the record 1, or marks it -1, with matching text.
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
    [MessageProcessorClass("AUTO_ENROL",
            "A008110D-5C45-4753-A286-0C88DAD7526A",
            "Auto Enrollment",
            "Generates an auto enrollment message", true)]
    public class AutoEnrollmentHandler : MessageProcessorBase<GaldaRelAutoEnrollment>
    {
        public AutoEnrollmentHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Auto Enrollment")
        { }

        /// <summary>
        /// This follows the same best-effort audit pattern. The person id and name are read from
        /// the Patient inside the enrollment object, and the base result is returned whatever
        /// happens to the audit.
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

        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = false;

            try
            {
                //Verify that the user name entered by the user has never been used before
                NGWebAccountCollection accountsCol = new NGWebAccountCollection(cdb, this.m_GalraNoObject.Patient.UserName);
                // One or more accounts with this user name block the enrollment. For example, a
                // name already held by one account gives Count 1, the method returns false, and no
                // profile is created.
                if (accountsCol.Count >= 1)
                {
                    bResult = false;
                     GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "This user name already taken : " +  this.m_GalraNoObject.Patient.UserName);
                }
                else
                {
                    bResult = true;
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "This user name not taken : " + this.m_GalraNoObject.Patient.UserName);
                }

                if (bResult == true)
                {
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Creating enrollment record for : " + this.m_GalraNoObject.Patient.UserName  + "  "+this.m_GalraNoObject.Patient.PersonId );
                    // CreateProfile runs before Save, and Save's return value becomes the method's
                    // result, so a failed save returns false even though the profile step ran.
                    this.m_GalraNoObject.CreateProfile(cdb);
                    bResult = this.m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Enrollment record created for : " + this.m_GalraNoObject.Patient.UserName + "  " + this.m_GalraNoObject.Patient.PersonId);
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Send Email Notification Flag : "  +  this.m_GalraNoObject.SendEmail.ToString() );
                    // This lookup uses NxPracticeId from the message body, not the header GUID
                    // used by the audit. Its first practice is passed with the patient into the
                    // e-mail.
                    GaldaRelPracticesCollection pcol = new GaldaRelPracticesCollection(cdb, this.m_GalraNoObject.NxPracticeId);

                    // The e-mail goes out only after Save, and only when the message sets
                    // SendEmail.
                    if (this.m_GalraNoObject.SendEmail == true)
                    {
                        this.SendEmail(GaldaRelPracticeWebTextItems.UserNameAndPasswordGenerated_3200, this.m_GalraNoObject.NxPracticeId,
                            "GaldaRel Enrollment Completed", new NGWebObject[] { this.m_GalraNoObject.Patient, pcol[0] });
                    }
                }
            }
            catch (Exception ex)
            {
                // On an exception, bResult keeps its last value: false if the exception came
                // before Save, or Save's result if it came after.
                base.HandleException(ex, "Failed to Process Auto Enrollment");
            }


            return bResult;
        }

        /// <summary>
        /// This runs after the client transaction. Its return value reports whether this
        /// post-processing succeeded, not whether the enrollment did.
        /// </summary>
        public override bool PostProcessClientMessage(GalraNo.NextMD.Data.ClientDatabaseConnection cdb,
            bool WasTransSuccessful, string success_msg, bool deleteMessage)
        {
            bool bResult = true;
            try
            {
                // The base post-processing runs first, and its return value is not used.
                base.PostProcessClientMessage(cdb, WasTransSuccessful, success_msg, deleteMessage);
                
                // The enrollment object may not be loaded at this stage, so it is rebuilt from the
                // header XML before any of its fields are read.
                if (this.m_GalraNoObject == null)
                {
                    string message = this.MessageHeader.Message;
                    this.m_GalraNoObject = (GaldaRelAutoEnrollment)SerializationUtility.FromXml(ref message,
                                                            typeof(GaldaRelAutoEnrollment));
                }

                GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "enrollment record for : " + this.m_GalraNoObject.Patient.UserName + "  " +
                     this.m_GalraNoObject.Patient.PersonId);
                GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Was transaction successfull for enrollment record : " + this.m_GalraNoObject.Patient.UserName + "  " +
                   this.m_GalraNoObject.Patient.PersonId + " Transaction status: " + WasTransSuccessful.ToString());

                // WasTransSuccessful picks the branch. A successful transaction calls Complete and
                // then UpdateEnrollRecord with status 1; a failed one calls only
                // UpdateEnrollRecord, with status -1. Either way the method returns true unless a
                // call throws.
                if (WasTransSuccessful)
                {
                    this.m_GalraNoObject.Complete(cdb, m_ServiceUserAccount);
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Record marked as completed enrollment : " + this.m_GalraNoObject.Patient.UserName + "  " + this.m_GalraNoObject.Patient.PersonId);
                    this.m_GalraNoObject.UpdateEnrollRecord(cdb,1,"Successfully Completed Enrollment",this.m_ServiceUserAccount);
                }
                else
                {
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Unable to create enrollment record for : " + this.m_GalraNoObject.Patient.UserName + "  " + this.m_GalraNoObject.Patient.PersonId);
                    this.m_GalraNoObject.UpdateEnrollRecord(cdb, -1, "There was some error processing the enrollment record", this.m_ServiceUserAccount);
                }

            }
            catch (Exception ex)
            {
                // If deserialization failed, m_GalraNoObject is null, so the record details are
                // logged only when the object is loaded.
                if (this.m_GalraNoObject != null)
                    GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Error Creating enrollment record for : " + this.m_GalraNoObject.Patient.UserName + "  " + this.m_GalraNoObject.Patient.PersonId);
                GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, ex.ToString());
                // Any failure here, including one during deserialization, returns false after the
                // full exception text is logged and handed to the base handler.
                bResult = false;
                base.HandleException(ex, "PostProcessClientMessage");
            }

            return bResult;
        }
    }

}
