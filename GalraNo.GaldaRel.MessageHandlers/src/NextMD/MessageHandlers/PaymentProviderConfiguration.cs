/*
 * Handles a practice's payment provider configuration message. On the server step, a message with
 * a null or empty MerchantAccountNumber is logged as a warning and reported as successful without
 * running the base step. Otherwise the base class processes the configuration.
 */
using GalraNo.PatientPortal.Proxy;
using GalraNo.Core.Logging;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.EPrescribeServices.Persister;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Property;
using GalraNo.NextMD.Statements;
using GalraNo.NextMD.Contracts;

namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
    [MessageProcessorClass("PRP_CFG", "A008110D-5C45-4753-A286-0C88DAD7526A", "Practice Payment Provider Synchonization", "Practice Payment Provider Message", true)]
    public sealed class PaymentProviderConfiguration : MessageProcessorBase<NGWebPaymentProviderConfig>
    {
        public PaymentProviderConfiguration(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Practice Payment Provider Synchonizationn")
        {

        }
      
        
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Returning true here skips the base step, so no configuration is applied for that
            // practice, yet the message does not count as failed.
            if(string.IsNullOrEmpty(this.m_GalraNoObject.MerchantAccountNumber))
            {
                Logger.Warning(Configuration.LogTargetName, "Null Merchant Account Id for practice : " + m_GalraNoObject.NXPracticeId);
               
                return true;
            }
           return  base.ServerMessageSpecificProcessing(cdb);
        }
        
    }
}
