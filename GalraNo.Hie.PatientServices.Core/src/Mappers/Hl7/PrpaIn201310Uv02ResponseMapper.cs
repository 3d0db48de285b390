/*
 * Builds an HL7 PRPA_IN201310UV02 PIX query response from a PixQueryResponseBo. MapInternal
 * creates the empty message and has Hl7MessageBuilder add the header, sender and receiver. It then
 * calls four setters in a fixed order. SetControlAct must come first, because SetQueryAck and
 * SetQueryByParameter write onto the controlActProcess it creates. A registration event listing
 * the found local ids is added only for a successful, data-found result with at least one id. The
 * acknowledgement and query parts are written on every response.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public class PrpaIn201310Uv02ResponseMapper : NullAwareMapper<PixQueryResponseBo, PrpaIn201310Uv02Response>
    {
        protected override PrpaIn201310Uv02Response MapInternal(PixQueryResponseBo source)
        {
            PrpaIn201310Uv02Response prpaIn201310Uv02 = new PrpaIn201310Uv02Response
            {
                PRPA_IN201310UV02 = new PRPA_IN201310UV02()
            };

            new Hl7MessageBuilder<PRPA_IN201310UV02>(prpaIn201310Uv02.PRPA_IN201310UV02, source)
                .AddHeaderInfo()
                .AddSender<MCCI_MT000300UV01Sender, MCCI_MT000300UV01Device>()
                .AddReceiver<MCCI_MT000300UV01Receiver, MCCI_MT000300UV01Device>();

            // Do not reorder these calls. SetQueryAck and SetQueryByParameter dereference
            // controlActProcess, which only SetControlAct assigns.
            SetControlAct(prpaIn201310Uv02, source);
            SetAck(prpaIn201310Uv02, source);
            SetQueryAck(prpaIn201310Uv02, source);
            SetQueryByParameter(prpaIn201310Uv02, source);

            return prpaIn201310Uv02;
        }

        private void SetControlAct(PrpaIn201310Uv02Response response,
                                   PixQueryResponseBo source)
        {
            PRPA_IN201310UV02MFMI_MT700711UV01ControlActProcess controlAct = new PRPA_IN201310UV02MFMI_MT700711UV01ControlActProcess
                {
                    moodCode = x_ActMoodIntentEvent.EVN,
                    classCode = ActClassControlAct.CACT,
                    code = new CD
                        {
                            code = "PRPA_TE201310UV02"
                        }
                };

            response.PRPA_IN201310UV02.controlActProcess = controlAct;

            // If any one of these checks fails, the control act keeps no subject. Example: AckType
            // is Success but QueryResponseCode is not DataFound, so the response carries the ack
            // and queryAck but no patient ids.
            if (source.AckType != AckType.Success
                || source.QueryResponseCode != Hl7Codes.QueryResponseCode.DataFound
                || source.PatientLocalIds.IsNullOrEmpty())
            {
                return;
            }

            //since there is a registration event, create the subject
            response.PRPA_IN201310UV02.controlActProcess.subject = new[]
                {
                    new PRPA_IN201310UV02MFMI_MT700711UV01Subject1
                        {
                            typeCode = "SUBJ"
                        }
                };

            // SetRegistrationEvent writes into subject[0], so it relies on the one-element subject
            // array created just above.
            SetRegistrationEvent(
                response.PRPA_IN201310UV02.controlActProcess,
                source);
        }

        /// <summary>
        /// The found local ids become the patient's ids. The event id and the person name are sent
        /// as nullFlavor "NA", so only identifiers come back. The custodian reads
        /// source.QueriedForPatientId.AssigningAuthority.Oid, so that chain must be non-null on
        /// this path.
        /// </summary>
        private void SetRegistrationEvent(PRPA_IN201310UV02MFMI_MT700711UV01ControlActProcess controlAct,
                                          PixQueryResponseBo source)
        {
            PRPA_IN201310UV02MFMI_MT700711UV01RegistrationEvent registrationEvent = new PRPA_IN201310UV02MFMI_MT700711UV01RegistrationEvent
                {
                    classCode = "REG",
                    moodCode = "EVN",
                    id = new[]
                        {
                            new II
                                {
                                    nullFlavor = "NA"
                                }
                        },
                    statusCode = new CS
                        {
                            code = "active"
                        },

                    subject1 = new PRPA_IN201310UV02MFMI_MT700711UV01Subject2
                        {
                            typeCode = ParticipationTargetSubject.SBJ,
                            patient = new PRPA_MT201304UV02Patient
                            {
                                id = GetLocalIds(source.PatientLocalIds),
                                classCode = "PAT",
                                statusCode = new CS { code = "active" },
                                Item = new PRPA_MT201304UV02Person
                                {
                                    classCode = "PSN",
                                    determinerCode = "INSTANCE",
                                    name = new[] { new PN { nullFlavor = "NA" } }
                                }
                            }
                        },
                    custodian = new MFMI_MT700711UV01Custodian
                        {
                            assignedEntity = new COCT_MT090003UV01AssignedEntity
                                {
                                    classCode = "ASSIGNED",
                                    id = new[]
                                        {
                                            new II
                                                {
                                                    // The custodian's root is the assigning-authority
                                                    // OID of the id that was queried for, not of any
                                                    // found id.
                                                    root =
                                                        source.QueriedForPatientId.AssigningAuthority
                                                        .Oid
                                                }
                                        }
                                }
                        }
                };

            controlAct.subject[0].registrationEvent = registrationEvent;
        }

        /// <summary>
        /// A single acknowledgement is written whatever the AckType, so failed queries still
        /// acknowledge the request.
        /// </summary>
        private void SetAck(PrpaIn201310Uv02Response response,
                            PixQueryResponseBo source)
        {
            response.PRPA_IN201310UV02.acknowledgement = new[]
                {
                    new MCCI_MT000300UV01Acknowledgement
                        {
                            // targetMessage points at source.MessageId, and acknowledgementDetail
                            // stays null when there are no details.
                            typeCode = new CS { code = source.AckType.ToHl7Enum() },
                            targetMessage = new MCCI_MT000300UV01TargetMessage
                                {
                                    id = new II
                                        {
                                            root = source.MessageId
                                        }
                                },
                            acknowledgementDetail = GetAckDetails(source.AckDetails)
                        }
                };
        }

        private void SetQueryAck(PrpaIn201310Uv02Response response,
                                 PixQueryResponseBo source)
        {
            // The queryAck is set on every response, including failures, and carries the same
            // QueryId that SetQueryByParameter echoes.
            MFMI_MT700711UV01QueryAck queryAck = new MFMI_MT700711UV01QueryAck
                {
                    queryId = source.QueryId.ToInstanceIdentifier(),
                    queryResponseCode = source.QueryResponseCode.ToHl7Code()
                };

            response.PRPA_IN201310UV02.controlActProcess.queryAck = queryAck;
        }

        private void SetQueryByParameter(PrpaIn201310Uv02Response response,
                                         PixQueryResponseBo source)
        {
            // Echoes the query back with status "new" and priority "I". The queried-for patient id
            // is placed under semantics text "Patient.id".
            PRPA_MT201307UV02QueryByParameter queryByParameter =
                new PRPA_MT201307UV02QueryByParameter
                    {
                        queryId = source.QueryId.ToInstanceIdentifier(),
                        statusCode = new CS
                            {
                                code = "new"
                            },
                        responsePriorityCode = new CS { code = "I" },
                        parameterList = new PRPA_MT201307UV02ParameterList
                            {
                                patientIdentifier = new[]
                                    {
                                        new PRPA_MT201307UV02PatientIdentifier
                                            {
                                                value = new[] { source.QueriedForPatientId.ToInstanceIdentifier() },
                                                semanticsText = new ST { Text = new[] { "Patient.id" } }
                                            }
                                    },
                            }
                    };

            // When no domains were queried, dataSource stays unset. Otherwise each domain becomes
            // its own data source holding one id; for example, two domains produce two entries.
            if (!source.QueriedForDomains.IsNullOrEmpty())
            {
                queryByParameter.parameterList.dataSource =
                    source.QueriedForDomains.Select(d => new PRPA_MT201307UV02DataSource
                    {
                        value = new[] { d.ToInstanceIdentifier() },
                        semanticsText = new ST { Text = new[] { "DataSource.id" } }
                    }).ToArray();
            }

            response.PRPA_IN201310UV02.controlActProcess.queryByParameter = queryByParameter;
        }

        /// <summary>
        /// Returns null for a null or empty list. SetControlAct only reaches this for a non-empty
        /// list, so there it always yields an array with one II per found id.
        /// </summary>
        private II[] GetLocalIds(List<DomainPatientIdBo> foundIds)
        {
            if (!foundIds.IsNullOrEmpty())
            {
                return foundIds.Select(i => i.ToInstanceIdentifier()).ToArray();
            }

            return null;
        }

        /// <summary>
        /// Returns null when there are no details, which leaves acknowledgementDetail unset. Each
        /// detail sets typeCodeSpecified to true so that typeCode is serialized. A new CEMapper
        /// converts each detail's coded name.
        /// </summary>
        private MCCI_MT000300UV01AcknowledgementDetail[] GetAckDetails(List<AckDetailBo> ackDetails)
        {
            if (!ackDetails.IsNullOrEmpty())
            {
                return ackDetails.Select(d => new MCCI_MT000300UV01AcknowledgementDetail
                    {
                        typeCode = d.TypeCode.ToHl7Enum(),
                        typeCodeSpecified = true,
                        code = new CEMapper().Map(d.CodedName),
                        text = new ED { Text = new[] { d.Text } },
                        location = !d.Location.IsNullOrEmpty()
                                       ? new[] {
                                            new ST
                                                {
                                                    // A location element is added only when the detail's
                                                    // Location is non-empty; otherwise location is null.
                                                    Text = new[] { d.Location }
                                                }
                                        }
                                       : null
                    }).ToArray();
            }

            return null;
        }
    }
}
