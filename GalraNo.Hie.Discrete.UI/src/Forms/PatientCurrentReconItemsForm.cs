using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Hie.Discrete.UI.Forms
{
    /// <summary>What the match dialog shows: the imported item, the chart items to pick its match from, and the pick.</summary>
    public class PatientCurrentReconItemsModel<T> where T : class
    {
        public T ImportedEntity { get; set; }

        public T MatchingEntity { get; set; }

        public IEnumerable<T> ImportedEntities { get; set; }

        public IEnumerable<T> EntitiesToSelect { get; set; }

        public string CurrentPracticeId { get; set; }
    }

    /// <summary>
    /// The match dialog: lists the patient's chart items of one kind; OK takes the selected one as
    /// the imported item's match.
    /// </summary>
    public class PatientCurrentReconItemsForm<T> : Form where T : class
    {
        private readonly ListBox listItems;
        private readonly Button btnOk;
        private readonly Button btnCancel;
        private PatientCurrentReconItemsModel<T> model;

        public PatientCurrentReconItemsForm()
        {
            AllowMatchToLockedEncounter = true;
            AllowMatchToAnotherPractice = true;

            Text = "Match Item";
            listItems = new ListBox { Dock = DockStyle.Fill, Name = "listItems" };
            btnOk = new Button { Text = "OK", Name = "btnOk", DialogResult = DialogResult.OK, Enabled = false };
            btnCancel = new Button { Text = "Cancel", Name = "btnCancel", DialogResult = DialogResult.Cancel };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 32 };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOk);
            Controls.Add(listItems);
            Controls.Add(buttons);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            listItems.SelectedIndexChanged += (s, e) => btnOk.Enabled = listItems.SelectedItem != null;
            btnOk.Click += (s, e) => model.MatchingEntity = listItems.SelectedItem as T;
        }

        public bool AllowMatchToLockedEncounter { get; set; }

        public bool AllowMatchToAnotherPractice { get; set; }

        public PatientCurrentReconItemsModel<T> Model
        {
            get { return model; }
            set
            {
                model = value;
                listItems.Items.Clear();
                if (model == null || model.EntitiesToSelect == null) return;
                foreach (T item in model.EntitiesToSelect.Where(Selectable))
                {
                    listItems.Items.Add(item);
                }
                if (model.MatchingEntity != null) listItems.SelectedItem = model.MatchingEntity;
            }
        }

        /// <summary>
        /// An item of a locked encounter or of another practice is offered only where the flags
        /// allow it (read from the item's IsEncounterLocked and PracticeId where it has them).
        /// </summary>
        private bool Selectable(T item)
        {
            if (!AllowMatchToLockedEncounter && Equals(Read(item, "IsEncounterLocked"), true)) return false;
            var practiceId = Read(item, "PracticeId") as string;
            if (!AllowMatchToAnotherPractice && practiceId != null && practiceId != model.CurrentPracticeId) return false;
            return true;
        }

        private static object Read(T item, string propertyName)
        {
            var property = item.GetType().GetProperty(propertyName);
            return property == null ? null : property.GetValue(item, null);
        }
    }
}
