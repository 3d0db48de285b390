using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>A practice's payment provider settings (table ngweb_payment_provider_config).</summary>
    [Serializable]
    public class NGWebPaymentProviderConfigCollection : NGWebArrayList<NGWebPaymentProviderConfig>
    {
        public NGWebPaymentProviderConfigCollection() { }

        public NGWebPaymentProviderConfigCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice)
            : base(cdb, "SELECT * FROM ngweb_payment_provider_config WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", practice.Id))
        { }
    }
}
