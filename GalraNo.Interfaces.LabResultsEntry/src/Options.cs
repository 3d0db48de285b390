namespace GalraNo.Interfaces.LabResultsEntry
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Linq;
    using System.Windows.Forms;
    using GalraNo.Interfaces.LabResultsEntry.Contracts;

    /// <summary>
    /// The auto-match options: the rules (each the order number and one or more patient fields) kept in the
    /// lab configuration file. Rules are added from the field check boxes, removed from the list, and
    /// written back (ConfigMgr.SetAutoMatchPref) on OK. While no configuration file is set the built-in
    /// rules are shown and OK cannot write them. (The holding tank, 146, opens it; its own source was not
    /// in the repo, so it is written from ConfigMgr's auto-match functions.)
    /// </summary>
    public class Options : Form
    {
        private static readonly KeyValuePair<string, AutoMatchCriteria.AutoMatchCriterionTypes>[] Fields =
        {
            new KeyValuePair<string, AutoMatchCriteria.AutoMatchCriterionTypes>(AutoMatchCriteria.MATCH_PERSON, AutoMatchCriteria.AutoMatchCriterionTypes.MatchPerson),
            new KeyValuePair<string, AutoMatchCriteria.AutoMatchCriterionTypes>(AutoMatchCriteria.MATCH_SSN, AutoMatchCriteria.AutoMatchCriterionTypes.MatchSSN),
            new KeyValuePair<string, AutoMatchCriteria.AutoMatchCriterionTypes>(AutoMatchCriteria.MATCH_DOB, AutoMatchCriteria.AutoMatchCriterionTypes.MatchDOB),
            new KeyValuePair<string, AutoMatchCriteria.AutoMatchCriterionTypes>(AutoMatchCriteria.MATCH_NAME, AutoMatchCriteria.AutoMatchCriterionTypes.MatchName),
            new KeyValuePair<string, AutoMatchCriteria.AutoMatchCriterionTypes>(AutoMatchCriteria.MATCH_PHONE, AutoMatchCriteria.AutoMatchCriterionTypes.MatchPhone),
        };

        private readonly ListBox rulesList = new ListBox { Location = new Point(12, 12), Size = new Size(360, 120) };
        private readonly List<CheckBox> fieldBoxes = new List<CheckBox>();
        private readonly List<AutoMatchCriteria> rules = new List<AutoMatchCriteria>();

        public Options()
        {
            Text = "Lab Auto Match Options";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new Size(384, 260);
            Controls.Add(rulesList);

            int y = 140;
            foreach (var field in Fields)
            {
                var box = new CheckBox { Text = field.Key, Tag = field.Value, Location = new Point(12, y), AutoSize = true };
                fieldBoxes.Add(box);
                Controls.Add(box);
                y += 20;
            }

            var add = new Button { Text = "Add", Location = new Point(216, 140) };
            var remove = new Button { Text = "Remove", Location = new Point(297, 140) };
            var ok = new Button { Text = "OK", Location = new Point(216, 228) };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(297, 228) };
            add.Click += (s, e) => AddRule(CheckedCriteria());
            remove.Click += (s, e) => { if (rulesList.SelectedIndex >= 0) { rules.RemoveAt(rulesList.SelectedIndex); ShowRules(); } };
            ok.Click += (s, e) => { if (Save()) { DialogResult = DialogResult.OK; Close(); } };
            Controls.AddRange(new Control[] { add, remove, ok, cancel });
            CancelButton = cancel;

            rules.AddRange(Load());
            ShowRules();
        }

        /// <summary>The rules shown.</summary>
        public IList<AutoMatchCriteria> Rules => rules.AsReadOnly();

        /// <summary>The text of a rule as the list shows it: its field names, order number first.</summary>
        public static string Describe(AutoMatchCriteria rule)
        {
            var names = new List<string> { AutoMatchCriteria.MATCH_ORDER };
            names.AddRange(Fields.Where(f => rule & f.Value).Select(f => f.Key));
            return string.Join(", ", names.ToArray());
        }

        /// <summary>Adds a rule of the order number and those fields; false (nothing added) for none or a rule already there.</summary>
        public bool AddRule(AutoMatchCriteria.AutoMatchCriterionTypes fields)
        {
            var rule = new AutoMatchCriteria(AutoMatchCriteria.DEFAULT_NAME + (rules.Count + 1),
                                             AutoMatchCriteria.AutoMatchCriterionTypes.MatchOrder | fields);
            if (!rule.IsValid || rules.Any(r => r == rule))
            {
                return false;
            }

            rules.Add(rule);
            ShowRules();
            return true;
        }

        private AutoMatchCriteria.AutoMatchCriterionTypes CheckedCriteria()
        {
            AutoMatchCriteria.AutoMatchCriterionTypes fields = 0;
            foreach (var box in fieldBoxes.Where(b => b.Checked))
            {
                fields |= (AutoMatchCriteria.AutoMatchCriterionTypes)box.Tag;
            }
            return fields;
        }

        private void ShowRules()
        {
            rulesList.Items.Clear();
            foreach (var rule in rules)
            {
                rulesList.Items.Add(Describe(rule));
            }
        }

        private static IEnumerable<AutoMatchCriteria> Load()
        {
            ArrayList stored = string.IsNullOrEmpty(ConfigMgr.ConfigFile) ? ConfigMgr.GetDefaultAutoMatchPref() : ConfigMgr.GetAutoMatchPref();
            return stored.Cast<AutoMatchCriteria>().ToList();
        }

        private bool Save()
        {
            if (string.IsNullOrEmpty(ConfigMgr.ConfigFile))
            {
                MessageBox.Show(this, "No lab configuration file is set; the rules cannot be saved.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            try
            {
                ConfigMgr.SetAutoMatchPref(new ArrayList(rules));
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "The rules could not be saved: " + ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }
    }
}
