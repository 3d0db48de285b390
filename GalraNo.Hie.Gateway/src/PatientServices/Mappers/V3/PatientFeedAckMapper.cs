using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	/// <summary>
	/// Patient Feed Ack Mapper
	/// </summary>
	public class PatientFeedAckMapper : IMapper<Hl7AckBo, PatientFeedAck>
	{
		/// <summary>
		/// Maps Hl7AckBo to PatientFeedAck
		/// </summary>
		/// <param name="source">Source value for the mapping</param>
		/// <returns>Destination value for the mapping</returns>
		public PatientFeedAck Map(Hl7AckBo source)
		{
			// Copies every acknowledgement field one to one; a null source throws here rather than
			// returning null.
			return new PatientFeedAck
			{
				AcceptAckCode = source.AcceptAckCode,
				AckTypeCode = source.AckTypeCode,
				AckTargetMessageExtension = source.AckTargetMessageExtension,
				AckDetailCode = source.AckDetailCode,
				AckDetailText = source.AckDetailText,
				CreationTime = source.CreationTime,
				InteractionId = source.InteractionId,
				IdRoot = source.IdRoot,
				IdExtension = source.IdExtension,
				ProcessingCode = source.ProcessingCode,
				ProcessingModeCode = source.ProcessingModeCode,
				ReceivingSystemOid = source.ReceivingSystemOid,
				SendingSystemOid = source.SendingSystemOid
			};
		}
	}
}
