/*
 * Turns a create-or-update response business object into an MCCI_IN000002UV01 acknowledgement
 * message. A generic message builder fills in the header, sender and receiver from the source.
 * SetAck then writes one acknowledgement into the built message, carrying the ack type, the source
 * message id and any detail entries, so the builder must run first.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
	using System.Linq;

	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.Extensions;

	using ExtSt = GalraNo.Hie.ExternalServiceTypes;
	using BoSt = GalraNo.Hie.Model.PatientServices;
	using ExtHl7 = GalraNo.Hie.ExternalServiceTypes.Hl7;

	public class McciIn000002Uv01ResponseMapper : NullAwareMapper<BoSt.Server.CreateOrUpdateResponseBo, ExtSt.McciIn000002Uv01Response>
	{
		protected override ExtSt.McciIn000002Uv01Response MapInternal(BoSt.Server.CreateOrUpdateResponseBo source)
		{
			var result = new ExtSt.McciIn000002Uv01Response
			{
				MCCI_IN000002UV01 =
					new Hl7MessageBuilder<ExtHl7.MCCI_IN000002UV01>(source)
					.AddHeaderInfo()
					.AddSender<ExtHl7.MCCI_MT000200UV01Sender, ExtHl7.MCCI_MT000200UV01Device>()
					.AddReceiver<ExtHl7.MCCI_MT000200UV01Receiver, ExtHl7.MCCI_MT000200UV01Device>()
					.Message
			};

			SetAck(result, source);

			return result;
		}

		private void SetAck(
			ExtSt.McciIn000002Uv01Response result,
			BoSt.Server.BaseResponseBo source)
		{
			// Exactly one acknowledgement is written, and its targetMessage id uses
			// source.MessageId as the root.
			result.MCCI_IN000002UV01.acknowledgement = new[]
			{
				new ExtHl7.MCCI_MT000200UV01Acknowledgement
				{
					typeCode = new ExtHl7.CS
					{
						code = source.AckType.ToHl7Enum()
					},
					targetMessage = new ExtHl7.MCCI_MT000200UV01TargetMessage
					{
						id = new ExtHl7.II
						{
							root = source.MessageId
						}
					},
					acknowledgementDetail = GetAckDetails(source.AckDetails)
				}
			};
		}

		private ExtHl7.MCCI_MT000200UV01AcknowledgementDetail[] GetAckDetails(System.Collections.Generic.List<BoSt.Server.AckDetailBo> ackDetails)
		{
			// A null or empty list yields null rather than an empty array, so the detail array
			// stays null. For each detail, typeCodeSpecified is forced to true. The location is
			// wrapped in an ST array only when it is non-empty; otherwise it is null.
			if (!ackDetails.IsNullOrEmpty())
			{
				return ackDetails.Select(d => new ExtHl7.MCCI_MT000200UV01AcknowledgementDetail
				{
					typeCode = d.TypeCode.ToHl7Enum(),
					typeCodeSpecified = true,
					code = new CEMapper().Map(d.CodedName),
					text = new ExtHl7.ED { Text = new[] { d.Text } },
					location = d.Location.IsNullOrEmpty() ? null : new[] { new ExtHl7.ST { Text = new[] { d.Location } } }
				}).ToArray();
			}

			return null;
		}
	}
}
