/*
 * Practice and ExternalPayer add nothing to InfoItem; Payer also owns a list of external payers.
 */
namespace GalraNo.RT.MaintenanceObject
{
    [System.Serializable]
    public class Practice : InfoItem
    {
    }

    [System.Serializable]
    public class ExternalPayer : InfoItem
    {
    }

    [System.Serializable]
    public class Payer : InfoItem
    {
        private InfoCollection<ExternalPayer> externalPayers = null;

        /// <summary>
        /// The list is created here, so ExternalPayers is non-null unless its setter is given null.
        /// </summary>
        public Payer()
        {
            externalPayers = new InfoCollection<ExternalPayer>();
        }

        #region Properties

        public InfoCollection<ExternalPayer> ExternalPayers
        {
            get { return externalPayers; }
            set { externalPayers = value; }
        }
        #endregion
    }
}
