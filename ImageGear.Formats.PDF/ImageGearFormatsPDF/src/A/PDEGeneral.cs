/*
 * Fetches the PDF content default graphic state from igPDF20nu.dll: GetDefaultGState fills a new
 * YZC through the native entry point and wraps it in an ImGearPDEGraphicState. If either step
 * throws, the exception is swallowed and null is returned.
 */
using System;
using System.Runtime.InteropServices;
using ImageGear.Formats.PDF;

namespace A
{
internal class PDEGeneral : ImGearPDFObject
    {
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEGeneral_GetDefaultGState" ) ]
    private static extern void GetDefaultGStateNative([In, Out] YZC pgs);

    public PDEGeneral() : base() { }

    internal override void NB() { }

    public static ImGearPDEGraphicState GetDefaultGState()
        {
        ImGearPDEGraphicState gsRet = null;

        try
            {
            YZC gs = new YZC();
            GetDefaultGStateNative(gs);
            gsRet = new ImGearPDEGraphicState(gs);
            }

        catch (Exception) { }

        return gsRet;
        }
    }
}
