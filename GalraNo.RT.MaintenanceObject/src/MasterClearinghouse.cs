/*
 * A master clearinghouse entry that owns its list of clearinghouses.
 */
using System;

namespace GalraNo.RT.MaintenanceObject
{
    [Serializable]
    public class MasterClearinghouse : InfoItem
    {
        private InfoCollection<Clearinghouse> clearinghouses;
        public MasterClearinghouse()
        {
            // Assigns through the Clearinghouses setter, which writes the same backing field.
            Clearinghouses = new InfoCollection<Clearinghouse>();
        }

        #region Properties

        public InfoCollection<Clearinghouse> Clearinghouses
        {
            get { return clearinghouses; }
            set { clearinghouses = value; }
        }

        #endregion

    }
}
