/*
 * Declares the contract each pad type implements: a public ShowESigForm that returns the captured
 * bitmap, and internal prepare, start, stop, retry, cancel, confirm, close, check and return steps
 * that the pad's own form calls during a showing.
 */
using System.Drawing;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public abstract class ElectronicSignatureBase : IElectronicSignatureBase
    {
        public abstract Bitmap ShowESigForm();
        internal abstract void PreparePadforCapture();
        internal abstract bool StartCapturing();
        internal abstract void StopSignatureCapture();
        internal abstract void Retry();
        internal abstract void Cancel();
        internal abstract bool CancelDialog();
        internal abstract void CloseDevice();
        internal abstract Bitmap ReturnBitmap();
        internal abstract bool CheckForValidSignature();
    }
}
