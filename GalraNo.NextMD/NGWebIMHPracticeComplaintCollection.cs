using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.InstantMedicalHistory
{
    /// <summary>The instant medical history forms of a practice (138's PortalHandlerObjects.cs has a one-line placeholder of this class: keep this one).</summary>
    [Serializable]
    public class NGWebIMHPracticeComplaintCollection : NGWebArrayList<NGWebIMHPracticeComplaint>, ISaveable
    {
        public NGWebIMHPracticeComplaintCollection() { }

        public NGWebIMHPracticeComplaintCollection(ClientDatabaseConnection cdb, string nxPracticeId)
            : base(cdb, "SELECT * FROM imh_practice_complaints WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@nx_practice_id", nxPracticeId))
        {
            NxPracticeId = nxPracticeId;
        }

        public string NxPracticeId { get; set; }

        /// <summary>
        /// Saves every form, telling the progress callback the percent done after each; false at the first form
        /// that can't be saved or where the callback answers false.
        /// </summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser, Func<int, string, bool> progress)
        {
            for (int i = 0; i < Count; i++)
            {
                this[i].NXPracticeID = NxPracticeId;
                if (!this[i].Save(cdb, currentUser))
                {
                    LastErrorMessage = this[i].LastErrorMessage;
                    return false;
                }
                if (progress != null && !progress((i + 1) * 100 / Count, this[i].Name))
                    return false;
            }
            return true;
        }

        /// <summary>Sends the practice's forms to the portal.</summary>
        public void Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            foreach (NGWebIMHPracticeComplaint complaint in this)
                complaint.Export(cdb, currentUser);
        }
    }
}
