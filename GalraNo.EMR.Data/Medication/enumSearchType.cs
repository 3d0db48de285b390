namespace GalraNo.EMR.Data.Medication
{
    /// <summary>
    /// Which medication names a search covers. The names are those of the search dialog's radio
    /// buttons, which are parsed into this; no source gives the values.
    /// </summary>
    public enum enumSearchType
    {
        AllMedications,
        BrandMedications,
        GenericMedications
    }
}
