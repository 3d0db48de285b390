/*
 * Root of the maintenance data: master clearinghouses nest clearinghouses, which nest payers and
 * then external payers, while billing accounts and connection info sit beside them as flat lists.
 * Marked serializable, so the whole graph can be saved and loaded as one object.
 */
using System;

namespace GalraNo.RT.MaintenanceObject
{
    [System.Serializable]
    public class Maintenance
    {
        private InfoCollection<MasterClearinghouse> masterClearinghouses;
        private InfoCollection<BillingAccount> billingAccounts;
        private InfoCollection<ConnectionInfo> connectionInfo;
        /// <summary>
        /// All three lists start empty, so callers can add to them without null checks.
        /// </summary>
        public Maintenance()
        {
            masterClearinghouses = new InfoCollection<MasterClearinghouse>();
            billingAccounts = new InfoCollection<BillingAccount>();
            connectionInfo = new InfoCollection<ConnectionInfo>();
        }



        #region Properties

        public InfoCollection<MasterClearinghouse> MasterClearinghouses
        {
            get { return masterClearinghouses; }
            set { masterClearinghouses = value; }
        }
        public InfoCollection<BillingAccount> BillingAccounts
        {
            get { return billingAccounts; }
            set { billingAccounts = value; }
        }
        public InfoCollection<ConnectionInfo> ConnectionInfo
        {
            get { return connectionInfo; }
            set { connectionInfo = value; }
        }

        #endregion
    }
}
