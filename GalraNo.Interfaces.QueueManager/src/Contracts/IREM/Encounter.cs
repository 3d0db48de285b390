/*
 * Data holder for an encounter's id and admit date, both kept as strings.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class Encounter
    {
        #region constructors

        public Encounter()
        {
            // Both start empty rather than null until a caller sets them.
            this.AdmitDate = string.Empty;
            this.Id = string.Empty;
        }

        #endregion

        #region properties

        public string AdmitDate { get; set; }
        public string Id { get; set; }

        #endregion properties

    }
}
