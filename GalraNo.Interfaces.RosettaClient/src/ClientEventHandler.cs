using System;
using System.Security.Permissions;
using GalraNo.Core;

namespace GalraNo.Interfaces.RosettaClient
{
	///<summary>
	/// This is an event sink object that is used to listen to events thrown by the data server.
	///</summary>
	public class ClientEventHandler : MarshalByRefObject, GalraNo.Interfaces.Common.Remoting.IRosettaClientEventHandler
	{
		///<summary>
		/// Construction for the event sink requires you pass it a reference to the service framework.
		///</summary>
		RosettaServiceWrapper serviceWrapper;
		public ClientEventHandler(RosettaServiceWrapper theServiceWrapper)
		{
			serviceWrapper = theServiceWrapper;
		}

		#region IClientEventHandler Members

        public void UpdateAgentSummary(GalraNo.Interfaces.Common.Remoting.AgentSummary agentSummary)
		{
			Logging.Logger.Trace("ClientEventHandler.UpdateAgentSummary(" + agentSummary.Name +  ") called");
			serviceWrapper.UpdateAgentSummaryFromServer(agentSummary);
			Logging.Logger.Trace("ClientEventHandler.UpdateAgentSummary(" + agentSummary.Name + ") exited");
		}

		///<summary>
		/// This is called by the server to tell all the connected clients that it is closing
		///</summary>
		public void ServiceClosing()
		{
			Logging.Logger.Trace("ClientEventHandler.ServiceClosing for Service (" + serviceWrapper.VersionName + ") called");
			serviceWrapper.IsRunning = false;
			Logging.Logger.Trace("ClientEventHandler.ServiceClosing for Service (" + serviceWrapper.VersionName + ") exited");
		}
		#endregion

		[SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.Infrastructure)]
		public override Object InitializeLifetimeService()
		{
			// Never expire
			return null;
		}                 
	}
}
