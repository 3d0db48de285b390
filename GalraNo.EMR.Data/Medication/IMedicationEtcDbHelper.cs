using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The drug class look-ups of the medication maintenance search.</summary>
    public interface IMedicationEtcDbHelper
    {
        List<MedicationETCData> GetLevel2ETCsByName(string name);
        IMedicationETCData GetLevel2EtcForEtcId(int etcId);
    }
}
