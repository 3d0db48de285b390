using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Security;

namespace GalraNo.Interfaces.QueueManager.UI.Security
{
    /// <summary>The user's enterprises with their practices as a tree; the practice picked is the enterprise/practice pair chosen.</summary>
    public class ChangePracticeUserControl : UserControl, IChangeEnterprisePracticeUI
    {
        private readonly TreeView tvPractices;

        public ChangePracticeUserControl()
        {
            tvPractices = new TreeView { Dock = DockStyle.Fill, HideSelection = false };
            Controls.Add(tvPractices);
        }

        public void SetUI(List<Enterprise> enterprises)
        {
            tvPractices.BeginUpdate();
            tvPractices.Nodes.Clear();
            foreach (Enterprise enterprise in enterprises)
            {
                TreeNode enterpriseNode = tvPractices.Nodes.Add(enterprise.Id, enterprise.Name);
                enterpriseNode.Tag = enterprise;
                foreach (Practice practice in enterprise.Practices)
                {
                    TreeNode practiceNode = enterpriseNode.Nodes.Add(practice.Id, practice.Name);
                    practiceNode.Tag = new EnterprisePracticePair
                    {
                        EnterpriseId = enterprise.Id, EnterpriseName = enterprise.Name, PracticeId = practice.Id, PracticeName = practice.Name
                    };
                }
            }
            tvPractices.ExpandAll();
            tvPractices.EndUpdate();
        }

        /// <summary>Selects the practice of the pair (nothing when it is not listed).</summary>
        public void SetSelected(EnterprisePracticePair pair)
        {
            if (pair == null)
                return;
            foreach (TreeNode enterpriseNode in tvPractices.Nodes)
            {
                if (enterpriseNode.Name != pair.EnterpriseId)
                    continue;
                TreeNode[] practice = enterpriseNode.Nodes.Find(pair.PracticeId, false);
                if (practice.Length > 0)
                    tvPractices.SelectedNode = practice[0];
            }
        }

        /// <summary>The pair of the practice selected; null when no practice is selected.</summary>
        public EnterprisePracticePair GetSelected()
        {
            return tvPractices.SelectedNode == null ? null : tvPractices.SelectedNode.Tag as EnterprisePracticePair;
        }
    }
}
