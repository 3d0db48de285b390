using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The pharmacies changed since a time.</summary>
    [Serializable]
    public class PharmacyDefinitionCollection : NGWebArrayList<PharmacyDefinition>
    {
        public PharmacyDefinitionCollection(ClientDatabaseConnection cdb, DateTime changedSince)
            : base(cdb, "SELECT * FROM pharmacy_definition WHERE modify_timestamp > @changed_since ORDER BY modify_timestamp",
                new SmartParam("@changed_since", changedSince))
        { }
    }
}
