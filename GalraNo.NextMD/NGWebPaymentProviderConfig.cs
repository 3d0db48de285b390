using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>
    /// A practice's settings for a payment provider (138 declares the same class in PortalHandlerObjects.cs:
    /// partial here): the provider, the payment methods accepted, the certificate and the provider's settings.
    /// </summary>
    public partial class NGWebPaymentProviderConfig : NGWebObject
    {
        public NGWebPaymentProviderConfig() { }

        public NGWebPaymentProviderConfig(IDataReader reader)
            : base(reader)
        { }

        /// <summary>A new configuration of a practice for a provider.</summary>
        public NGWebPaymentProviderConfig(GaldaRelPractice practice, NGWebPaymentProvider provider)
        {
            NXPracticeId = practice.Id;
            PaymentProviderId = provider.Id;
        }

        public string PaymentProviderId { get; set; }
        public AcceptedPaymentMethods PaymentMethods { get; set; }
        public string CertificateId { get; set; }
        public string Attribute1 { get; set; }
        public string Attribute2 { get; set; }
        public string Attribute3 { get; set; }
        public string Attribute4 { get; set; }
        public string Attribute5 { get; set; }
    }
}
