/*
 * COM dispatch contract whose DispId attributes fix the member numbers that late-bound callers
 * use.
 */
using System.Runtime.InteropServices; 
		
namespace GalraNo.EMR.Dialogs.ERx
{
    public interface _EMRDialogInterface
    {
        [DispId(1)]
        bool DisplayUnmatchedRxRequest(bool bRxPermission, string UserID, string Enterprise, string Practice, string Provider, string LocationID);
        [DispId(2)]
        bool AddPatientName();
	}
}
