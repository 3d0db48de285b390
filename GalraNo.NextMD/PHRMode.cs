namespace GalraNo.GaldaRel.PHR
{
    /// <summary>Why a health record was made: asked by the patient, or filled in ahead. No source gives values: only uniqueness matters.</summary>
    public enum PHRMode
    {
        Patient = 0,
        PrePopulate,
        /// <summary>The record went to the patient's portal chart (the PHR handler's disclosure).</summary>
        PHR
    }
}
