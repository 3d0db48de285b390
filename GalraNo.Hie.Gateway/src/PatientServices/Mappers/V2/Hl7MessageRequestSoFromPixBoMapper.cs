/*
 * Turns a PIX lookup into an encoded HL7 v2 QBPQ23 request and returns it together with the
 * generated message control id. Map stores the config, logger and a per-call factory in fields,
 * then builds MSH, QPD and RCP in that order. The QPD step queries by the trimmed internal patient
 * id under the sending system's authority and asks for identifiers in the external system's
 * domain. Unlike the PDQ mapper, this class does not catch exceptions, so they propagate
 * unchanged.
 */
#region

using Dravonix.Symphonia3;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.ServiceObjects;
using GalraNo.Hie.Core;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    public class Hl7MessageRequestSoFromPixBoMapper : IMapper<MapComposite<PixBo, ConfigLoggerComposite<PixV2>>, Hl7MessageRequestSo>
    {
        private readonly Hl7MessageHelper messageHelper;
        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;

        /// <summary>
        /// Per-call state, written at the start of Map and read by every helper, so one instance
        /// must not map on two threads at once.
        /// </summary>
        private PixV2 config;
        private ICoreLogger logger;
        private MessageFactory symphoniaFactory;

        public Hl7MessageRequestSoFromPixBoMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
            messageHelper = new Hl7MessageHelper();
        }

        public Hl7MessageRequestSo Map(MapComposite<PixBo, ConfigLoggerComposite<PixV2>> composite)
        {
            this.config = composite.Source2.Config;
            this.logger = composite.Source2.Logger;
            var source = composite.Source1;
            symphoniaFactory = symphoniaFactoryProvider.GetFactory(logger);
            logger.Trace("Hl7MessagePixBoMapper.Map() called");
            // The same id goes into the header, the QPD query tag and the returned
            // MessageControlId.
            var msgId = MessageIdHelper.GenerateMessageId();

            IMessageElement qryRoot = symphoniaFactory.CreateMessage("QBPQ23");
            SetPixMessage(qryRoot, source, msgId);

            logger.Trace("Hl7MessagePixBoMapper.Map() succeeded");
            return new Hl7MessageRequestSo
            {
                Message = qryRoot.GetEncodedValue(),
                MessageControlId = msgId
            };
        }

        private void SetPixMessage(IMessageElement qryRoot, PixBo source, string messageId)
        {
            SetPixMsh(qryRoot, messageId);
            SetPixQpd(qryRoot, source, messageId);
            SetPixRcp(qryRoot);
        }

        private void SetPixRcp(IMessageElement qryRoot)
        {
            logger.Trace("Hl7MessagePixBoMapper.SetPixRCP() called");

            qryRoot.GetElementAt("RCP/QueryPriority").Value = "I";
            // Requests a single record.
            qryRoot.GetElementAt("RCP/QuantityLimitedRequest/Quantity").Value = "1";
            qryRoot.GetElementAt("RCP/QuantityLimitedRequest/Units/Code").Value = "RD";

            logger.Trace("Hl7MessagePixBoMapper.SetPixRCP() succeeded");
        }

        private void SetPixQpd(IMessageElement qryRoot, PixBo source, string messageId)
        {
            var appInfo = config.ApplicationInfo;
            logger.Trace("Hl7MessagePixBoMapper.SetPixQPD() called");
            // The configured query name is used as is, with no fallback default.
            qryRoot.GetElementAt("QPD_Q23/MessageQueryName").SetEncodedValue(config.QpdMessageQueryName);
            // Unlike the PDQ form, the tag is the bare message id with no prefix.
            qryRoot.GetElementAt("QPD_Q23/QueryTag").Value = messageId;

            // InternalPatientId must be non-null here, or Trim throws. The id is searched under
            // the sending system's authority.
            qryRoot.GetElementAt("QPD_Q23/PersonIdentifier/ID").SetEncodedValue(source.PatientFilter.InternalPatientId.Trim());
            if(config.QueryIhe){
                // The authority name is set only in IHE mode, while the OID and the ISO type are
                // always set.
                qryRoot.GetElementAt("QPD_Q23/PersonIdentifier/AssigningAuthority/Name").SetEncodedValue(appInfo.SendingSystem.Name);
            }
            qryRoot.GetElementAt("QPD_Q23/PersonIdentifier/AssigningAuthority/ID").SetEncodedValue(appInfo.SendingSystem.Oid);
            qryRoot.GetElementAt("QPD_Q23/PersonIdentifier/AssigningAuthority/IDType").SetEncodedValue("ISO");
            IMessageElement whatDomainReturned = qryRoot.GetElementAt("QPD_Q23/WhatDomainsReturned");
            AppendIdAndDomains(whatDomainReturned, appInfo.ExternalSystem.Oid);

            logger.Trace("Hl7MessagePixBoMapper.SetPixQPD() succeeded");
        }


        private void SetPixMsh(IMessageElement qryRoot, string messageId)
        {
            logger.Trace("Hl7MessagePixBoMapper.SetPixMSH() called");

            // The configured header is written first, and the fields below are written after it,
            // so they take precedence.
            messageHelper.AppendMessageHeader(qryRoot, config.MessageHeader, messageId);

            qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
            qryRoot.GetElementAt("MSH/ProcessingID").SetEncodedValue("P");
            if (config.QueryIhe)
            {
                // In IHE mode the structure is declared as QBP_Q21 on the Q23 template.
                qryRoot.GetElementAt("MSH/MessageType/MessageStructure").SetEncodedValue("QBP_Q21");
            }
            qryRoot.GetElementAt("MSH/AcceptAcknowledgementType").SetEncodedValue("AL");

            logger.Trace("Hl7MessagePixBoMapper.SetPixMSH() succeeded");
        }

        /// <summary>
        /// Appends one returned-domain repetition for the given OID. In IHE mode it also carries
        /// the external system's name, read from config rather than from a parameter.
        /// </summary>
        private void AppendIdAndDomains(IMessageElement whatIdAndDomains, string domainOid)
        {
            logger.Trace("Hl7MessagePixBoMapper.AppendIDAndDomains() called");

            IMessageElement newWhatDomainReturned = whatIdAndDomains.AppendElement();
            if(config.QueryIhe){
                newWhatDomainReturned.GetElementAt("AssigningAuthority/Name").Value = config.ApplicationInfo.ExternalSystem.Name;
            }
            newWhatDomainReturned.GetElementAt("AssigningAuthority/ID").Value = domainOid;
            newWhatDomainReturned.GetElementAt("AssigningAuthority/IDType").Value = "ISO";

            logger.Trace("Hl7MessagePixBoMapper.AppendIDAndDomains() succeeded");
        }
    }
}
