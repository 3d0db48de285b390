using System;
using GalraNo.GaldaRel;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.Practice
{
    /// <summary>The persons waiting to be enrolled (status pending), oldest first.</summary>
    [Serializable]
    public class NextMDPersonToAutoEnrollCollection : NGWebArrayList<NextMDPersonToAutoEnroll>
    {
        public NextMDPersonToAutoEnrollCollection(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT * FROM ngweb_auto_enroll WHERE status = 0 ORDER BY create_timestamp")
        { }
    }
}
