/*
 * Event data carrying an environment name, a phase text and a completion percentage, all settable
 * after construction.
 */
using System;

namespace RosettaNetworkUpdate
{
    public class InstallUpdateEventArgs : EventArgs
    {
        #region Data Members
        /// <summary>
        /// Stored as given; nothing here limits it to 0 through 100.
        /// </summary>
        private int percentComplete = 0;
        private string environmentName = "";
        private string phase = "";
        #endregion

        #region Constructor
        /// <summary>
        /// The field initializers are overwritten here, so a null name or phase is kept as null.
        /// </summary>
        public InstallUpdateEventArgs(string name, string thePhase, int percentDone)
        {
            this.environmentName = name;
            this.phase = thePhase;
            this.percentComplete = percentDone;
        }
        #endregion

        #region Accessors
        public string EnvironmentName
        {
            get
            {
                return environmentName;
            }
            set
            {
                environmentName = value;
            }
        }

        public string Phase
        {
            get
            {
                return phase;
            }
            set
            {
                phase = value;
            }
        }

        public int PercentComplete
        {
            get
            {
                return percentComplete;
            }
            set
            {
                percentComplete = value;
            }
        }
        #endregion
    }
}
