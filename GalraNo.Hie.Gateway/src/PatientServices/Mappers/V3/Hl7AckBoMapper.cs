/*
 * Flattens an HL7 v3 MCCI acknowledgement message into a flat acknowledgement business object. Map
 * creates a fresh object in a field, and the private helpers each write one or more of its
 * properties. They skip any source element that is null or has an empty code or root, so absent
 * values keep their defaults. Only the first acknowledgement and the first receiver are read.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	public class Hl7AckBoMapper : IMapper<MCCI_IN000002UV01, Hl7AckBo>
	{
		/// <summary>
		/// Replaced on each Map call. The helpers write into it, so they are valid only during Map.
		/// </summary>
		private Hl7AckBo ackBo;

		public Hl7AckBo Map(MCCI_IN000002UV01 source)
		{
			ackBo = new Hl7AckBo();
			MapTransmissionWrapper(source);
			return ackBo;
		}

		private void MapTransmissionWrapper(MCCI_IN000002UV01 source)
		{
			// The check here covers only the II object; its root is tested inside GetMessageId.
			if (source.id != null) GetMessageId(source.id);
			if (source.creationTime != null) GetCreationTime(source.creationTime);
			if (source.interactionId != null) GetInteractionId(source.interactionId);
			if (source.processingCode != null) GetProcessingCode(source.processingCode);
			if (source.processingModeCode != null) GetProcessingModeCode(source.processingModeCode);
			if (source.acceptAckCode != null) GetAcceptAckCode(source.acceptAckCode);
			if (source.receiver != null) GetReceiver(source.receiver);
			if (source.sender != null) GetSender(source.sender);
			if (source.acknowledgement != null) GetAcknowledgements(source.acknowledgement);
		}

		private void GetAcknowledgements(MCCI_MT000200UV01Acknowledgement[] acknowledgements)
		{
			if (acknowledgements.Length > 0) GetAcknowledgement(acknowledgements[0]);
		}

		private void GetAcknowledgement(MCCI_MT000200UV01Acknowledgement acknowledgement)
		{
			if (acknowledgement.typeCode != null && !string.IsNullOrEmpty(acknowledgement.typeCode.code))
			{
				ackBo.AckTypeCode = acknowledgement.typeCode.code;
			}
			if (acknowledgement.targetMessage != null) GetAckTargetExtension(acknowledgement.targetMessage);
			if (acknowledgement.acknowledgementDetail != null) GetAckDetail(acknowledgement.acknowledgementDetail);
		}

		/// <summary>
		/// All detail texts are joined with no separator, so details with texts a, b and c give
		/// abc. For codes, the last non-empty one wins. AckDetailText becomes empty when no detail
		/// has text.
		/// </summary>
		private void GetAckDetail(MCCI_MT000200UV01AcknowledgementDetail[] ackDetail)
		{
			var detailText = string.Empty;
			foreach (var ack in ackDetail)
			{
				if (ack.text != null) detailText += GetAckDetailText(ack.text);
				if (ack.code != null) GetAckDetailCode(ack.code);
			}
			ackBo.AckDetailText = detailText;
		}

		private void GetAckDetailCode(CE detailCode)
		{
			if (!string.IsNullOrEmpty(detailCode.code))
			{
				ackBo.AckDetailCode = detailCode.code;
			}
		}

		private string GetAckDetailText(ED detailText)
		{
			var text = string.Empty;
			foreach (var item in detailText.Text)
			{
				text += item;
			}
			return text;
		}

		private void GetAckTargetExtension(MCCI_MT000200UV01TargetMessage targetMessage)
		{
			// The target message's id root, not its extension, is what gets stored here.
			if (targetMessage.id != null&& !string.IsNullOrEmpty(targetMessage.id.root))
			{
				ackBo.AckTargetMessageExtension = targetMessage.id.root;
			}
		}

		private void GetSender(MCCI_MT000200UV01Sender sender)
		{
			if (sender.device != null && sender.device.id != null) ackBo.SendingSystemOid = GetSystemOid(sender.device.id);
		}

		private void GetReceiver(MCCI_MT000200UV01Receiver[] receivers)
		{
			if (receivers.Length > 0) GetReceiving(receivers[0]);
		}

		private void GetReceiving(MCCI_MT000200UV01Receiver receiver)
		{
			if (receiver.device != null && receiver.device.id != null) ackBo.ReceivingSystemOid = GetSystemOid(receiver.device.id);
		}

		/// <summary>
		/// Returns the first id's root, or an empty string when the array is empty or that root is
		/// empty. Later ids are never consulted.
		/// </summary>
		private string GetSystemOid(II[] id)
		{
			var oth = string.Empty;
			if (id.Length > 0 && !string.IsNullOrEmpty(id[0].root))
			{
				oth = id[0].root;
			}
			return oth;
		}

		private void GetAcceptAckCode(CS acceptAckCode)
		{
			if (!string.IsNullOrEmpty(acceptAckCode.code))
			{
				ackBo.AcceptAckCode = acceptAckCode.code;
			}
		}

		private void GetProcessingModeCode(CS processingModeCode)
		{
			if (!string.IsNullOrEmpty(processingModeCode.code))
			{
				ackBo.ProcessingModeCode = processingModeCode.code;
			}
		}

		private void GetProcessingCode(CS processingCode)
		{
			if (!string.IsNullOrEmpty(processingCode.code))
			{
				ackBo.ProcessingCode = processingCode.code;
			}
		}

		private void GetInteractionId(II interactionId)
		{
			if (!string.IsNullOrEmpty(interactionId.root))
			{
				ackBo.InteractionId = interactionId.root;
			}
		}

		private void GetCreationTime(TS creationTime)
		{
			if (!string.IsNullOrEmpty(creationTime.value))
			{
				ackBo.CreationTime = creationTime.value;
			}
		}

		private void GetMessageId(II id)
		{
			// The extension is copied only together with a non-empty root, and it may itself be
			// null.
			if (!(string.IsNullOrEmpty(id.root)))
			{
				ackBo.IdRoot = id.root;
				ackBo.IdExtension = id.extension;
			}
		}
	}
}
