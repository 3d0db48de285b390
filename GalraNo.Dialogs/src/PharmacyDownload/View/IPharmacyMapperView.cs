namespace GalraNo.Dialogs.PharmacyDownload.View
{
    using PharmacyData = GalraNo.EMR.Data.Medication.PharmacyData;

    /// <summary>
    /// Each prompt returns the user's answer, so the caller can leave the existing mapping or
    /// hidden state alone when it is false.
    /// </summary>
    public interface IPharmacyMapperView : IView
    {
        /// <summary>
        /// Prompts the user to remap a pharmacy from one system pharmacy
        /// to another
        /// </summary>
        bool PromptForPharmacyRemap(PharmacyData pdErxPharmacy, PharmacyData pdExistingSystemMapping, PharmacyData pdNewSystemMapping);

        /// <summary>
        /// Prompts the user to unhide a pharmacy
        /// </summary>
        bool PromptUserToUnhidePharmacy(PharmacyData pdSystemPharmacy);
    }
}
