using System;

namespace GalraNo.RT.MaintenanceObject
{
    /// <summary>
    /// Base of every item kept in an InfoCollection: the Id that Exists and Item search by.
    /// </summary>
    [Serializable]
    public class InfoItem : iInfoItem
    {
        private string id;

        public InfoItem()
        {
            id = string.Empty;
        }

        #region Properties

        public string Id
        {
            get { return id; }
            set { id = value; }
        }

        #endregion
    }
}
