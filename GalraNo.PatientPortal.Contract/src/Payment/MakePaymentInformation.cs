/*
 * Bundles everything needed to make a payment, namely the statement, payment provider, basic
 * demographics, addresses and email addresses, into one serializable contract.
 */
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.Statement;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Payment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class MakePaymentInformation : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members
        /// <summary>
        /// Implemented explicitly, so it is reachable only through an IExtensibleDataObject
        /// reference, yet the serializer still round-trips unknown members through it.
        /// </summary>
        System.Runtime.Serialization.ExtensionDataObject IExtensibleDataObject.ExtensionData { get; set; }
        #endregion

        [DataMember]
        public StatementDetail StatementInfo { get; set; }

        [DataMember]
        public PaymentProvider PaymentProviderInfo { get; set; }

        [DataMember]
        public BasicDemographicDetails UserDetailInfo { get; set; }

        /// <summary>
        /// Either array is null when the sender omits it.
        /// </summary>
        [DataMember]
        public Address[] AddressesInfo { get; set; }

        [DataMember]
        public EmailAddress[] PersonEmailInfo { get; set; }
    }
}
