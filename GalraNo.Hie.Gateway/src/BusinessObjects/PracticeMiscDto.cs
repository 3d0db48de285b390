namespace GalraNo.Hie.Gateway.BusinessObjects
{
	/// <summary>
	/// business class to hold a representation of practice misc table
	/// </summary>
    internal class PracticeMiscDto
    {
        #region Properties

        /// <summary>
        /// Nullable because a practice may lack an external id.
        /// </summary>
        internal int? ExternalID { get; set; }

        internal string PracticeID { get; set; }

        #endregion
    }
}
