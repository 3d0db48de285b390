using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Generic;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.RosettaClient.Service;

namespace GalraNo.Interfaces.RosettaClient
{
	/// <summary>
	/// This is a UserControl to display information about a DSN
	/// </summary>
	public partial class DSNControl : System.Windows.Forms.UserControl
	{
		#region "Constructors"

		public DSNControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			InitializeLogViewer();
		}

		#region Initialization Methods

		/// <summary>
		/// Performs initialization tasks for the LogViewer - namely, configuring the default Archive Folder
		/// </summary>
		/// <remarks>
		/// By default, whenever we display log messages, we include an option to view an embedded log archive.
		/// In this situation, we don't have an Archive Folder, so we need to turn that setting off.
		/// </remarks>
		private void InitializeLogViewer()
		{
			this.agentLogViewerControl.LogViewerControl.Ulv_ArchiveFolderName = null;
		}

		#endregion

		#endregion

		#region "Properties"

		/// <summary>
		/// Static, so one lock is shared by every DSNControl instance. It guards swaps and reads of
		/// the service reference, not the UI updates themselves.
		/// </summary>
		private static readonly object _serviceLock = new object();
		public RosettaServiceWrapper DisplayService
		{ 
			get 
			{
				return _rosettaService;
			}
			// RefreshUI runs outside the lock, and each refresh step takes the lock again on its
			// own.
			set
			{
				lock(_serviceLock)
				{
					_rosettaService = value;
				}
				RefreshUI();
			}
		}
        private RosettaServiceWrapper _rosettaService;

		/// <summary>
		/// Sets / Gets the name of the DSN to display
		/// </summary>
		public string DSNName
		{
			get 
			{
				return _dsnName;
			}
			// Setting the name refreshes the whole UI. DisplayDSN sets the field directly to avoid
			// refreshing twice.
			set
			{
				_dsnName = value;
				RefreshUI();
			}
		}
		private string _dsnName = string.Empty;

		#endregion

		#region "Methods"

		/// <summary>
		/// Sets the DSN to display and the service to read from.  Refreshes the GUI.
		/// </summary>
		public void DisplayDSN(string theDsnName, RosettaServiceWrapper theService)
		{
			_dsnName = theDsnName;
			DisplayService = theService;
		}

		/// <summary>
		/// Refreshes the entire UI
		/// </summary>
		private void RefreshUI()
		{
			RefreshHeader();
			RefreshGrid();
			RefreshQueueControl();
		}

		/// <summary>
		/// Refreshes the Header portion of the UI
		/// </summary>
		private void RefreshHeader()
		{
			lock(_serviceLock)
			{
				if(_rosettaService == null)
				{
					headerControl.NameText = "";
					headerControl.Status = RosettaEntity.Status.Unknown;
				}
				else
				{
					headerControl.NameText = _dsnName;
					headerControl.Status = _rosettaService.IsRunning ? RosettaEntity.Status.Running : RosettaEntity.Status.Stopped;
				}
			}
		}

		/// <summary>
		/// Refreshes the Agents Grid portion of the UI
		/// </summary>
		private void RefreshGrid()
		{
			lock(_serviceLock)
			{
				//send agents under this DSN (passed DSN)
				agentsGrid.AgentList = GetAgentList();
			}
		}

		/// <summary>
		/// Refreshes the Queue Control portion of the UI
		/// </summary>
		private void RefreshQueueControl()
		{
			lock(_serviceLock)
			{
				//send agents under this DSN (passed DSN)
				intrfQueueControl.AgentWrapperList = GetAgentList();
			}
		}

		/// <summary>
		/// Gets an agent list from the Rosetta Service based upon the User input
		/// </summary>
		private List<AgentWrapper> GetAgentList()
		{
			List<AgentWrapper> listAgents = new List<AgentWrapper>();

			if(_rosettaService == null) return listAgents;

			foreach(string key in _rosettaService.Keys)
			{
				if (_rosettaService[key].Dsn.DSN == _dsnName)
				{
					listAgents.Add(_rosettaService[key]);
				}
			}
			return listAgents;
		}

		/// <summary>
		/// Gets a DSNSummary object for this DSN
		/// </summary>
		private DSNSummary GetDSNSummary()
		{
			if(_rosettaService == null) return new DSNSummary();

			foreach(string key in _rosettaService.Keys)
			{
				if (_rosettaService[key].Dsn.DSN == _dsnName)
				{
					return _rosettaService[key].Dsn;
				}
			}
			return new DSNSummary();
		}
		#endregion

		private IntrfQueueControl intrfQueueControl;
		private AgentsGrid agentsGrid;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;
		private AgentLogViewerControl agentLogViewerControl;
	}
}
