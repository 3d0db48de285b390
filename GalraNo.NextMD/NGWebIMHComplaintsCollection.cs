using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.InstantMedicalHistory
{
    /// <summary>The instant medical history catalogue (138's PortalHandlerObjects.cs has a one-line placeholder of this class: keep this one).</summary>
    [Serializable]
    public class NGWebIMHComplaintsCollection : NGWebArrayList<NGWebIMHComplaints>, ISaveable
    {
        public NGWebIMHComplaintsCollection() { }

        /// <summary>The whole catalogue.</summary>
        public NGWebIMHComplaintsCollection(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT * FROM imh_complaints WHERE delete_ind = 'N' ORDER BY name")
        { }

        /// <summary>The catalogue's complaints a practice does not offer yet.</summary>
        public NGWebIMHComplaintsCollection(ClientDatabaseConnection cdb, string nxPracticeId)
            : base(cdb, "SELECT * FROM imh_complaints WHERE delete_ind = 'N' AND row_id NOT IN (SELECT complaint_id FROM imh_practice_complaints WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N') ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId))
        { }
    }
}
