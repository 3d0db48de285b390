/*
 * Reads an MCCI_IN000002UV01 acknowledgement message back into a create-or-update response object.
 * Header fields are copied first, then the first acknowledgement's type code and detail entries.
 * GetAckDetail converts each detail entry into an AckDetailBo. Fields whose source values are null
 * or empty keep the defaults of the new response object.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
	using System.Linq;

	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.Extensions;
	using GalraNo.Hie.PatientServices.Core.Mappers.Hl7;

	using ExtSt = GalraNo.Hie.ExternalServiceTypes;
	using BoSt = GalraNo.Hie.Model.PatientServices;

	public class CreateOrUpdateResponseBoMapper : NullAwareMapper<ExtSt.McciIn000002Uv01Response, BoSt.Server.CreateOrUpdateResponseBo>
	{
		protected override BoSt.Server.CreateOrUpdateResponseBo MapInternal(ExtSt.McciIn000002Uv01Response source)
		{
			var result = new BoSt.Server.CreateOrUpdateResponseBo();

			var msg = source.MCCI_IN000002UV01;
			if (msg.id != null)
			{
				result.MessageId = msg.id.root;
			}

			// Only the first receiver's device supplies ReceivingSystemId.
			if (!msg.Receiver.IsNullOrEmpty())
			{
				result.ReceivingSystemId = msg.Receiver[0].Device.GetDeviceOid();
			}

			if (msg.Sender != null)
			{
				result.SendingSystemId = msg.Sender.Device.GetDeviceOid();
			}

			if (msg.acknowledgement != null)
			{
				// Only the first acknowledgement is read and any further ones are ignored. Once it
				// exists, AckDetails is assigned a new list with one entry per detail.
				var ack = msg.acknowledgement.ToListOrEmpty().FirstOrDefault();
				if (ack != null)
				{
					// A missing or empty type code leaves AckType at its default instead of
					// converting an empty string.
					if (ack.typeCode != null && !string.IsNullOrEmpty(ack.typeCode.code))
					{
						result.AckType = ack.typeCode.code.FromHl7Enum();
					}

					result.AckDetails = ack.acknowledgementDetail.ToListOrEmpty().Select(GetAckDetail).ToList();
				}
			}

			return result;
		}

		private static BoSt.Server.AckDetailBo GetAckDetail(ExtSt.Hl7.MCCI_MT000200UV01AcknowledgementDetail ackDetail)
		{
			var result = new BoSt.Server.AckDetailBo();

			if (ackDetail.code != null)
			{
				// The coded name is built part by part, and each part is set only when its HL7
				// value is non-empty. It is attached only when IsEmpty is false, so a code whose
				// code, displayName and codeSystem are all empty leaves CodedName unset.
				var codedName = new BoSt.CodedName();
				if (!string.IsNullOrEmpty(ackDetail.code.code))
				{
					codedName.Code = ackDetail.code.code;
				}

				if (!string.IsNullOrEmpty(ackDetail.code.displayName))
				{
					codedName.Name = ackDetail.code.displayName;
				}

				if (!string.IsNullOrEmpty(ackDetail.code.codeSystem))
				{
					codedName.System = ackDetail.code.codeSystem;
				}

				if (!codedName.IsEmpty)
				{
					result.CodedName = codedName;
				}
			}

			if (ackDetail.location != null)
			{
				// Only the first location and its first text string are used. An empty string is
				// skipped and leaves Location unset.
				var loc = ackDetail.location.FirstOrDefault();
				if (loc != null && !loc.Text.IsNullOrEmpty() && !string.IsNullOrEmpty(loc.Text.FirstOrDefault()))
				{
					result.Location = loc.Text.FirstOrDefault();
				}
			}

			var txt = ackDetail.text;
			// As with location, only the first non-empty text string is copied.
			if (txt != null && !txt.Text.IsNullOrEmpty() && !string.IsNullOrEmpty(txt.Text.FirstOrDefault()))
			{
				result.Text = txt.Text.FirstOrDefault();
			}

			// The type code is converted unconditionally, unlike the other detail fields, which
			// are guarded.
			result.TypeCode = ackDetail.typeCode.AckDetailLevelFromHl7Enum();

			return result;
		}
	}
}
