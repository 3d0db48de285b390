/*
 * Prescriber status view contract. Its status data is set-only, and it also takes per-icon states,
 * a processing indicator and a no-eRx message.
 */
using GalraNo.EMR.Dialogs.ERx.Model;
using GalraNo.EMR.Dialogs.ERx.Presenter;

namespace GalraNo.EMR.Dialogs.ERx.View
{
    public interface IPrescriberStatusView
    {
        IPrescriberStatus PrescriberStatusData { set; }
        void SetIcon(StatusIcon icon, Status status);
        void SetProcessingStatus();
        void DisplayNoErxSystemMessage();
    }
}
