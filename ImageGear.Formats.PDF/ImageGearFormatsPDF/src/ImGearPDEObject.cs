/*
 * Base class for the PDF content-element wrappers. GetPDEType reads the native type code, which
 * both the Type property and ImGearPDEElement.CreateElement use. NB is re-declared abstract, so
 * every concrete subclass must supply its own.
 */
using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
public abstract class ImGearPDEObject : ImGearPDFObject
    {
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEObject_GetType" ) ]
    internal static extern ImGearPDEType GetPDEType(IntPtr usvp);

    internal ImGearPDEObject() : base()
        {
        }

    public ImGearPDEType Type
        {
        get
            {
            // Returned unchanged when the native call throws, after the exception is handed to PB.
            ImGearPDEType type = ImGearPDEType.UNKNOWN;

            try
                {
                type = GetPDEType(C);
                }
            catch (Exception exc)
                {
                PB(exc);
                }

            return type;
            }
        }

    /// <summary>
    /// Forces each concrete element class to provide its own NB; ImGearPDEElement's version deletes
    /// the native peer.
    /// </summary>
    internal abstract override void NB();
}
}
