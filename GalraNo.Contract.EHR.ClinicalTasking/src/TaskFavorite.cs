namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates a favorite of a given user. Each object indicates a user or group to be used when sending a task
    /// </summary>
    public class TaskFavorite
    {
        /// <summary>
        /// Gets the favorite id.
        /// </summary>
        /// <value>The favorite id.</value>
        public int FavoriteId { get; set; }
        /// <summary>
        /// Gets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; set; }
        /// <summary>
        /// Gets the type of the recipient.
        /// </summary>
        /// <value>The type of the recipient.</value>
        public TaskRecipientType RecipientType { get; set; }
    }
}
