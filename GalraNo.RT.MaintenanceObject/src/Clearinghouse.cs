/*
 * A clearinghouse entry inside a master clearinghouse, holding a batch flag that defaults to false
 * and its own payer list, created empty so payers can be added at once.
 */
using System;

namespace GalraNo.RT.MaintenanceObject
{
    [Serializable]
    public class Clearinghouse : InfoItem
    {
        private bool batch;
        private InfoCollection<Payer> payers;

        public Clearinghouse()
        {
            payers = new InfoCollection<Payer>();
        }

        #region Properties        

        public bool Batch
        {
            get { return batch; }
            set { batch = value; }
        }

        public InfoCollection<Payer> Payers
        {
            get { return payers; }
            set { payers = value; }
        }
        #endregion
    }
}
