/*
 * Declares a WCF contract whose two operations are one-way, so callers get no reply, and which
 * allows but does not require queued delivery; also declares EventType as a data contract enum.
 */
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.Hie.PatientServices.Core.Contracts
{
	[DeliveryRequirements(QueuedDeliveryRequirements = QueuedDeliveryRequirementsMode.Allowed)]
	[ServiceContract]
	public interface INotificationService
	{
		[OperationContract(IsOneWay = true)]
		void ProcessEvent(PixManagerEvent @event);

		[OperationContract(IsOneWay = true)]
		void NotifySubscriber(SubscriberEvent @event);
	}

	[DataContract]
	public enum EventType
	{
		[EnumMember]
		Create,
		[EnumMember]
		Update,
		[EnumMember]
		Merge,
		[EnumMember]
		LinkIds
	}
}
