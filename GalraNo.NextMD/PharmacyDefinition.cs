using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A pharmacy of the site's list (table pharmacy_definition), sent to each enterprise.</summary>
    [Serializable]
    public partial class PharmacyDefinition : NGWebRowObject, GalraNo.GaldaRel.Medications.IPharmacyInfo
    {
        public PharmacyDefinition()
        { }

        public PharmacyDefinition(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The enterprise a copy is sent for (the name as the processors spell it).</summary>
        public string NXEnterpiseID { get; set; }

        public string NXPracticeID { get; set; }
    }
}
