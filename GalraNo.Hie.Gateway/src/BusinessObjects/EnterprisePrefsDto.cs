namespace GalraNo.Hie.Gateway.BusinessObjects
{
    /// <summary>
    ///     business class to hold a representation of enterprise preferences
    /// </summary>
    public class EnterprisePrefsDto
    {
        public string EnterpriseID { get; set; }

        /// <summary>
        /// Nullable because an enterprise may have no external id.
        /// </summary>
        public int? ExternalID { get; set; }

        public bool EnterpriseChartInd { get; set; }
    }
}
