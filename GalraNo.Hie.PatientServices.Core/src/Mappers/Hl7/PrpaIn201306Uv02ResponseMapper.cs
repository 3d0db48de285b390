/*
 * Turns a patient demographics query result business object into the HL7 PRPA_IN201306UV02
 * response message type. MapInternal has a message builder fill the header, sender and receiver,
 * then runs four private setters against the same response object. SetControlAct creates the
 * control act process, and SetQueryAck and SetQueryByParameter then write into it. Each matched
 * patient becomes a registration event whose patient part comes from an injected patient mapper.
 * The acknowledgement, query acknowledgement counts and the echoed original query are copied from
 * the source.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using System;
    using System.Linq;

    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices;
    using GalraNo.Hie.Model.PatientServices.Server;

    /// <summary>
    /// Maps query response objects, from BOs to XSD generated types.
    /// </summary>
    public class PrpaIn201306Uv02ResponseMapper : NullAwareMapper<PdqQueryResponseBo, PrpaIn201306Uv02Response>
    {
        #region Fields

        /// <summary>
        /// Converts each found Patient into the HL7 patient element inside a registration event;
        /// set once at construction and shared by every MapInternal call.
        /// </summary>
        private readonly IMapper<Patient, PRPA_MT201310UV02Patient> hl7PatientMapper;

        #endregion

        #region Constructors and Destructors

        /// <summary>
        /// Uses a PRPA_MT201310UV02PatientMapper as the patient mapper when none is supplied.
        /// </summary>
        public PrpaIn201306Uv02ResponseMapper()
            : this(new PRPA_MT201310UV02PatientMapper())
        {
        }

        /// <summary>
        /// Takes the patient mapper from the caller; a null mapper throws ArgumentNullException at
        /// construction rather than failing later inside GetRegistrationEvent.
        /// </summary>
        public PrpaIn201306Uv02ResponseMapper(IMapper<Patient, PRPA_MT201310UV02Patient> hl7PatientMapper)
        {
            if (hl7PatientMapper == null)
            {
                throw new System.ArgumentNullException("hl7PatientMapper");
            }
            this.hl7PatientMapper = hl7PatientMapper;
        }
        #endregion

        #region Public Methods and Operators

        /// <summary>
        /// Builds the whole response from source. The four setters share the response object, so
        /// their order matters: SetControlAct must run before SetQueryAck and SetQueryByParameter,
        /// because they dereference controlActProcess, which only SetControlAct assigns.
        /// </summary>
        protected override PrpaIn201306Uv02Response MapInternal(PdqQueryResponseBo source)
        {
            var response = new PrpaIn201306Uv02Response
            {
                PRPA_IN201306UV02 = new PRPA_IN201306UV02()
            };

            // The builder fills header, sender and receiver from source, using the MCCI sender,
            // receiver and device types, and its Message replaces the empty message created just
            // above.
            response.PRPA_IN201306UV02 = new Hl7MessageBuilder<PRPA_IN201306UV02>(source)
                                       .AddHeaderInfo()
                                       .AddSender<MCCI_MT000300UV01Sender, MCCI_MT000300UV01Device>()
                                       .AddReceiver<MCCI_MT000300UV01Receiver, MCCI_MT000300UV01Device>()
                                       .Message;

            SetControlAct(response, source);
            SetAck(response, source);
            SetQueryAck(response, source);
            SetQueryByParameter(response, source);

            return response;
        }

        #endregion

        #region Private Methods

        private void SetControlAct(PrpaIn201306Uv02Response response, PdqQueryResponseBo source)
        {
            // Marks the control act as an event (EVN) of class CACT carrying the PRPA_TE201306UV02
            // trigger event code and its code system OID.
            var controlAct = new PRPA_IN201306UV02MFMI_MT700711UV01ControlActProcess
                                 {
                                     moodCode = x_ActMoodIntentEvent.EVN,
                                     classCode = ActClassControlAct.CACT,
                                     code = new CD(){ code = "PRPA_TE201306UV02", codeSystem = "2.16.840.1.113883.1.6" }
                                 };

            response.PRPA_IN201306UV02.controlActProcess = controlAct;

            // Subjects are added only when the ack type is AcceptAckCommitAccept, the query
            // response code is DataFound and the patient list is non-empty; in every other case
            // subject is never assigned here.
            if (source.AckType == AckType.AcceptAckCommitAccept
                    && source.QueryResponseCode == Hl7Codes.QueryResponseCode.DataFound
                    && !source.FoundPatients.IsNullOrEmpty())
            {
                // One SUBJ subject per found patient, in list order; three found patients produce
                // an array of three subjects, each with its own registration event.
                controlAct.subject = source.FoundPatients.Select(
                    p =>
                    new PRPA_IN201306UV02MFMI_MT700711UV01Subject1
                    {
                        typeCode = "SUBJ",
                        registrationEvent = GetRegistrationEvent(p)
                    }).ToArray();
            }
        }

        /// <summary>
        /// Wraps one patient in an active registration event: the patient element comes from the
        /// injected mapper, and the custodian is taken from the patient's identities.
        /// </summary>
        private PRPA_IN201306UV02MFMI_MT700711UV01RegistrationEvent GetRegistrationEvent(Patient source)
        {
            var registrationEvent = new PRPA_IN201306UV02MFMI_MT700711UV01RegistrationEvent();
            registrationEvent.classCode = "REG";
            registrationEvent.moodCode = "EVN";

            // The registration event id is sent with nullFlavor NA instead of a real identifier.
            registrationEvent.id = new[] { new II() { nullFlavor = "NA" } };
            registrationEvent.statusCode = new CS { code = "active" };

            // SBJ participation holding the patient produced by hl7PatientMapper.Map for this
            // patient.
            registrationEvent.subject1 = new PRPA_IN201306UV02MFMI_MT700711UV01Subject2
                                             {
                                                 typeCode = ParticipationTargetSubject.SBJ,
                                                 patient = this.hl7PatientMapper.Map(source)
                                             };

            registrationEvent.custodian = new MFMI_MT700711UV01Custodian
                                              {
                                                  assignedEntity = new COCT_MT090003UV01AssignedEntity
                                                                       {
                                                                           classCode = "ASSIGNED",
                                                                           id = new[]
                                                                                    {
                                                                                        new II
                                                                                            {
                                                                                                // The custodian root is the assigning authority OID
                                                                                                // of the first identity that is non-null, active and
                                                                                                // has a non-empty OID; inactive identities and
                                                                                                // identities without an OID are passed over, so with
                                                                                                // an inactive first identity the second matching one
                                                                                                // supplies the root.
                                                                                                root =
                                                                                                    source.PatientIdentities
                                                                                                        .FirstOrDefault(
                                                                                                            pi =>
                                                                                                            pi != null && pi.Active && 
                                                                                                            !pi.AssigningAuthorityOid.IsNullOrEmpty())
                                                                                                        .AssigningAuthorityOid
                                                                                            }
                                                                                    }
                                                                       }
                                              };

            return registrationEvent;
        }

        /// <summary>
        /// Writes a single acknowledgement that carries the ack type, the id of the message being
        /// answered and any detail entries.
        /// </summary>
        private void SetAck(PrpaIn201306Uv02Response response, PdqQueryResponseBo source)
        {
            response.PRPA_IN201306UV02.acknowledgement = new[]
                                                             {
                                                                 new MCCI_MT000300UV01Acknowledgement
                                                                     {
                                                                         // The business ack type is converted with ToHl7Enum,
                                                                         // and the result is used as the acknowledgement type
                                                                         // code.
                                                                         typeCode = new CS
                                                                                        {
                                                                                            code =
                                                                                                source.AckType
                                                                                                    .ToHl7Enum()
                                                                                        },
                                                                         targetMessage = new MCCI_MT000300UV01TargetMessage
                                                                                             {
                                                                                                 id =
                                                                                                     new II
                                                                                                         {
                                                                                                             root =
                                                                                                                 source
                                                                                                                 .MessageId
                                                                                                         }
                                                                                             },
                                                                         acknowledgementDetail =
                                                                             GetAckDetails(source.AckDetails)
                                                                     }
                                                             };
        }

        /// <summary>
        /// Fills the query acknowledgement with the query id, the HL7 form of the response code and
        /// the three result counts.
        /// </summary>
        private void SetQueryAck(PrpaIn201306Uv02Response response, PdqQueryResponseBo source)
        {
            var queryAck = new MFMI_MT700711UV01QueryAck
                               {
                                   queryId = source.QueryId.ToInstanceIdentifier(),
                                   queryResponseCode = source.QueryResponseCode.ToHl7Code(),
                                   resultTotalQuantity =
                                       new INT { value = source.ResultTotalQuantity.ToString() },
                                   resultCurrentQuantity =
                                       new INT { value = source.ResultCurrentQuantity.ToString() },
                                   resultRemainingQuantity =
                                       new INT { value = source.ResultRemainingQuantity.ToString() },
                               };

            response.PRPA_IN201306UV02.controlActProcess.queryAck = queryAck;
        }

        /// <summary>
        /// Echoes the caller's original query parameters back into the response when they were
        /// kept.
        /// </summary>
        private void SetQueryByParameter(PrpaIn201306Uv02Response response, PdqQueryResponseBo source)
        {
            // With no stored parameters the queryByParameter element is left unassigned.
            if (source.OriginalSerializedQueryParameters == null)
            {
                return;
            }
            // The stored object must already be a PRPA_MT201306UV02QueryByParameter (or convert to
            // one), since the explicit cast throws InvalidCastException otherwise.
            response.PRPA_IN201306UV02.controlActProcess.queryByParameter =
                (PRPA_MT201306UV02QueryByParameter)source.OriginalSerializedQueryParameters;
        }

        /// <summary>
        /// Maps each acknowledgement detail business object to its HL7 form, keeping list order.
        /// </summary>
        private MCCI_MT000300UV01AcknowledgementDetail[] GetAckDetails(
            System.Collections.Generic.List<AckDetailBo> ackDetails)
        {
            // A null or empty list returns null, so the acknowledgement carries no detail element
            // at all rather than an empty array.
            if (!ackDetails.IsNullOrEmpty())
            {
                // The type code is always marked as specified, and the coded name goes through a
                // fresh CEMapper for each detail. The text is wrapped as a single-entry ED, and an
                // empty location produces a null location instead of an empty ST.
                return ackDetails.Select(d => new MCCI_MT000300UV01AcknowledgementDetail
                {
                    typeCode = d.TypeCode.ToHl7Enum(),
                    typeCodeSpecified = true,
                    code = new CEMapper().Map(d.CodedName),
                    text = new ED { Text = new[] { d.Text } },
                    location = d.Location.IsNullOrEmpty() ? null : new[] { new ST { Text = new[] { d.Location } } }
                }).ToArray();
            }
            return null;
        }
        #endregion
    }
}
