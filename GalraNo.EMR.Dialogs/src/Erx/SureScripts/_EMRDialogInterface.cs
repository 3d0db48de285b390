/*
 * Declares a two-method interface whose members carry fixed COM dispatch IDs 1 and 2.
 */
using System.Runtime.InteropServices;

namespace GalraNo.Erx.SureScripts
{
    public interface _EMRDialogInterface
    {
        [DispId(1)]
        bool DisplayUnmatchedRxRequest(bool bRxPermission, string UserID, string Enterprise, string Practice, string Provider);
        [DispId(2)]
        bool AddPatientName();
    }
}
