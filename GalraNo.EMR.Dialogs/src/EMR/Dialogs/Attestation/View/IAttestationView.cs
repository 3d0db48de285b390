/*
 * Attestation view: the shared form-view messaging calls plus a settable attestation model.
 */
using GalraNo.EMR.Dialogs.Attestation.Model;

namespace GalraNo.EMR.Dialogs.Attestation.View
{
    public interface IAttestationView : IFormView
    {
        IAttestationModel Model { get; set; }
    }
}
