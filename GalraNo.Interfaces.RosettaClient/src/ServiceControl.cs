/*
 * Shows one Rosetta service in a header and a grid of its agents, and passes the header's start,
 * stop and options buttons on to that service. Assigning DisplayService stores the wrapper under a
 * lock and then redraws both parts. The header shows the service name and running state, and the
 * grid shows one row per agent key. The wrapper is read or used only inside serviceLock, and a
 * null wrapper gives a blank header and an empty grid.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using GalraNo.Core.Logging;


namespace GalraNo.Interfaces.RosettaClient
{
    public partial class ServiceControl : UserControl
    {
        private GalraNo.Interfaces.RosettaClient.Service.RosettaServiceWrapper rosettaService;
        /// <summary>
        /// Static, so a single lock is shared by every ServiceControl instance rather than one per
        /// control.
        /// </summary>
        static readonly object serviceLock = new object();

        public ServiceControl()
        {
            InitializeComponent();           
        }

        public Service.RosettaServiceWrapper DisplayService
        {
            get
            {
                return rosettaService;
            }
            set 
            {
                lock (serviceLock)
                {
                    rosettaService = value;
                }
                // Runs after the lock is released, and RefreshHeader and RefreshGrid each take it
                // again, so another thread can swap the service between the two refreshes.
                RefreshUI();
            }
        }

        private void RefreshUI()
        {
            RefreshHeader();
            RefreshGrid();
        }

        private void RefreshHeader()
        {
            lock (serviceLock)
            {
                // With no service, the name is blanked and the status is set to Unknown, while
                // Mode keeps its previous value.
                if (rosettaService == null)
                {
                    headerControl.NameText = "";
                    headerControl.Status = RosettaEntity.Status.Unknown;
                }
                else
                {
                    headerControl.NameText = rosettaService.Name;
                    headerControl.Mode = RosettaEntity.Type.Service;
                    // Status is a snapshot of IsRunning at refresh time, and the start and stop
                    // handlers below do not refresh it.
                    if (rosettaService.IsRunning)
                    {
                        headerControl.Status = RosettaEntity.Status.Running;
                    }
                    else
                    {
                        headerControl.Status = RosettaEntity.Status.Stopped;
                    }
                }
            }
        }//end RefreshHeader

        private void RefreshGrid()
        {
            lock (serviceLock)
            {
                agentsGrid.AgentList = GetAgentList();
            }
        }//end RefreshGrid

        /// <summary>
        /// Reads rosettaService without locking, so it relies on RefreshGrid holding serviceLock
        /// around the call.
        /// </summary>
        private List<AgentWrapper> GetAgentList()
        {
            List<AgentWrapper> agentList = new List<AgentWrapper>();

            if (rosettaService == null)
            {
                return agentList;
            }

            // Adds one entry per key, in the wrapper's key enumeration order; for example, three
            // keys give three AgentWrapper rows.
            foreach (string key in rosettaService.Keys)
            {
                agentList.Add(rosettaService[key]);
            }
            
            return agentList;
        }

        private void headerControl_StopClicked(object sender, EventArgs e)
        {
            Logger.Trace("ServiceControl.headerControl_StopClicked called");

            //ask the user to confirm
            if ((MessageBox.Show("Are you sure you wish to stop this service?",
                        "Confirm Service Stop", MessageBoxButtons.YesNo))
                        == DialogResult.Yes)
            {
                // Only stopping asks for confirmation, and a No answer skips both the lock and the
                // stop call.
                lock (serviceLock)
                {
                    if (rosettaService != null)
                    {
                        rosettaService.StopService();
                    }
                }
            }

            Logger.Trace("ServiceControl.headerControl_StopClicked exited");
        }

        private void headerControl_StartClicked(object sender, EventArgs e)
        {
            Logger.Trace("ServiceControl.headerControl_StartClicked called");

            lock (serviceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.StartService();
                }
            }
            Logger.Trace("ServiceControl.headerControl_StartClicked exited");
        }

        private void headerControl_OptionsClicked(object sender, EventArgs e)
        {
            Logger.Trace("ServiceControl.headerControl_OptionsClicked called");

            lock (serviceLock)
            {
                if (rosettaService == null)
                {
                    Logger.Info("Displayed service in ServiceControl does not exist in Service List");
                }
                else
                {
                    rosettaService.OpenConfigurationOptions();
                }
            }
            Logger.Trace("ServiceControl.headerControl_OptionsClicked exited");
        }
    }//end class ServiceControl
}
