/*
 * Maps an HL7 PIX query request message into a PixQueryRequestBo, filling the message id, receiver
 * and sender from the header first, then the query id, patient id, original query parameters and
 * assigning authorities from the query body. Each missing level returns the result filled so far
 * instead of failing, so a caller may get a header-only or empty object.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    public class PixQueryRequestBoMapper : NullAwareMapper<PrpaIn201309Uv02Request, PixQueryRequestBo>
    {
        protected override PixQueryRequestBo MapInternal(PrpaIn201309Uv02Request source)
        {
            var result = new PixQueryRequestBo();
            if (source.PRPA_IN201309UV02 == null)
                return result;

            SetStandardHeaderData(source, result);
            PRPA_IN201309UV02QUQI_MT021001UV01ControlActProcess queryByParameter = source.PRPA_IN201309UV02.controlActProcess;
            // Any missing link from the control act process down to the first identifier's value
            // list stops here, with only the header fields set.
            if (queryByParameter == null ||
                queryByParameter.queryByParameter == null ||
                queryByParameter.queryByParameter.parameterList == null ||
                queryByParameter.queryByParameter.parameterList.patientIdentifier == null ||
                queryByParameter.queryByParameter.parameterList.patientIdentifier.IsNullOrEmpty() ||
                queryByParameter.queryByParameter.parameterList.patientIdentifier[0].value.IsNullOrEmpty())
                return result;

            var paramList = queryByParameter.queryByParameter.parameterList;
            // Only the first value of the first patient identifier becomes the patient id; any
            // others are ignored.
            var assigningIds = paramList.patientIdentifier[0].value[0];

            result.QueryId = queryByParameter.queryByParameter.queryId.ToDomainPatientId();
            result.PatientId = assigningIds.ToDomainPatientId();
            result.OriginalSerializedQueryParameters = queryByParameter.queryByParameter;

            MapAssigningAuthorities(result, paramList);

            return result;
        }

        /// <summary>
        /// Keeps one authority per data source, taken from its first value's root; sources with no
        /// value or an empty root are dropped, and with no data sources the list is left
        /// unassigned.
        /// </summary>
        private void MapAssigningAuthorities(PixQueryRequestBo result, PRPA_MT201307UV02ParameterList paramList)
        {
            if (paramList.dataSource.IsNullOrEmpty())
                return;

            result.AssigningAuthorities = paramList.dataSource.Where(
                domain => (!domain.value.IsNullOrEmpty() && !domain.value[0].root.IsNullOrEmpty())).Select(
                domain => new AssigningAuthorityBo(domain.value[0].root)).ToList();
        }

        private void SetStandardHeaderData(PrpaIn201309Uv02Request source, PixQueryRequestBo result)
        {
            PRPA_IN201309UV02 msg = source.PRPA_IN201309UV02;
            if (msg.id != null)
                result.MessageId = msg.id.root;
            if (!msg.receiver.IsNullOrEmpty())
                result.ReceivingSystemId = msg.receiver[0].device.GetDeviceOid();
            if (msg.sender != null)
                result.SendingSystemId = msg.sender.device.GetDeviceOid();
        }
    }
}
