using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.Sig
{
    /// <summary>A sig (dosing direction): its short code and its text.</summary>
    public class SigInfo
    {
        public SigInfo(string sigKey, string sigDesc)
        {
            SigKey = sigKey;
            SigDesc = sigDesc;
        }

        public string SigKey { get; set; }
        public string SigDesc { get; set; }
    }

    public interface ISimpleSigDbHelper
    {
        List<SigInfo> GetActiveSIGList();
    }

    /// <summary>The sigs of sig_mstr.</summary>
    public class SimpleSigDbHelper : ISimpleSigDbHelper
    {
        private static readonly SimpleSigDbHelper s_instance = new SimpleSigDbHelper();
        public static ISimpleSigDbHelper Instance { get { return s_instance; } }

        /// <summary>The sigs not deleted, by code.</summary>
        public List<SigInfo> GetActiveSIGList()
        {
            List<SigInfo> sigs = new List<SigInfo>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT sig_key, sig_desc FROM sig_mstr WHERE delete_ind = @delete_ind ORDER BY sig_key",
                client, new SmartParam("@delete_ind", "N")))
            {
                foreach (SmartRow row in table)
                    sigs.Add(new SigInfo(row["sig_key"].GetString(), row["sig_desc"].GetString()));
            }
            return sigs;
        }
    }
}
