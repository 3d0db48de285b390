using System;
using System.IO;
using System.Net.Security;
using System.Net.Sockets;
using System.Text;
using GalraNo.Core.Logging;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.ServiceObjects;

namespace GalraNo.Hie.Gateway.PatientServices.BusinessLogic
{
    /// <summary>
    /// The patient identity services over HL7 v2: each request is mapped to its HL7 v2 message,
    /// sent to the PIX/PDQ partner over MLLP (the transport its configuration names), the
    /// acknowledgement mapped back, and the exchange audited. A failure becomes an error
    /// acknowledgement, as the v3 branch does.
    /// </summary>
    public class PatientServiceV2BusinessLogic : IPatientServiceBusinessLogic
    {
        private const byte StartBlock = 0x0B;
        private const byte EndBlock = 0x1C;
        private const byte CarriageReturn = 0x0D;

        private readonly IMapperRegistry mapperRegistry;
        private readonly PatientServiceV2Audit audit;
        private readonly PixV2 config;
        private readonly ICoreLogger logger;

        public PatientServiceV2BusinessLogic(IMapperRegistry mapperRegistry, PatientServiceV2Audit audit, PixV2 config, ICoreLogger logger)
        {
            this.mapperRegistry = mapperRegistry;
            this.audit = audit;
            this.config = config;
            this.logger = logger;
        }

        public PdqSupplierResultsBo FindPatient(PdqBo findPatientBo, UserContextBo userContext)
        {
            PdqSupplierResultsBo result;
            try
            {
                var request = mapperRegistry.Map<Hl7MessageRequestSo>(Composite(findPatientBo));
                string ack = Exchange(config.PdqQueryTransport, request.Message);
                result = mapperRegistry.Map<PdqSupplierResultsBo>(Composite(ack));
            }
            catch (Exception e)
            {
                logger.Error("PDQ query failed: " + e.Message);
                result = new PdqSupplierResultsBo { Ack = new PatientServiceAckBo(e.Message) };
            }
            audit.AuditFindPatient(!result.Ack.HasErrors, userContext, result);
            return result;
        }

        public CreatePatientResultsBo CreatePatient(PatientFeedBo patientFeedBo, UserContextBo userContext)
        {
            var result = Feed(() => mapperRegistry.Map<Hl7MessageRequestSo>(Composite(patientFeedBo)).Message, "Patient feed");
            audit.AuditCreatePatient(!result.Ack.HasErrors, userContext, PatientId(patientFeedBo));
            return result;
        }

        public PixSupplierResultsBo GetPatientIdentifier(PixBo pixBo, UserContextBo userContext)
        {
            PixSupplierResultsBo result;
            try
            {
                var request = mapperRegistry.Map<Hl7MessageRequestSo>(Composite(pixBo));
                string ack = Exchange(config.PixQueryTransport, request.Message);
                result = mapperRegistry.Map<PixSupplierResultsBo>(Composite(ack));
            }
            catch (Exception e)
            {
                logger.Error("PIX query failed: " + e.Message);
                result = new PixSupplierResultsBo { AckBo = new PatientServiceAckBo(e.Message) };
            }
            audit.AuditPixQuery(!result.AckBo.HasErrors, userContext, result);
            return result;
        }

        public CreatePatientResultsBo UpdatePatient(PatientFeedBo patientFeedBo, UserContextBo userContext)
        {
            var result = Feed(() => mapperRegistry.Map<Hl7UpdateMessageRequestSo>(Composite(patientFeedBo)).Message, "Patient update");
            audit.AuditUpdatePatient(!result.Ack.HasErrors, userContext, PatientId(patientFeedBo));
            return result;
        }

        public CreatePatientResultsBo MergePatient(PatientFeedBo patientFeedBo, UserContextBo userContext)
        {
            string auditMessage = null;
            var result = Feed(() =>
            {
                var request = mapperRegistry.Map<Hl7MergeMessageRequestSo>(Composite(patientFeedBo));
                auditMessage = request.AuditMessage;
                return request.Message;
            }, "Patient merge");
            audit.AuditMergePatient(!result.Ack.HasErrors, userContext, PatientId(patientFeedBo), auditMessage);
            return result;
        }

        private CreatePatientResultsBo Feed(Func<string> buildMessage, string what)
        {
            try
            {
                string ack = Exchange(config.PixFeedTransport, buildMessage());
                return mapperRegistry.Map<CreatePatientResultsBo>(Composite(ack));
            }
            catch (Exception e)
            {
                logger.Error(what + " failed: " + e.Message);
                return new CreatePatientResultsBo { Ack = new PatientServiceAckBo(e.Message) };
            }
        }

        private static string PatientId(PatientFeedBo patientFeedBo)
        {
            return patientFeedBo != null && patientFeedBo.Patient != null ? patientFeedBo.Patient.InternalId : null;
        }

        private MapComposite<T, ConfigLoggerComposite<PixV2>> Composite<T>(T source)
        {
            return new MapComposite<T, ConfigLoggerComposite<PixV2>>(source, new ConfigLoggerComposite<PixV2>(config, logger));
        }

        /// <summary>Sends one HL7 v2 message in an MLLP frame and returns the acknowledgement the partner answers with.</summary>
        private string Exchange(TransportElement transport, string message)
        {
            if (transport == null)
                throw new InvalidOperationException("The HL7 v2 transport is not configured.");

            using (var client = new TcpClient())
            {
                if (transport.Timeout > 0)
                {
                    client.SendTimeout = transport.Timeout;
                    client.ReceiveTimeout = transport.Timeout;
                }
                client.Connect(transport.Ip, transport.Port);
                Stream stream = client.GetStream();
                if (transport.UseTls)
                {
                    var sslStream = new SslStream(stream, false);
                    sslStream.AuthenticateAsClient(transport.Security != null && transport.Security.RemoteCertificateDetails != null
                        ? transport.Security.RemoteCertificateDetails.TargetCn
                        : transport.Ip);
                    stream = sslStream;
                }

                logger.Trace("HL7 v2 message sent: " + message);
                byte[] body = Encoding.UTF8.GetBytes(message ?? string.Empty);
                var frame = new byte[body.Length + 3];
                frame[0] = StartBlock;
                Buffer.BlockCopy(body, 0, frame, 1, body.Length);
                frame[frame.Length - 2] = EndBlock;
                frame[frame.Length - 1] = CarriageReturn;
                stream.Write(frame, 0, frame.Length);
                stream.Flush();

                var received = new MemoryStream();
                int value;
                while ((value = stream.ReadByte()) >= 0)
                {
                    if (value == EndBlock)
                    {
                        stream.ReadByte();
                        break;
                    }
                    if (value != StartBlock) received.WriteByte((byte)value);
                }
                string ack = Encoding.UTF8.GetString(received.ToArray());
                logger.Trace("HL7 v2 acknowledgement received: " + ack);
                return ack;
            }
        }
    }
}
