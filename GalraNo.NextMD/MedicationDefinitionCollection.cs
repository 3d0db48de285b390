using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>The medication definitions changed since a time.</summary>
    [Serializable]
    public class MedicationDefinitionCollection : NGWebArrayList<MedicationDefinition>
    {
        public MedicationDefinitionCollection(ClientDatabaseConnection cdb, DateTime changedSince)
            : base(cdb, "SELECT * FROM medication_definition WHERE modify_timestamp > @changed_since ORDER BY modify_timestamp",
                new SmartParam("@changed_since", changedSince))
        { }
    }
}
