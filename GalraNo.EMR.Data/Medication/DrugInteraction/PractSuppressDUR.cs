using System;

namespace GalraNo.EMR.Data.Medication.DrugInteraction
{
    /// <summary>
    /// One practice-level DUR suppression row: its id and up to four key values whose meaning depends
    /// on the DUR type (for drug-allergy: hicl_seqno, allergy id, allergy type, intolerance flag "I").
    /// </summary>
    public class PractSuppressDUR
    {
        public Guid UniqID { get; set; }
        public string DURId1 { get; set; }
        public string DURId2 { get; set; }
        public string DURId3 { get; set; }
        public string DURId4 { get; set; }
    }
}
