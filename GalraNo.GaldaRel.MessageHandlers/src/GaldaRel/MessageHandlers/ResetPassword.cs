/*
 * Emails a password reset message to a user who has forgotten the password. Unless email is
 * disabled in the server configuration, it works out the recipient from NxPatientId. With the
 * NGWEB_ACCOUNT table, it looks for an account by Guid, then for an account through a matching
 * person. It mails the account's first person, using the practice of that person's first grant.
 * When no account resolves, or the table is absent, it mails the first legacy patient record with
 * that id and an empty practice id. Failed lookups are thrown, and the catch turns them into
 * false.
 */
using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.CommServiceObjs;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassAttribute(
        Code = "RSET_PWD"
        , Guid  = "A008110D-5C45-4753-A286-0C88DAD7526A"
        , Description = "Reset User Password"
        , Comment = "RESET PASSWORD WHEN USER FORGETS IT"
        , DisplayInViewer = true
        , DisplayInInterface = false
        , MessagePriority = GalraNo.GaldaRel.Attributes.MessagePriority.Normal
        )]
    [MessageProcessorClassCategoryAttribute(ProductCategory = MessageProcessorProductCategory.PatientPortal)]
    public sealed class ResetPassword : MessageProcessorBase<GalraNo.GaldaRel.Practice.GaldaRelPasswordReset>
    {
        public ResetPassword(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Reset User Password") { }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool ret = true;
            try
            {
                // Turn off email
                if ((Configuration as QueueProcessorConfigServer).DisableEmail) return ret;                

                Logger.Trace(Configuration.LogTargetName, "Patient ID : " + this.m_GalraNoObject.Id);
                
                
                // Resolve 
                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    // NxPatientId is parsed as a Guid. A value that is not a Guid throws, and the
                    // catch below turns that into false.
                    NGWebAccountCollection accounts = new NGWebAccountCollection(cdb, new Guid(this.m_GalraNoObject.NxPatientId));

                    if (accounts.Count == 0)
                    {
                        // Can't find Account because this is an epcs user, Tracker:4675
                        NGWebPersonCollection personColl = new NGWebPersonCollection(cdb, this.m_GalraNoObject.NxPatientId, false);
                        // When no person matches, accounts stays empty and the legacy patient
                        // search below runs. A person without an account is treated as an error
                        // instead.
                        if (personColl.Count > 0)
                        {
                            // Get the acccount
                            accounts = new NGWebAccountCollection(cdb, personColl[0]);
                            if ( accounts.Count == 0)
                            {
                                throw new Exception("Can not resolve account number : " + this.m_GalraNoObject.NxPatientId);
                            }
                        }
                    }

                    // Get the person
                    if(accounts.Count > 0)
                    {
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, accounts[0], true);
                        // The first person is given for both person arguments.
                        // grants[0].NxPracticeID then supplies the practice id for the email.
                        NGWebGrantsCollection grants = new NGWebGrantsCollection(cdb, persons[0], persons[0]);

                        this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientPasswordReset2
                            , grants[0].NxPracticeID // Since it is a gift we use the practice where they have access.
                            , "GalraNo Patient Portal Password Reset"
                            , m_GalraNoObject
                            , persons[0]);
                    }
                    else
                    {
                        // Search for a legacy patient.
                        GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, this.m_GalraNoObject.NxPatientId);

                        // With neither an account nor a legacy patient, the code throws so the
                        // message ends with false.
                        if (patients.Count == 0)
                        {
                            throw new Exception("Can not find patient Id: " + this.m_GalraNoObject.NxPatientId );
                        }

                        // Legacy patients are mailed with an empty practice id and the first
                        // matching patient record.
                        this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientPasswordReset2
                            , string.Empty
                            , "GalraNo Patient Portal Password Reset"
                            , m_GalraNoObject
                            , patients[0]);
                    }   // END else
                }   // END: cdb.DoesTableExist("NGWEB_ACCOUNT")
                else
                {
                    // Without the NGWEB_ACCOUNT table only legacy patients are searched, and a
                    // missing patient is again thrown as an error.
                    GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, this.m_GalraNoObject.NxPatientId);

                    if (patients.Count == 0)
                    {
                        throw new Exception("Can not find patient Id: " + this.m_GalraNoObject.NxPatientId);
                    }

                    this.SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientPasswordReset2
                        , string.Empty
                        , "GalraNo Patient Portal Password Reset"
                        , m_GalraNoObject
                        , patients[0]);
                }
            }
            catch (Exception e)
            {
                HandleException(e, "ServerMessageSpecificProcessing");
                // Any exception, including the ones thrown above on purpose, is logged and the
                // method returns false.
                ret = false;
            }

            return ret;
        }
    }
}
