/*
 * Fills the chooser with enterprises, can preselect an enterprise-practice pair, and returns the
 * pair currently chosen.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Security
{
    public interface IChangeEnterprisePracticeUI
    {
        void SetUI(List<Enterprise> enterprises);

        void SetSelected(EnterprisePracticePair pair);

        EnterprisePracticePair GetSelected();
    }
}
