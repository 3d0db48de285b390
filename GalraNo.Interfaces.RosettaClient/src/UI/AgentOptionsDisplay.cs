/*
 * Collects an agent's name and running flag, then shows a modal options form built from them and
 * reports whether the user changed anything.
 */
using System;
using GalraNo.Interfaces.Common.Remoting.UI;
using System.Windows.Forms;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.RosettaClient.UI
{
    public class AgentOptionsDisplay : IAgentOptionsDisplay
    {
        private String AgentName { get; set; }
        private bool IsRunning { get; set; }
        private AgentOptionsForm Form { get; set; }

        #region IAgentOptionsDisplay Members

        public void SetAgentName(string agentName)
        {
            AgentName = agentName;
        }

        public void SetAgentIsRunning(bool agentIsRunning)
        {
            IsRunning = agentIsRunning;
        }

        /// <summary>
        /// Call the two setters first, because the form reads their values at construction; each
        /// call replaces the previous form.
        /// </summary>
        public void Display()
        {
            Form = new AgentOptionsForm(AgentName, IsRunning);
            Form.ShowDialog();
        }

        public bool GetWhetherOptionsChanged()
        {
            // Returns false until Display has been called at least once.
            if(Form == null)
                return false;

            return Form.IsUpdated;
        }

        #endregion
    }
}
