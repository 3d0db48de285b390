/*
 * Exposes the unmatched Rx request dialog through _EMRDialogInterface. DisplayUnmatchedRxRequest
 * opens frmUnmatchRxRequests modally with the caller's permission flag and IDs, and returns true
 * once the dialog closes. If that throws, it shows the error and returns false. AddPatientName
 * always returns true, and Dispose releases nothing.
 */
using System;
using System.Windows.Forms;
using GalraNo.Controls.Grids;

namespace GalraNo.Erx.SureScripts
{
  public class EMRDialogInterface : _EMRDialogInterface, IDisposable
	{

    #region IDisposable Members
		public EMRDialogInterface()
		{
		}
		public void Dispose()
		{
		}

    #endregion

    public bool AddPatientName() { return true; }

    public bool DisplayUnmatchedRxRequest(bool bRxPermission, string UserID, string Enterprise, string Practice, string Provider)
    {
      bool bRet = false;
      try
      {
        frmUnmatchRxRequests frmReq = new frmUnmatchRxRequests(bRxPermission, UserID, Enterprise, Practice, Provider);
        frmReq.ShowDialog();
        bRet = true;
      }
      catch (Exception ex)
      {
        MessageBox.Show(ex.Message, "Error displaying Unmatched Rx Requests.", MessageBoxButtons.OK, MessageBoxIcon.Error);
      }
      return bRet;
    }
  }
}
