/*
 * COM dispatch contract for refill renewals. SetIds takes the enterprise, practice, location,
 * user, provider and person ids. The other members show renewals or request details and approve or
 * deny refill requests by request id, with a flag to complete the task.
 */
using System.Runtime.InteropServices;
using GalraNo.Erx.Data;

namespace GalraNo.EMR.Dialogs.Popups
{
    public interface _IMedicationRenewal
    {
        [DispId(1)]
        bool SetIds(string enterprise_id, string practice_id, string location_id, int user_id, string provider_id, string person_id);
        [DispId(2)]
        bool ShowMedicationRenewal(bool ShowNoResultsMessage, string MessageID);
        [DispId(3)]
        bool RefillApprove(string RequestID, int refills, bool CompleteTask);
        [DispId(4)]
        bool RefillApproveOther(string RequestID, bool CompleteTask);
        [DispId(5)]
        bool RefillDeny(string RequestID, enumSureScriptsDenyReason reason, bool CompleteTask);
        [DispId(6)]
        bool RefillDenyOther(string RequestID, bool CompleteTask);
        [DispId(7)]
        void ShowRefillRequestDetails(string TaskID);
        /// <summary>
        /// This RefillDenyOther overload adds a reason and a note. It carries its own DispId
        /// because every dispatch member needs a distinct id.
        /// </summary>
        [DispId(8)]
        bool RefillDenyOther(string RequestID, enumSureScriptsDenyReason Reason, string Note, bool CompleteTask);
    }
}
