/*
 * Holds practice, patient and proxy ids as read/write strings and exposes the current NGWebObject
 * user read-only. It declares its own ShowMessage.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Models
{
    public interface IPHRRequest
    {
        void ShowMessage(string messageContent);
        string PracticeID { get;set; }
        string PatientID { get; set; }
        string ProxyID { get; set; }
        NGWebObject CurrentUser { get; }
    }
}
