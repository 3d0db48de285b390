/*
 * Data contract for a password reset request, holding a reset id, a URL, the person's Guid and an
 * expiry time, with no behavior.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public sealed class ResetPasswordInfo : IExtensibleDataObject
    {
        /// <summary>
        /// Holds members the serializer did not recognize, so they survive a read-then-write round
        /// trip.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        [DataMember]
        public string TempResetId
        {
            get;
            set;
        }

        [DataMember]
        public string Url
        {
            get;
            set;
        }

        [DataMember]
        public Guid PersonId
        {
            get;
            set;
        }

        [DataMember]
        public DateTime ExpiryDate
        {
            get;
            set;
        }
    }
}
