using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Medications
{
    // The renewal lists of the EMR inbox: a request reaches a user through the routing rules of the user
    // (its routing sub-category, column routing_sub_category_id); the inbox holds the requests not handled yet,
    // the archive the handled ones (handled_when), the outbox the answered ones (response_date).
    public partial class MedRenewalTransCollection
    {
        private const string SQL_PRACTICE = "SELECT * FROM nx_med_renewal WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'";

        /// <summary>The request of an id, with its medications and notes where asked.</summary>
        public MedRenewalTransCollection(ClientDatabaseConnection cdb, string renewalRequestId, bool loadChildren)
            : this(cdb, renewalRequestId)
        {
            if (!loadChildren)
                return;
            foreach (MedicationRenewalTransaction request in this)
            {
                request.LoadChildren(cdb);
                request.LoadNotes(cdb);
            }
        }

        /// <summary>The handled requests routed to the user (the archive).</summary>
        public MedRenewalTransCollection(ClientDatabaseConnection cdb, string userId, string nxPracticeId, UserRoutingRulesCollection rules)
        {
            Load(cdb, nxPracticeId, rules, " AND handled_when IS NOT NULL");
        }

        /// <summary>The requests routed to the user not handled yet; read ones and answered ones where asked.</summary>
        public MedRenewalTransCollection(ClientDatabaseConnection cdb, string userId, string nxPracticeId, UserRoutingRulesCollection rules,
            bool includeRead, bool includeReplied)
        {
            Load(cdb, nxPracticeId, rules, " AND handled_when IS NULL" + (includeRead ? string.Empty : " AND read_when IS NULL") +
                (includeReplied ? string.Empty : " AND response_date IS NULL"));
        }

        /// <summary>The answered requests routed to the user (the outbox).</summary>
        public static MedRenewalTransCollection LoadOutbox(ClientDatabaseConnection cdb, string nxPracticeId, UserRoutingRulesCollection rules)
        {
            MedRenewalTransCollection outbox = new MedRenewalTransCollection();
            outbox.Load(cdb, nxPracticeId, rules, " AND response_date IS NOT NULL");
            return outbox;
        }

        private void Load(ClientDatabaseConnection cdb, string nxPracticeId, UserRoutingRulesCollection rules, string condition)
        {
            List<string> subCategories = rules == null ? new List<string>() :
                rules.OfType<UserRoutingRule>().Select(r => r.MessageSubCategoryId).Where(id => !string.IsNullOrEmpty(id)).Distinct().ToList();
            if (subCategories.Count == 0)
                return;
            List<SmartParam> parms = new List<SmartParam> { new SmartParam("@nx_practice_id", nxPracticeId) };
            List<string> names = new List<string>();
            for (int i = 0; i < subCategories.Count; i++)
            {
                names.Add("@sub_category_" + i);
                parms.Add(new SmartParam("@sub_category_" + i, subCategories[i]));
            }
            LoadFromDatabase(cdb, SQL_PRACTICE + " AND routing_sub_category_id IN (" + string.Join(", ", names) + ")" + condition +
                " ORDER BY create_timestamp DESC", parms.ToArray());
        }

        /// <summary>Marks every request of the list deleted.</summary>
        public void MarkAllDeleted()
        {
            foreach (MedicationRenewalTransaction request in this)
                request.IsDeleted = true;
        }

        /// <summary>Saves the requests of the list marked deleted.</summary>
        public void DeleteSubset(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            foreach (MedicationRenewalTransaction request in this.Where(r => r.IsDeleted))
                request.Save(cdb, currentUser);
        }
    }
}
