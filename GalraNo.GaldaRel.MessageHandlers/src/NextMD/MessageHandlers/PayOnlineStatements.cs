/*
 * Posts an online statement payment into the practice system and sends the patient a confirmation
 * email. On the client side, after the base step succeeds, it sets up a biz model proxy with the
 * service account user and the first practice's ids. It then calls CreateAccountPayment with a
 * target id, chosen in order: the statement's AccountId, then the account resolved from the first
 * person for that practice, then the PersonId itself. A result other than "mmReturnCodeSuccess" is
 * turned into an exception, which makes the step return false. Post-processing sends the payment
 * email after a successful transaction, or after a failed one once the send attempts exceed the
 * configured maximum. The payload is deserialized from the header XML if it is not already loaded.
 */
using System;


using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.EPrescribeServices.Persister;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Statements;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Interfaces;
using GalraNo.NextMD.Guardian;
using GalraNo.Core.Logging;

namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
    [MessageProcessorClass("PAYMENT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Portal Pay Statement", "Process the payment of a NextMD statement", true)]
    public sealed class PayOnlineStatements : MessageProcessorBase<NGWebStatementPayment>
    {

        public PayOnlineStatements(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage) : base(ref cfg, ref msg, isPartOfBulkMessage, "NextMD Pay Statement")
        {

        }

        /// <summary>
        /// A failed base step stops processing before any posting, and the failure is returned.
        /// Otherwise the flag is overwritten only if an exception occurs.
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool success = true;
            // Declared outside the try so the finally block can clear it on every path.
            GalraNo.NextMD.Interfaces.NGBizModelProxy cp = null;
          
            try
            {
                // Called inside the try, so an exception from the base step is also reported and
                // counted as failure.
                success = base.ClientMessageSpecificProcessing(cdb);
                if (!success)
                {
                    return false;
                }
                Logger.Trace(Configuration.LogTargetName, this.m_GalraNoObject.ToHL7());

                cp = this.ParentProcessor.CreateBizModel();

                // Uses "as", so a configuration of another type yields null, and reading the
                // property throws into the catch below, returning false.
                cp.User = Convert.ToInt32((Configuration as QueueProcessorConfigClient).ServiceAccountEMRUserId);
                Logger.Trace(Configuration.LogTargetName, "NX Prartice Id " + m_GalraNoObject.NxPracticeId);
                NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, m_GalraNoObject.NxPracticeId);

                // Only the first practice for the statement's practice id is used. An empty
                // collection fails here and is reported through the catch.
                cp.PracticeID = practices[0].PracticeId;
                cp.EnterpriseID = practices[0].EnterpriseId;
                Logger.Trace(Configuration.LogTargetName, "Person Id " + m_GalraNoObject.PersonId);
                // The persons are needed only by the fallback branch, which reads the first entry.
                var persons = new EmrPersonCollection(cdb, m_GalraNoObject.PersonId);
               
                
                Logger.Trace(Configuration.LogTargetName, ((NGWebObject)this.m_GalraNoObject).ToString());
                Logger.Trace(Configuration.LogTargetName, "Person Record Count " + persons.Count.ToString());
                Logger.Trace(Configuration.LogTargetName, "Practices Record Count " + practices.Count.ToString());

                if (!String.IsNullOrEmpty(m_GalraNoObject.AccountId))
                {
                    Logger.Trace(Configuration.LogTargetName, "Account Id is found in statement : " + m_GalraNoObject.AccountId);
                    // new Guid throws on an AccountId that is not a GUID string. That, like a
                    // failed amount conversion, ends in the catch with false.
                    object ret = cp.CreateAccountPayment(new Guid(m_GalraNoObject.AccountId), m_GalraNoObject.ConfirmationCode, m_GalraNoObject.PaymentMethod.ToString(), m_GalraNoObject.LastFourDigit, Convert.ToDecimal(m_GalraNoObject.Amount));
                    Logger.Trace(Configuration.LogTargetName, "Results : " + ret.ToString());
                    // The proxy result is compared by its string form, so any value other than
                    // "mmReturnCodeSuccess" counts as failure.
                    if (ret.ToString() != "mmReturnCodeSuccess") throw new Exception("Unknown Bizmodel Error");
                }
                else //this is a subscriber/unsolicited statement for now we will resolve the EPM account the payment should be associated with by
                {
                    Logger.Trace(Configuration.LogTargetName, "Account Id is not found in statement : ");
                    // Resolves the first person's account within the first practice. An empty or
                    // null result moves on to the person-id fallback.
                    String account =persons[0].GetEPMAccout(cdb,practices[0].PracticeId);
                    Logger.Trace(Configuration.LogTargetName, "Attemptin to resolve account id by person: " + persons[0].Id);
                    
                    if (!string.IsNullOrEmpty(account))
                    {
                        Logger.Trace(Configuration.LogTargetName, "Found Account id: "+account);
                        object ret = cp.CreateAccountPayment(new Guid(account), m_GalraNoObject.ConfirmationCode, m_GalraNoObject.PaymentMethod.ToString(), m_GalraNoObject.LastFourDigit, Convert.ToDecimal(m_GalraNoObject.Amount));
                        Logger.Trace(Configuration.LogTargetName, "Results : " + ret.ToString());
                        if (ret.ToString() != "mmReturnCodeSuccess") throw new Exception("Unknown Bizmodel Error");
                    }
                    else //well just retry with the person
                    {
                        Logger.Trace(Configuration.LogTargetName, "No Account Id, trying person id ");
                        // The PersonId itself is passed as the account Guid, so it must be a GUID
                        // string.
                        object ret = cp.CreateAccountPayment(new Guid(m_GalraNoObject.PersonId), m_GalraNoObject.ConfirmationCode, m_GalraNoObject.PaymentMethod.ToString(), m_GalraNoObject.LastFourDigit, Convert.ToDecimal(m_GalraNoObject.Amount));
                        Logger.Trace(Configuration.LogTargetName, "Results : " + ret.ToString());
                        if (ret.ToString() != "mmReturnCodeSuccess") throw new Exception("Unknown Bizmodel Error");
                    
                    }
                }
              
            }
            catch (Exception ex)
            {
                // Every failure path, including a bad proxy result, arrives here and makes the
                // method return false.
                success = false;
                base.HandleException(ex, "ClientMessageSpecificProcessing");
            }
            finally 
            {
                cp = null; 
            }
            return success;

        }

   

      /// <summary>
      /// The base step runs first, then the payment email is sent on the paths below. Any exception
      /// is handled here and not rethrown.
      /// </summary>
      public override bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {

            bool retCode = false;

            try
            {
                base.PostProcessServerMessage(cdb, WasTransSuccessful, success_msg);


                if (WasTransSuccessful)
                {
                    // The payload may not be loaded at this stage, so it is rebuilt from the
                    // header's XML message before its ids are used.
                    if (this.m_GalraNoObject == null)
                    {
                        string message = this.MessageHeader.Message;
                        m_GalraNoObject = (NGWebStatementPayment)SerializationUtility.FromXml(ref message, typeof(NGWebStatementPayment));
                    }


                    NextMDPracticesCollection Practices = new NextMDPracticesCollection(cdb, m_GalraNoObject.NxPracticeId);
                    NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_GalraNoObject.PersonId, true);



                    base.SendEmail(NextMDPracticeWebTextItems.SOL_ONLINE_PMT_MAIL, m_GalraNoObject.NxPracticeId, "NextMD Online Statement Payment Received",
                         new NGWebObject[]{persons[0],Practices[0],
                        persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null});
                }
                else
                {
                    

                    // The check is strictly greater: with MaxProcessingAttempts 3, a
                    // SendAttemptCount of 3 sends nothing, and 4 sends the email.
                    if (MessageHeader.SendAttemptCount > Configuration.MaxProcessingAttempts)
                    {

                        if (this.m_GalraNoObject == null)
                        {
                            string message = this.MessageHeader.Message;
                            m_GalraNoObject = (NGWebStatementPayment)SerializationUtility.FromXml(ref message, typeof(NGWebStatementPayment));
                        }

                        NextMDPracticesCollection Practices = new NextMDPracticesCollection(cdb, m_GalraNoObject.NxPracticeId);
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_GalraNoObject.PersonId, true);

                        // Uses the same template and subject as the success branch.
                        base.SendEmail(NextMDPracticeWebTextItems.SOL_ONLINE_PMT_MAIL, m_GalraNoObject.NxPracticeId, "NextMD Online Statement Payment Received",
                             new NGWebObject[]{persons[0],Practices[0],
                            persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null});

                    }
                }
              
            }
            catch (Exception ex)
            {
                HandleException(ex, "PostProcessServerMessage");
            }


            return retCode;

        }



        
    }
    
}
