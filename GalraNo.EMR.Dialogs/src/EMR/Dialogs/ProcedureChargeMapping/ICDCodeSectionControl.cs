using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ProcedureChargeMapping
{
    /// <summary>
    /// One code slot of a mapping scenario: a caption ("Code n") over the slot's candidate codes, one radio button
    /// each; the checked one is the slot's choice. An entry marked Checked starts checked.
    /// </summary>
    public class ICDCodeSectionControl : UserControl
    {
        private readonly GroupBox grpCode;
        private readonly FlowLayoutPanel pnlItems;
        private readonly List<CodeItem> m_items = new List<CodeItem>();
        private readonly List<RadioButton> m_buttons = new List<RadioButton>();

        public ICDCodeSectionControl()
        {
            grpCode = new GroupBox { Dock = DockStyle.Fill, AutoSize = true };
            pnlItems = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoSize = true, WrapContents = false };
            grpCode.Controls.Add(pnlItems);
            Controls.Add(grpCode);
        }

        /// <summary>The slot's caption.</summary>
        public string CodeText
        {
            get { return grpCode.Text; }
            set { grpCode.Text = value; }
        }

        /// <summary>Adds the slot's candidate codes ("code - description").</summary>
        public void Add(List<CodeItem> items)
        {
            foreach (CodeItem item in items)
            {
                RadioButton button = new RadioButton { Text = item.ConceptCode + " - " + item.Description, AutoSize = true, Checked = item.Checked };
                m_items.Add(item);
                m_buttons.Add(button);
                pnlItems.Controls.Add(button);
            }
        }

        /// <summary>The position of the checked code; -1 when none is checked.</summary>
        public int GetCheckedIndex()
        {
            for (int i = 0; i < m_buttons.Count; i++)
            {
                if (m_buttons[i].Checked)
                    return i;
            }
            return -1;
        }

        /// <summary>The checked code; null when none is checked.</summary>
        public CodeItem GetCheckedData()
        {
            int index = GetCheckedIndex();
            return index < 0 ? null : m_items[index];
        }
    }
}
