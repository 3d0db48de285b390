/*
 * Builds an HL7 V3 PRPA_IN201309UV02 PIX query that looks up a patient by the internal patient id.
 * Map stores the configuration and a message builder in fields, and the helpers read them later
 * for system OIDs and the receiver. The control act is created empty first because the helpers
 * assign into its properties. After that, the query code, query parameters, author and receiver
 * are filled in.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    public class PrpaIn201309Uv02RequestMapper : IMapper<MapComposite<PixBo, PixV3>, PrpaIn201309Uv02Request>
    {
        private PixV3 config;
        private Hl7V3MessageBuilder messageBuilder;

        public PrpaIn201309Uv02Request Map(MapComposite<PixBo, PixV3> composite)
        {
            // Stored in a field because SetParameterList, SetDataSource and SetPatientIdentifier
            // read the sending and external system OIDs from it.
            config = composite.Source2;
            var bo = composite.Source1;

            // Built with the Pix operation and reused below for both the transmission wrapper and
            // the receiver.
            messageBuilder = new Hl7V3MessageBuilder(config, Hl7V3MessageBuilder.V3Operation.Pix);
            var request = new PrpaIn201309Uv02Request
                              {
                                  PRPA_IN201309UV02 = messageBuilder.BuildTransmissionWrapper<PRPA_IN201309UV02>(bo.MessageId)
                              };

            // Must exist before SetPixControlActWrapper, which writes code, queryByParameter and
            // authorOrPerformer straight into it.
            request.PRPA_IN201309UV02.controlActProcess = new PRPA_IN201309UV02QUQI_MT021001UV01ControlActProcess();
            SetPixControlActWrapper(request.PRPA_IN201309UV02, bo.PatientFilter);

            return request;
        }

        private void SetPixControlActWrapper(PRPA_IN201309UV02 query, PatientFilterBo filter)
        {
            query.controlActProcess.code = new CD {code = "PRPA_TE201309UV02"};

            // Only the internal patient id from the filter is used here, and all other filter
            // fields are ignored.
            query.controlActProcess.queryByParameter = GetQueryByParameter(filter.InternalPatientId);
            SetAuthorOrPerformer(query);
            // The receiver is set on the outer message, not on the control act, using the builder
            // created in Map.
            query.receiver = messageBuilder.BuildReceiver().AsArray();
        }

        private void SetAuthorOrPerformer(PRPA_IN201309UV02 query)
        {
            // The author is an assigned device with type code AUT, wrapped in a one-element array.
            query.controlActProcess.authorOrPerformer = new QUQI_MT021001UV01AuthorOrPerformer
                                                            {
                                                                typeCode =
                                                                    x_ParticipationAuthorPerformer.AUT,
                                                                Item = new COCT_MT090300UV01AssignedDevice {classCode = "ASSIGNED"}
                                                            }.AsArray();
        }

        private PRPA_MT201307UV02QueryByParameter GetQueryByParameter(string internalPatientId)
        {
            // A fresh GUID is used as the query id on every call. No response modality code is
            // set, so only status and priority accompany the id.
            var queryByParameter = new PRPA_MT201307UV02QueryByParameter
                                           {
                                               queryId =
                                                   new II
                                                       {
                                                           root = Guid.NewGuid().ToString()
                                                       },
                                               statusCode = new CS {code = "new"},
                                               responsePriorityCode = new CS {code = "I"},
                                               parameterList = new PRPA_MT201307UV02ParameterList()
                                           };

            SetParameterList(internalPatientId, queryByParameter.parameterList);

            return queryByParameter;
        }

        private void SetParameterList(string internalPatientId, PRPA_MT201307UV02ParameterList parameterList)
        {
            // dataSource is set only when an external system OID is configured, and is otherwise
            // left unset.
            if (!config.ApplicationInfo.ExternalSystem.Oid.IsNullOrEmpty())
            {
                SetDataSource(parameterList);
            }

            // Exactly one identifier is always sent, even when the internal patient id is empty.
            parameterList.patientIdentifier = new PRPA_MT201307UV02PatientIdentifier[1];
            parameterList.patientIdentifier[0] = new PRPA_MT201307UV02PatientIdentifier();
            SetPatientIdentifier(parameterList.patientIdentifier[0], internalPatientId);
        }

        private void SetDataSource(PRPA_MT201307UV02ParameterList parameterList)
        {
            parameterList.dataSource = new PRPA_MT201307UV02DataSource
                {
                    value =
                        new[]
                            {
                                new II
                                    {
                                        root = config.ApplicationInfo.ExternalSystem.Oid
                                    }
                            },
                    semanticsText = new ST
                        {
                            Text = new[] {"DataSource.id"}
                        }
                }.AsArray();
        }

        private void SetPatientIdentifier(PRPA_MT201307UV02PatientIdentifier patientIdentifier, string internalPatientId)
        {
            // The identifier pairs the sending system OID as root with the internal patient id as
            // extension.
            patientIdentifier.value = new II
                                          {
                                              root = config.ApplicationInfo.SendingSystem.Oid,
                                              extension = internalPatientId
                                          }.AsArray();
            patientIdentifier.semanticsText = new ST
                                                  {
                                                      Text = new[] {"Patient.id"}
                                                  };
        }
    }
}
