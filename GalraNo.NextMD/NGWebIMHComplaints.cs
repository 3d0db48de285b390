using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.InstantMedicalHistory
{
    /// <summary>One complaint (form) of the instant medical history catalogue, under its parent complaint (-1 at the top).</summary>
    [Serializable]
    public class NGWebIMHComplaints : NGWebObject
    {
        public NGWebIMHComplaints()
        {
            ParentComplaintID = -1;
            Gender = string.Empty;
        }

        public NGWebIMHComplaints(IDataReader reader)
            : base(reader)
        {
            ParentComplaintID = reader["parent_complaint_id"] is DBNull ? -1 : Convert.ToInt32(reader["parent_complaint_id"]);
            Gender = Convert.ToString(reader["gender"]);
        }

        /// <summary>The complaint of a form id (table imh_complaints).</summary>
        public NGWebIMHComplaints(ClientDatabaseConnection cdb, string imhFormId)
            : this()
        {
            NGWebArrayList<NGWebIMHComplaints> rows = new NGWebArrayList<NGWebIMHComplaints>(cdb, "SELECT * FROM imh_complaints WHERE row_id = @row_id",
                new SmartParam("@row_id", imhFormId));
            if (rows.Count > 0)
            {
                Id = rows[0].Id;
                Name = rows[0].Name;
                ParentComplaintID = rows[0].ParentComplaintID;
                Gender = rows[0].Gender;
            }
        }

        public int ParentComplaintID { get; set; }

        /// <summary>The gender the form is for (empty for both).</summary>
        public string Gender { get; set; }
    }
}
