/*
 * Internal, COM-hidden enumeration of the two extensions tif and pdf.
 */
using System.Runtime.InteropServices;

namespace RenbeTor.IWS.FileLink
{
    [ComVisible(false)]
    enum FileExtension
    {
        tif,
        pdf
    }
}
