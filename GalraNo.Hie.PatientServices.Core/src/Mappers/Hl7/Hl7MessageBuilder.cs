/*
 * Fills the transmission wrapper of an outgoing HL7 message from a message header object. A static
 * table maps the header's concrete type to its processing mode, accept-acknowledgement code and
 * interaction id. AddHeaderInfo looks these up and also writes the message id, creation time and
 * processing code. AddSender and AddReceiver turn the header's system ids into sender and receiver
 * parts. Each Add method returns the builder for chaining and writes into the one message that
 * Message returns. The calls do not depend on each other's order, and any call not made leaves
 * that part as the message had it.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using System;
    using System.Collections.Generic;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;

    using GalraNo.Hie.Model.PatientServices.Server;

    /// <summary>
    /// TMessage must be a class with a public parameterless constructor, so a blank message can be
    /// created when none is supplied.
    /// </summary>
    public class Hl7MessageBuilder<TMessage> where TMessage : class, IHl7Message, new()
    {
        private readonly TMessage message;
        private readonly IMessageHeader ackBo;

        /// <summary>
        /// Keyed by the exact runtime type of the header: a subclass or an unlisted type is not
        /// found, and AddHeaderInfo then throws KeyNotFoundException. The PIX and PDQ response
        /// entries reuse the request interaction ids.
        /// </summary>
        private static readonly Dictionary<Type, HeaderData> HeaderDataDictionalryDictionary = new Dictionary
            <Type, HeaderData>
            {
                { 
                    typeof(CreateOrUpdatePatientRequestBo),
                    new HeaderData
                        (Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Always, 
                        Hl7Codes.InteractionId.CreateRequest) 
                 },
                { 
                    typeof(CreateOrUpdateResponseBo),
                    new HeaderData(
                        Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Never, 
                        Hl7Codes.InteractionId.CreateResponse) 
                },
                { 
                    typeof(PixQueryRequestBo), 
                    new HeaderData(
                        Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Always, 
                        Hl7Codes.InteractionId.PixRequest)
                },
                { 
                    typeof(PixQueryResponseBo), 
                    new HeaderData(
                        Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Never, 
                        Hl7Codes.InteractionId.PixRequest) 
                },
                { 
                    typeof(PdqQueryRequestBo), 
                    new HeaderData(
                        Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Always, 
                        Hl7Codes.InteractionId.PdqRequest) 
                },
                { 
                    typeof(PdqQueryResponseBo), 
                    new HeaderData(
                        Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Never, 
                        Hl7Codes.InteractionId.PdqRequest) 
                },
                { 
                    typeof(MergePatientRequestBo), 
                    new HeaderData(
                        Hl7Codes.ProcessingMode.CurrentProcessing, 
                        Hl7Codes.AckAccept.Always,
                        Hl7Codes.InteractionId.MergeRequest) 
                }
            };

        /// <summary>
        /// A null message is replaced by a new TMessage, so the builder always has one to write
        /// into; the header is required because every Add method reads it.
        /// </summary>
        public Hl7MessageBuilder(TMessage message, IMessageHeader ackBo)
        {
            if (ackBo == null)
            {
                throw new ArgumentNullException("ackBo");
            }

            this.ackBo = ackBo;
            this.message = message ?? new TMessage();
        }

        public Hl7MessageBuilder(IMessageHeader ackBo) : this(null, ackBo)
        {
        }

        public Hl7MessageBuilder<TMessage> AddHeaderInfo()
        {
            // GetType gives the concrete type, which must match a table key exactly.
            Type key = ackBo.GetType();
            
            // Only root is set, from MessageId; no extension is written.
            message.id = new II
                {
                    root = ackBo.MessageId
                };

            // Creation time is UTC to the minute in yyyyMMddHHmm form: twelve digits, on a 24-hour
            // clock, with no seconds or zone suffix.
            message.creationTime = new TS
                {
                    value = DateTime.UtcNow.ToString("yyyyMMddHHmm")
                };

            // The first of three lookups on the same key throws if the type is missing, before any
            // header code is assigned, but after id and creationTime have already been set.
            message.interactionId = HeaderDataDictionalryDictionary[key].InteractionId;
            // Processing is Production for every header type.
            message.processingCode = Hl7Codes.Processing.Production;
            message.processingModeCode = HeaderDataDictionalryDictionary[key].ProcessingModeCode;
            message.acceptAckCode =  HeaderDataDictionalryDictionary[key].AcceptAckCode;

            return this;
        }
        
        public Hl7MessageBuilder<TMessage> AddSender<TSender, TDevice>()
            where TDevice : IHl7Device, new()
            where TSender : IHl7Sender, new()
        {
            // The type parameters pick the concrete sender and device classes; the conversion from
            // the system id is done by ToHl7Sender.
            message.Sender = ackBo.SendingSystemId.ToHl7Sender<TSender, TDevice>();
            return this;
        }

        public Hl7MessageBuilder<TMessage> AddReceiver<TReceiver, TDevice>()
            where TReceiver : class, IHl7Receiver, new()
            where TDevice : IHl7Device, new()
        {
            message.Receiver = ackBo.ReceivingSystemId.ToHl7Receiver<TReceiver, TDevice>();
            return this;
        }

        /// <summary>
        /// Returns the same instance throughout, so reading it before the Add calls yields a partly
        /// filled message.
        /// </summary>
        public TMessage Message
        {
            get { return message; }
        }

        private struct HeaderData
        {
            /// <summary>
            /// Chaining to this() zero-initialises the struct, so its auto-properties can be
            /// assigned inside the constructor.
            /// </summary>
            public HeaderData(CS processingModeCode, CS acceptAckCode, II interactionId)
                : this()
            {
                ProcessingModeCode = processingModeCode;
                AcceptAckCode = acceptAckCode;
                InteractionId = interactionId;
            }

            public CS ProcessingModeCode { get; set; }
            public CS AcceptAckCode { get; set; }
            public II InteractionId { get; set; }
        }
    }
}
