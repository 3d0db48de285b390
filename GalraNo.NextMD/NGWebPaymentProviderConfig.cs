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
    /// partial here): the provider, the payment methods accepted, the certificate and the provider's settings
    /// (table ngweb_payment_provider_config).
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

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NX_PRACTICE_ID": NXPracticeId = Convert.ToString(val); return true;
                case "MERCHANT_ACCOUNT_NUMBER": MerchantAccountNumber = Convert.ToString(val); return true;
                case "PAYMENT_PROVIDER_ID": PaymentProviderId = Convert.ToString(val); return true;
                case "PAYMENT_METHODS": PaymentMethods = val == null ? AcceptedPaymentMethods.None : (AcceptedPaymentMethods)Convert.ToInt32(val); return true;
                case "CERTIFICATE_ID": CertificateId = Convert.ToString(val); return true;
                case "ATTRIBUTE1": Attribute1 = Convert.ToString(val); return true;
                case "ATTRIBUTE2": Attribute2 = Convert.ToString(val); return true;
                case "ATTRIBUTE3": Attribute3 = Convert.ToString(val); return true;
                case "ATTRIBUTE4": Attribute4 = Convert.ToString(val); return true;
                case "ATTRIBUTE5": Attribute5 = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM ngweb_payment_provider_config WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO ngweb_payment_provider_config (row_id, nx_practice_id, payment_provider_id, merchant_account_number, payment_methods, certificate_id, " +
                "attribute1, attribute2, attribute3, attribute4, attribute5, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @payment_provider_id, @merchant_account_number, @payment_methods, @certificate_id, " +
                "@attribute1, @attribute2, @attribute3, @attribute4, @attribute5, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE ngweb_payment_provider_config SET nx_practice_id = @nx_practice_id, payment_provider_id = @payment_provider_id, merchant_account_number = @merchant_account_number, " +
                "payment_methods = @payment_methods, certificate_id = @certificate_id, attribute1 = @attribute1, attribute2 = @attribute2, attribute3 = @attribute3, " +
                "attribute4 = @attribute4, attribute5 = @attribute5, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NXPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@payment_provider_id", PaymentProviderId ?? string.Empty));
            parms.Add(new SmartParam("@merchant_account_number", MerchantAccountNumber ?? string.Empty));
            parms.Add(new SmartParam("@payment_methods", (int)PaymentMethods));
            parms.Add(new SmartParam("@certificate_id", CertificateId ?? string.Empty));
            parms.Add(new SmartParam("@attribute1", Attribute1 ?? string.Empty));
            parms.Add(new SmartParam("@attribute2", Attribute2 ?? string.Empty));
            parms.Add(new SmartParam("@attribute3", Attribute3 ?? string.Empty));
            parms.Add(new SmartParam("@attribute4", Attribute4 ?? string.Empty));
            parms.Add(new SmartParam("@attribute5", Attribute5 ?? string.Empty));
            return parms.ToArray();
        }
    }
}
