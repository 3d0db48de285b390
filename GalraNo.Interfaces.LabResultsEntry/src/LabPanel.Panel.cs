using System;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// Summary description for LabPanel.
	/// </summary>
	public partial class LabPanel
	{
		#region Events
		/// <summary>
		/// Panel Action Event.
		/// </summary>
		public event LabPanelEventArgs.PanelActionEventHandler PanelCommited;
		#endregion

	}
}
