using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>A medication of the site's drug list (table medication_definition), sent to each enterprise.</summary>
    [Serializable]
    public class MedicationDefinition : NGWebRowObject
    {
        public MedicationDefinition()
        { }

        public MedicationDefinition(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The enterprise a copy is sent for.</summary>
        public string NXEnterpriseID { get; set; }
    }
}
