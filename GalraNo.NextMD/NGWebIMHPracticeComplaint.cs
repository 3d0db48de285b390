using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.InstantMedicalHistory
{
    /// <summary>An instant medical history form a practice offers (table imh_practice_complaints): a complaint of the catalogue for the practice.</summary>
    [Serializable]
    public partial class NGWebIMHPracticeComplaint : NGWebIMHComplaints
    {
        public NGWebIMHPracticeComplaint()
        {
            NXPracticeID = string.Empty;
        }

        public NGWebIMHPracticeComplaint(IDataReader reader)
            : base(reader)
        {
            NXPracticeID = Convert.ToString(reader["nx_practice_id"]);
        }

        /// <summary>The practice's form of an id.</summary>
        public NGWebIMHPracticeComplaint(ClientDatabaseConnection cdb, string id, string nxPracticeId)
            : this()
        {
            NGWebArrayList<NGWebIMHPracticeComplaint> rows = new NGWebArrayList<NGWebIMHPracticeComplaint>(cdb,
                "SELECT * FROM imh_practice_complaints WHERE row_id = @row_id AND nx_practice_id = @nx_practice_id",
                new SmartParam("@row_id", id), new SmartParam("@nx_practice_id", nxPracticeId));
            if (rows.Count > 0)
            {
                Id = rows[0].Id;
                Name = rows[0].Name;
                ParentComplaintID = rows[0].ParentComplaintID;
                Gender = rows[0].Gender;
            }
            NXPracticeID = nxPracticeId;
        }

        public string NXPracticeID { get; set; }
    }
}
