namespace GalraNo.Dialogs.PharmacyDownload.Data
{
    /// <summary>
    /// Indicator tied to a field value while updating
    /// after a pharmacy download
    /// </summary>
    public enum DownloadPharmacyIndicatorEnum
    {
        /// <summary>
        /// One of the downloaded values for a pharmacy
        /// doesn't match anything known about that pharmacy
        /// </summary>
        Unknown = 0, 

        /// <summary>
        /// The pharmacy, as downloaded, is expired
        /// </summary>
        Expired,
        
        /// <summary>
        /// The pharmacy is not already mapped in the system to a pharmacy
        /// in EMR, therefore it can be mapped
        /// </summary>
        CanBeMapped, 
        
        /// <summary>
        /// The pharmacy is already mapped in the system to a pharmacy
        /// in EMR and the system data is up to date.
        /// </summary>
        AlreadyMappedInSystem,
        
        /// <summary>
        /// There is no mapping of the pharmacy in EMR, currently,
        /// so this pharmacy can be added
        /// </summary>
        NewToSystem,
        
        /// <summary>
        /// The downloaded pharmacy matches a pharmacy that we currently
        /// have in the system, but that pharmacy is hidden.  To map it,
        /// we must unhide the pharmacy
        /// </summary>
        MatchesHiddenPharmacy,
        
        /// <summary>
        /// The downloaded pharmacy matches more than one pharmacy in the system
        /// When this occurs, we won't attempt to do any old auto-mapping stuff
        /// and instead will leave the pharmacies alone.
        /// </summary>
        MultipleMatchingPharmacies,
        
        /// <summary>
        /// The downloaded pharmacy matched a system pharmacy that's already
        /// been used in matching.
        /// </summary>
        MatchesAnotherDownloadedPharm,

        // The names the indicator is set under when matches are sorted out (DownloadPharmacy.SetIndicator).
        MatchesMultiplePharmacies = MultipleMatchingPharmacies,

        PossibleDuplicate = CanBeMapped,
    }
}
