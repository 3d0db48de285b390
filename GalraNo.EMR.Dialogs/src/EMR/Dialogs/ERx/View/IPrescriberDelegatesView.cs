/*
 * View for editing prescriber delegates, exposing its model and a PIN check.
 */
namespace GalraNo.EMR.Dialogs.ERx.View
{
    public interface IPrescriberDelegatesView : IFormView
    {
        Model.IPrescriberDelegatesModel Model { get; set; }
        bool VerifyPin();
    }
}
