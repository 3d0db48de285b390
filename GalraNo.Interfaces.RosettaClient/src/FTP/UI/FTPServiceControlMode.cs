/*
 * Names two display modes for an FTP control: showing an agent (0) or showing a service (1).
 */
using System.Windows.Forms;
using Infragistics.Win.UltraWinTree;

namespace GalraNo.Interfaces.RosettaClient.FTP.UI
{
	public enum FTPServiceControlMode
	{
		ShowAgent,
		ShowService
	}
}
