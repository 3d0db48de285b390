using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    // The assignments (table template_assignment) the template screens list: one by id, a patient's in a
    // state, and the work lists of the EMR inbox, where an assignment reaches a user through the routing rules
    // (its routing sub-category, column routing_sub_category_id) and stands in a state (column current_state).
    public partial class GaldaRelTemplateAssignmentCollection
    {
        private const string SQL_SELECT = "SELECT * FROM template_assignment WHERE delete_ind = 'N'";

        public GaldaRelTemplateAssignmentCollection()
        { }

        /// <summary>The assignment of an id.</summary>
        public GaldaRelTemplateAssignmentCollection(ClientDatabaseConnection cdb, string assignmentId)
            : base(cdb, "SELECT * FROM template_assignment WHERE row_id = @row_id", new SmartParam("@row_id", assignmentId ?? string.Empty))
        { }

        /// <summary>The patient's assignments in a state.</summary>
        public GaldaRelTemplateAssignmentCollection(ClientDatabaseConnection cdb, GaldaRelPatient patient, GaldaRelTemplateState state)
            : base(cdb, SQL_SELECT + " AND person_id = @person_id AND current_state = @current_state ORDER BY create_timestamp",
                new SmartParam("@person_id", patient.Id), new SmartParam("@current_state", (int)state))
        { }

        /// <summary>The patient's assignments at a practice in a state.</summary>
        public GaldaRelTemplateAssignmentCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice, string personId, GaldaRelTemplateState state)
            : base(cdb, SQL_SELECT + " AND nx_practice_id = @nx_practice_id AND person_id = @person_id AND current_state = @current_state ORDER BY create_timestamp",
                new SmartParam("@nx_practice_id", practice.Id), new SmartParam("@person_id", personId ?? string.Empty), new SmartParam("@current_state", (int)state))
        { }

        /// <summary>The practice's assignments routed to the user's rules.</summary>
        public GaldaRelTemplateAssignmentCollection(ClientDatabaseConnection cdb, string nxPracticeId, string userId, UserRoutingRulesCollection rules)
        {
            LoadRouted(cdb, nxPracticeId, rules == null ? new List<UserRoutingRule>() : rules.OfType<UserRoutingRule>().ToList(), null);
        }

        /// <summary>The practice's assignments in the states given, routed to the rule.</summary>
        public GaldaRelTemplateAssignmentCollection(ClientDatabaseConnection cdb, string nxPracticeId, GaldaRelTemplateState[] states, UserRoutingRule rule)
        {
            LoadRouted(cdb, nxPracticeId, rule == null ? new List<UserRoutingRule>() : new List<UserRoutingRule> { rule }, states);
        }

        private void LoadRouted(ClientDatabaseConnection cdb, string nxPracticeId, List<UserRoutingRule> rules, GaldaRelTemplateState[] states)
        {
            List<string> subCategories = rules.Select(r => r.MessageSubCategoryId).Where(id => !string.IsNullOrEmpty(id)).Distinct().ToList();
            if (subCategories.Count == 0)
                return;
            List<SmartParam> parms = new List<SmartParam> { new SmartParam("@nx_practice_id", nxPracticeId) };
            List<string> names = new List<string>();
            for (int i = 0; i < subCategories.Count; i++)
            {
                names.Add("@sub_category_" + i);
                parms.Add(new SmartParam("@sub_category_" + i, subCategories[i]));
            }
            string stateCondition = states == null || states.Length == 0 ? string.Empty
                : " AND current_state IN (" + string.Join(", ", states.Select(s => ((int)s).ToString())) + ")";
            LoadFromDatabase(cdb, SQL_SELECT + " AND nx_practice_id = @nx_practice_id AND routing_sub_category_id IN (" + string.Join(", ", names) + ")" +
                stateCondition + " ORDER BY create_timestamp", parms.ToArray());
        }

        /// <summary>Orders the assignments by the patient's last, then first name.</summary>
        public void SortByPatientName()
        {
            Sort((a, b) =>
            {
                int c = string.Compare(a.PatientLastName, b.PatientLastName, StringComparison.OrdinalIgnoreCase);
                return c != 0 ? c : string.Compare(a.PatientFirstName, b.PatientFirstName, StringComparison.OrdinalIgnoreCase);
            });
        }
    }
}
