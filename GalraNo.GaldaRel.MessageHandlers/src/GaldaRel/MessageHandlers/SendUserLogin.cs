/*
 * Emails a forgotten user login to everyone registered under the email address carried in the
 * message body. With the NGWEB_ACCOUNT table, it finds the accounts for that address and sends one
 * email per person linked to each account. Each email passes the person, their first address or
 * null, and the account. When no account matches, or the table is absent, it falls back to legacy
 * patient records for the address and mails each one with its first practice. Each legacy-patient
 * send has its own try/catch, so one failure is logged and the other patients are still mailed.
 */
using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.Logging;
using System.Net.Mail;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.CommServiceObjs;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassAttribute(
	    Code = "SEND_LGN"
	    , Guid = "A008110D-5C45-4753-A286-0C88DAD7526A"
	    , Description = "Send User Login Password"
	    , Comment = "Sends the user a login message when they forget their user login"
        , DisplayInViewer = true
        , DisplayInInterface = false
        , MessagePriority = GalraNo.GaldaRel.Attributes.MessagePriority.Normal
    )]
    [MessageProcessorClassCategoryAttribute(ProductCategory = MessageProcessorProductCategory.PatientPortal)]
    public sealed class SendUserLogin : MessageProcessorBase<GaldaRelPatient>
    {
        public SendUserLogin(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Send Forgotten User Account") { }

        /// <summary>
        /// Overrides the attachment stage so that it does no work and reports success.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            return true;
        }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool ret = true;
            try
            {
                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    // The message body is parsed as a MailAddress. A null, empty or malformed body
                    // throws here, and the outer catch logs it.
                    NGWebAccountCollection accountColl = new NGWebAccountCollection(cdb, new MailAddress(MessageHeader.Message));

                    if (accountColl.Count > 0)
                    {
                        // Get Each Persone and send the email.
                        foreach (NGWebAccount account in accountColl)
                        {
                            // Each account can have several persons. For example, two accounts
                            // with two persons each produce four emails.
                            NGWebPersonCollection persons = new NGWebPersonCollection(cdb, account, true);

                            if (persons.Count > 0)
                            {
                                foreach (NGWebPerson person in persons)
                                {
                                    // Account-based sends pass an empty practice id. The person's
                                    // first address is used, or null when there is none.
                                    this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientForgottenUserName
                                        , string.Empty
                                        , "GalraNo Patient Portal Forgotten User Login"
                                        , person
                                        , person.Addresses.Count > 0 ? person.Addresses[0] : null
                                        , account);
                                }
                            }
                        }
                    }
                    else
                    {
                        // Search for legacy patient
                        GaldaRelPatientCollection matchingPatients = new GaldaRelPatientCollection(cdb, new MailAddress(MessageHeader.Message), true);

                        // Each matching legacy patient is mailed using their first practice, both
                        // for its Id and as the practice data.
                        foreach (GaldaRelPatient patient in matchingPatients)
                        {
                            // This per-patient catch keeps one failed send from stopping the loop,
                            // so the remaining patients are still mailed.
                            try
                            {
                                this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientForgottenUserName
                                , patient.PatientPractices[0].Id
                                , "GalraNo Patient Portal Forgotten User Login"
                                , patient
                                , patient.PatientPractices[0]);
                            }
                            catch (Exception e)
                            {
                                this.HandleException(e, "ServerMessageSpecificProcessing");
                            }   // END: try/catch
                        }
                    }   // END: if (accountColl.Count > 0)
                }   // END: cdb.DoesTableExist("NGWEB_ACCOUNT")
                else
                {
                    // Without the NGWEB_ACCOUNT table only legacy patients are searched. Each send
                    // is isolated in the same way as above.
                    GaldaRelPatientCollection matchingPatients = new GaldaRelPatientCollection(cdb, new MailAddress(MessageHeader.Message), true);
                    foreach (GaldaRelPatient patient in matchingPatients)
                    {
                        try
                        {
                            this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientForgottenUserName
                            , patient.PatientPractices[0].Id
                            , "GalraNo Patient Portal Forgotten User Login"
                            , patient
                            , patient.PatientPractices[0]);
                        }
                        catch (Exception e)
                        {
                            this.HandleException(e, "ServerMessageSpecificProcessing");
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // This catch handles errors from parsing the address or from the account and
                // person lookups, which stop any further sends.
                ret = false;
                this.HandleException(e, "ServerMessageSpecificProcessing");
            }

            ret = true;
            return ret;
        }
    }
}
