/*
 * Converts between the HL7 wire representations used in messages and the service's own model
 * values: acknowledgement codes, acknowledgement detail levels, instance identifiers, coded names,
 * and the sender, receiver and device blocks built from an assigning authority. The two
 * acknowledgement code switches are exact inverses of each other, and so are the two detail-level
 * switches, so a value survives a round trip unchanged. Sender and receiver builders both delegate
 * to ToHl7Device, which in turn uses ToInstanceIdentifier, so all three share the same device
 * shape.
 */
using System;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public static class ModelExtensions
    {
        /// <summary>
        /// Matching is exact and case-sensitive, so a lowercase code such as "ca" is not
        /// recognised; an unknown code or a null string falls through to the default and throws.
        /// </summary>
        public static AckType FromHl7Enum(this string ackType)
        {
            switch (ackType)
            {
                case "CA":
                    return AckType.AcceptContinue;
                case "CR":
                    return AckType.Continue;
                case "CE":
                    return AckType.Reject;
                case "AE":
                    return AckType.Error;
                case "AA":
                    return AckType.Accept;
                case "AR":
                    return AckType.NotAccepted;
                default:
                    throw new ArgumentOutOfRangeException("ackType");
            }
        }
       
        /// <summary>
        /// The pairing is not name-to-name: Critical becomes Full, NonCritical becomes Minimum and
        /// Full becomes Standard. ToHl7Enum for AckDetailType reverses exactly these pairs.
        /// </summary>
        public static AckDetailType AckDetailLevelFromHl7Enum(this AcknowledgementDetailType ackTypeDetail)
        {
            switch (ackTypeDetail)
            {
                case AcknowledgementDetailType.Critical:
                    return AckDetailType.Full;
                case AcknowledgementDetailType.NonCritical:
                    return AckDetailType.Minimum;
                case AcknowledgementDetailType.Full:
                    return AckDetailType.Standard;
                default:
                    throw new ArgumentOutOfRangeException("ackTypeDetail");
            }
        }
        /// <summary>
        /// Inverse of FromHl7Enum: each of the six AckType values maps back to the code it was
        /// parsed from, and any other value throws.
        /// </summary>
        public static string ToHl7Enum(this AckType ackType)
        {
            switch (ackType)
            {
                case AckType.AcceptContinue:
                    return "CA";
                case AckType.Continue:
                    return "CR";
                case AckType.Reject:
                    return "CE";
                case AckType.Error:
                    return "AE";
                case AckType.Accept:
                    return "AA";
                case AckType.NotAccepted:
                    return "AR";
                default:
                    throw new ArgumentOutOfRangeException("ackType");
            }
        }
       
        /// <summary>
        /// Reverses AckDetailLevelFromHl7Enum, so Full goes back to Critical and Standard goes back
        /// to Full.
        /// </summary>
        public static AcknowledgementDetailType ToHl7Enum(this AckDetailType @enum)
        {
            switch (@enum)
            {
                case AckDetailType.Full:
                    return AcknowledgementDetailType.Critical;
                case AckDetailType.Minimum:
                    return AcknowledgementDetailType.NonCritical;
                case AckDetailType.Standard:
                    return AcknowledgementDetailType.Full;
                default:
                    throw new ArgumentOutOfRangeException("enum");
            }
        }

        public static II ToInstanceIdentifier(this AssigningAuthorityBo oid)
        {
            // Only the root is set, so the identifier names the authority itself with no
            // extension.
            return oid == null ? null : new II() { root = oid.Oid };
        }

        /// <summary>
        /// A null id yields null, but a non-null id must carry a non-null AssigningAuthority,
        /// because its Oid is read directly.
        /// </summary>
        public static II ToInstanceIdentifier(this DomainPatientIdBo patientId)
        {
            return patientId == null ? null : new II()
            {
                root = patientId.AssigningAuthority.Oid,
                extension = patientId.PatientId
            };
        }

        public static CS ToHl7Code(this CodedName codedName)
        {
            // A new CSMapper is created on every call.
            return new CSMapper().Map(codedName);
        }

        /// <summary>
        /// With a null authority, ToInstanceIdentifier returns null, so the device's id array holds
        /// a single null entry rather than being empty.
        /// </summary>
        public static TSender ToHl7Sender<TSender, TDevice>(this AssigningAuthorityBo aa)
            where TSender : IHl7Sender, new()
            where TDevice : IHl7Device, new()
        {
            var res = new TSender();
            res.typeCode = CommunicationFunctionType.SND;
            res.Device = aa.ToHl7Device<TDevice>();
            return res;
		}
		
		/// <summary>
		/// Always returns a one-element array holding a receiver marked RCV whose device is built
		/// from the same authority.
		/// </summary>
		public static TReceiver[] ToHl7Receiver<TReceiver, TDevice>(this AssigningAuthorityBo aa)
			where TReceiver : class, IHl7Receiver, new()
			where TDevice : IHl7Device, new()
		{
			var res = new TReceiver []
			{
				new TReceiver
				{
                    typeCode = CommunicationFunctionType.RCV,
                    Device = aa.ToHl7Device<TDevice>()
                }
			};
            return res;
        }

        /// <summary>
        /// The id array always has exactly one element: the authority's root-only identifier.
        /// </summary>
        public static TDevice ToHl7Device<TDevice>(this AssigningAuthorityBo systemOid)
            where TDevice : IHl7Device, new()
        {
            var res = new TDevice();
            res.classCode = EntityClassDevice.DEV;
            res.determinerCode = "INSTANCE";
            res.id = new[] { systemOid.ToInstanceIdentifier() };
            return res;
        }
    }
}
