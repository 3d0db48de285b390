/*
 * Fills in a practice-initiated password reset link and emails it to the patient. The server step
 * first completes the reset URL template, using the configured root web address and a page path.
 * The path depends on whether the NGWEB_ACCOUNT table exists. The step then runs the base
 * processing. With that table, it resolves an account from NxPatientId and emails the account's
 * first person, falling back to a patient record when no account resolves. Without the table, it
 * emails the patient record directly. In every branch a non-empty MessageParam7 overrides the
 * destination email address.
 */
using System;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Guardian;
using GalraNo.Core.Logging;
using System.Net.Mail;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.CommServiceObjs;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassAttribute(
	    Code = "RSETPWD2"
	    , Guid = "A008110D-5C45-4753-A286-0C88DAD7526A"
	    , Description = "Practice Reset User Password"
	    , Comment = "Practice initiated sent password"
        , DisplayInViewer = true
        , DisplayInInterface = false
        , MessagePriority = GalraNo.GaldaRel.Attributes.MessagePriority.Normal
    )]
    [MessageProcessorClassCategoryAttribute(ProductCategory = MessageProcessorProductCategory.PatientPortal)]
    public sealed class PracticeResetResetPassword : MessageProcessorBase<GalraNo.GaldaRel.Practice.GaldaRelPasswordReset>
    {
        public PracticeResetResetPassword(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Practice Reset User Password") { }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool ret = true;
            try
            {
                // The root placeholder is replaced first, then the path. For example, with root R,
                // the template <%root_webaddress%><%PASSWORDRESET_PATH%>abc becomes
                // R/PasswordRecovery/ResetPasswordToken.aspx?tempid=abc when the table exists.
                m_GalraNoObject.TempResetPasswordURL = m_GalraNoObject.TempResetPasswordURL.Replace(@"<%root_webaddress%>", (Configuration as QueueProcessorConfigServer).RootWebAddress);
                // The same NGWEB_ACCOUNT test chooses the page path here and the account branch
                // below, so the two always agree.
                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    m_GalraNoObject.TempResetPasswordURL = m_GalraNoObject.TempResetPasswordURL.Replace(@"<%PASSWORDRESET_PATH%>", @"/PasswordRecovery/ResetPasswordToken.aspx?tempid=");
                }
                else
                {
                    m_GalraNoObject.TempResetPasswordURL = m_GalraNoObject.TempResetPasswordURL.Replace(@"<%PASSWORDRESET_PATH%>", @"/_App_ASPXPages/PasswordRecovery/ResetPasswordToken.aspx?tempid=");
                }

                // The base processing runs only after the link is complete, so it sees the final
                // URL. Its result becomes the return value unless a later exception sets false.
                ret = base.ServerMessageSpecificProcessing(cdb);
                
                Logger.Trace(Configuration.LogTargetName, "Password reset link prepared for patient : " + this.m_GalraNoObject.NxPatientId);

                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    // NxPatientId is first tried as an account Guid. Text that is not a Guid makes
                    // the Guid constructor throw, and the catch below returns false.
                    NGWebAccountCollection accounts = new NGWebAccountCollection(cdb, new Guid(this.m_GalraNoObject.NxPatientId ));
                    if (accounts.Count == 0)
                    {
                        // Can't find Account because this is an epcs user, Tracker:4675
                        NGWebPersonCollection personColl = new NGWebPersonCollection(cdb, this.m_GalraNoObject.NxPatientId, false);
                        // A person with no account throws and fails the message. When no person
                        // matches, only a warning is logged and the patient-record branch below
                        // runs.
                        if (personColl.Count > 0)
                        {
                            // Get the acccount
                            accounts = new NGWebAccountCollection(cdb, personColl[0]);
                            if (accounts.Count == 0)
                            {
                                throw new Exception("Can not resolve account number : " + this.m_GalraNoObject.NxPatientId);
                            }
                        }
                        else
                        {
                            Logger.Warning(this.Configuration.LogTargetName, "Practice Reset Message, Can not resolve account number : " + this.m_GalraNoObject.NxPatientId);
                        }
                    }

                    if (accounts.Count > 0)
                    {
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, accounts[0], true);
                        NGWebEmailAddress email = null;
                        // An override address is built for the first person only when
                        // MessageParam7 is set. Otherwise email stays null and null is passed to
                        // SendEmail.
                        if(!string.IsNullOrEmpty(MessageHeader.MessageParam7))
                        {
                            email = new NGWebEmailAddress(persons[0], MessageHeader.MessageParam7, string.Empty, true);
                        }

                        // Get a practice to send the email from practice that patient belongs to
                        string practiceID = string.Empty;
                        // The header's practice GUID is used when present. The account-practice
                        // links are consulted only when it is empty.
                        practiceID = MessageHeader.NXPracticeGUID;

                        // If no practice id then check the account linkage
                        if (string.IsNullOrEmpty(practiceID))
                        {
                            NGWebAccountPracticeCollection practices = new NGWebAccountPracticeCollection(cdb, accounts[0].Id, false);
                            if(practices!=null)
                            {
                                // A practice is taken from the links only when exactly one exists.
                                // With none or several, practiceID stays empty and the email is
                                // sent with an empty practice id.
                                if(practices.Count==1)
                                {
                                    practiceID = practices[0].NxPracticeID;
                                }
                            }
                        }
                        

                        // Send the email, if we don't find the person then send it to the user.
                        this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientPasswordReset
                            , practiceID
                            , "GaldaRel.com Password Reset"
                            , m_GalraNoObject
                            , persons[0]
                            , email != null ? email : null);
                    }
                    else
                    {
                        // When no account was resolved, the code falls back to a patient record
                        // loaded by the same id.
                        GaldaRelPatient patient = new GaldaRelPatient(cdb, this.m_GalraNoObject.NxPatientId);

                        if (!string.IsNullOrEmpty(MessageHeader.MessageParam7))
                        {
                            patient.Email = MessageHeader.MessageParam7;
                        }

                        // The email is sent only when the patient record has a non-empty Id.
                        // Otherwise nothing is sent and the result is the one from the base
                        // processing.
                        if(!string.IsNullOrEmpty(patient.Id))
                        {
                            // Send the email to the patient not the person.
                            this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientPasswordReset
                                , MessageHeader.NXPracticeGUID
                                , "GaldaRel.com Password Reset"
                                , m_GalraNoObject
                                , patient);
                        }
                    }

                }
                else
                {
                    // Without the NGWEB_ACCOUNT table the patient record for the id is emailed
                    // directly, with the header's practice GUID.
                    GaldaRelPatient patient = new GaldaRelPatient(cdb, this.m_GalraNoObject.NxPatientId);
                    if (!string.IsNullOrEmpty(MessageHeader.MessageParam7))
                    {
                        patient.Email = MessageHeader.MessageParam7;
                    }

                    // Send the email----------------------------------------------------------------
                    this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientPasswordReset
                        , MessageHeader.NXPracticeGUID
                        , "GaldaRel.com Password Reset"
                        , m_GalraNoObject
                        , patient);
                }
            }
            catch (Exception e)
            {
                HandleException(e, "ServerMessageSpecificProcessing");
                // Any exception, including one thrown above on purpose, is logged and turns the
                // result into false.
                ret = false;
            }

            return ret;
        }
    }
}
