/*
 * Holds one FTP agent's options and a server connection, exposes option fields as read-only
 * properties, and collects metric updates. UpdateAgentSummary accepts only metrics whose Name
 * equals the options' AgentName. It stores the latest as Agentchanged and appends each accepted
 * one to Metrices. UnRegister drops the server reference.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common.FTP; 
using GalraNo.Interfaces.Common.Remoting.Service;
using Logging = GalraNo.Core.Logging;

namespace GalraNo.Interfaces.RosettaClient.FTP
{
    public class FTPAgentWrapper
    {
        #region "Constructors"

        public FTPAgentWrapper(FTPOptions  theAgentSummary, IFtpServerCommunication theRosettaServer)
        {
            
            agentSummary = theAgentSummary;
            serverCommunication = theRosettaServer;
          
          
        }

        #endregion

        #region "Properties"

        private FTPOptions agentSummary;
        private IFtpServerCommunication serverCommunication;
        private FTPMetrics agentchanged;
        private List<FTPMetrics> listMetrices = new List<FTPMetrics>();

        public string Name {  get { return agentSummary.AgentName; } }
        public FTPMetrics Agentchanged { get => agentchanged; set => agentchanged = value; }
        public List<FTPMetrics> Metrices { get => listMetrices; set => listMetrices = value; }
        public FtpType Type { get { return agentSummary.FtpType; } }
        public string ServerName {  get { return agentSummary.FtpRemotePath; } }
        public string FtpOutputPath {  get { return agentSummary.FtpOutputFilePath; } }

        public string FtpInputPath {  get { return agentSummary.FtpInputFilePath; } }
        #endregion

        #region "Functions"

        public void UpdateAgentSummary(FTPMetrics Metrics)
        {
            Logging.Logger.Trace("AgentWrapper.UpdateAgentSummary called for Agent ");
            try
               {

                    // Metrics must be non-null; a null argument throws on this read and is caught
                    // and logged below. Each accepted update adds one entry, so three matching
                    // updates leave three items with the third as Agentchanged. Nothing here
                    // removes entries; only the Metrices setter replaces the list.
                    if (Metrics.Name == agentSummary.AgentName)
                   {
                        Agentchanged = Metrics;
                        listMetrices.Add(Metrics);
                   }

                

             }
            catch(Exception e)
            {
                Logging.Logger.Error("AgentWrapper.UpdateAgentSummary threw exception : " + e);
            }
            Logging.Logger.Trace("AgentWrapper.UpdateAgentSummary exited for Agent");
        }

        public void UnRegister()
        {
            Logging.Logger.Trace("AgentWrapper.UnRegister called for Agent ");
            // Only the server reference is cleared; the options and collected metrics stay
            // readable.
            serverCommunication = null;
            Logging.Logger.Trace("AgentWrapper.UnRegister exited for Agent)");
        }

        #endregion

    }
}
