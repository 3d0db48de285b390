/*
 * Contract for editing one ZENDAVOContactInfo. It raises parameterless save and close events,
 * declares its own ShowMessage instead of inheriting IPresenterMessage, and carries a read/write
 * SuccessFlag.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public delegate void EventSaveContact();
    public delegate void EventClose();

    public interface INCSCertificateContactModel
    {
        event EventSaveContact OnSaveContact;
        event EventClose OnClose;
        ZENDAVOContactInfo CurrentInfo { get; set; }
        void ShowMessage(string msg);
        bool SuccessFlag { get; set; }
    }
}
