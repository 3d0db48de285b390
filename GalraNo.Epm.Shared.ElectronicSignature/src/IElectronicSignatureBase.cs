/*
 * Declares a single contract member that takes no arguments and returns a System.Drawing.Bitmap.
 */
namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public interface IElectronicSignatureBase
    {
        System.Drawing.Bitmap ShowESigForm();
    }
}
