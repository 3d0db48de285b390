/*
 * Wraps a native PDF content element and forwards each query or edit to an igPDF20nu.dll entry
 * point, passing the inherited C. Each public member other than GetDictionary, which forwards to
 * GetOCMDictionary, hands exceptions to PB. Getters then return their default: false, zero, null,
 * or an allocated but unfilled matrix or rectangle. CreateElement maps the native type code to the
 * matching managed subclass, and Clone uses it so that a copy has the right concrete type. NB
 * deletes the native peer.
 */
using System;
using System.Runtime.InteropServices;

using A;

namespace ImageGear.Formats.PDF
{
public abstract class ImGearPDEElement : ImGearPDEObject
    {
    /// <summary>
    /// The YZC is marshalled in and out, but HasGState only uses the Boolean result.
    /// </summary>
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_HasGState" ) ]
    private static extern Boolean HasGStateNative(IntPtr super, [In, Out] YZC gs);
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_GetUniqueId" ) ]
    private static extern int GetUniqueIdNative(IntPtr super);

    /// <summary>
    /// Only NB calls this.
    /// </summary>
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_Delete" ) ]
    private static extern void DeleteNative(IntPtr super);
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_IsAtPoint" ) ]
    private static extern Boolean IsAtPointNative(IntPtr super, [In]ImGearPDFFixedPoint point);
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_IsAtRect" ) ]
    private static extern Boolean IsAtRectNative(IntPtr super, [In]ImGearPDFFixedRect rect);
    /// <summary>
    /// The getters pass [In, Out] so the native side can fill the caller's object; the setters pass
    /// [In] only.
    /// </summary>
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_GetMatrix" ) ]
    private static extern void GetMatrixNative(IntPtr super, [In, Out]ImGearPDFFixedMatrix m );
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_SetMatrix" ) ]
    private static extern void SetMatrixNative(IntPtr super, [In]ImGearPDFFixedMatrix m );
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_GetBBox" ) ]
    private static extern void GetBBoxNative(IntPtr super, [In, Out]ImGearPDFFixedRect pRect );
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_GetGState" ) ]
    private static extern void GetGStateNative(IntPtr super, [In, Out] YZC gs);
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_SetGState" ) ]
    private static extern void SetGStateNative(IntPtr super, [In] YZC gs);
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_GetClip" ) ]
    private static extern IntPtr GetClipNative(IntPtr super);
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_SetClip" ) ]
    private static extern void SetClipNative(IntPtr super, IntPtr clip);

    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_GetOCMD" ) ]
    private static extern IntPtr GetOCMDNative( IntPtr super );

    /// <summary>
    /// Clone passes the returned pointer to CreateElement to choose its wrapper class.
    /// </summary>
    [ DllImport( "igPDF20nu.dll", CharSet = CharSet.Ansi, EntryPoint = "CPDEElement_Copy" ) ]
    private static extern IntPtr CopyNative(IntPtr super, ImGearPDEElementCopyFlags options);

    internal ImGearPDEElement() : base()
        {
        }

    /// <summary>
    /// Creates the managed element that matches the type of the native element
    /// </summary>
    /// <param name="native">Native IntPtr of the object</param>
    /// <returns>ImGearPDEElement</returns>
    internal static ImGearPDEElement CreateElement(IntPtr native)
        {
        // create the element
        switch (ImGearPDEObject.GetPDEType(native))
            {
            // Each case wraps the same native pointer. A type with no case here, such as UNKNOWN,
            // falls through to return null rather than throwing.
            case ImGearPDEType.CLIP:
                return new ImGearPDEClip(native);
            case ImGearPDEType.CONTAINER:
                return new ImGearPDEContainer(native);
            case ImGearPDEType.FORM:
                return new ImGearPDEForm(native);
            case ImGearPDEType.GROUP:
                return new ImGearPDEGroup(native);
            case ImGearPDEType.IMAGE:
                return new ImGearPDEImage(native);
            case ImGearPDEType.PATH:
                return new ImGearPDEPath(native);
            case ImGearPDEType.PLACE:
                return new ImGearPDEPlace(native);
            case ImGearPDEType.POSTSCRIPT:
                return new ImGearPDEPostScript(native);
            case ImGearPDEType.SOFTMASK:
                return new ImGearPDESoftMask(native);
            case ImGearPDEType.SHADING:
                return new ImGearPDEShading(native);
            case ImGearPDEType.TEXT:
                return new ImGearPDEText(native);
            case ImGearPDEType.TEXTITEM:
                return new ImGearPDETextItem(native);
            case ImGearPDEType.XGROUP:
                return new ImGearPDEXGroup(native);
            case ImGearPDEType.XOBJECT:
                return new ImGearPDEXObject(native);
            }
        // we had to have not found one, return null
        return null;
        }

    /// <summary>
    /// Implements the abstract NB from ImGearPDEObject by deleting the native peer through
    /// DeleteNative.
    /// </summary>
    internal override void NB()
        {
        // now delete the native peer
        ImGearPDEElement.DeleteNative(C);
        }

    public bool HasGState
        {
        get
            {
            // Stays false if the native call throws, so a failure looks the same as an element
            // without a graphic state.
            bool hasGState = false;

            try
                {
                YZC gs = new YZC();
                hasGState = ImGearPDEElement.HasGStateNative(C, gs);
                }
            catch (Exception exc)
                {
                PB(exc);
                }

            return hasGState;
            }
        }


    public int UniqueId
        {
        get
            {
            // A caller also sees 0 when the native call throws.
            int uniqueId = 0;

            try
                {
                uniqueId = GetUniqueIdNative(C);
                }
            catch (Exception exc)
                {
                PB(exc);
                }

            return uniqueId;
            }
        }


    public bool IsAtPoint(ImGearPDFFixedPoint point)
        {
        bool isAt = false;

        try
            {
            // The point is passed [In] only, so it is not written back; false is returned if the
            // call throws.
            isAt = ImGearPDEElement.IsAtPointNative(C, point);
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return isAt;
        }

    public bool IsAtRect(ImGearPDFFixedRect rect)
        {
        bool isAt = false;

        try
            {
            // Same as IsAtPoint, but for a rectangle: it is passed [In] only, and false is
            // returned if the call throws.
            isAt = ImGearPDEElement.IsAtRectNative(C, rect);
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return isAt;
        }

    public ImGearPDFFixedMatrix GetMatrix()
        {
        // Allocated before the call because the native side fills it in place. If the call throws,
        // the caller gets this unfilled matrix rather than null.
        ImGearPDFFixedMatrix matrix = new ImGearPDFFixedMatrix();

        try
            {
            ImGearPDEElement.GetMatrixNative(C, matrix);
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return matrix;
        }

    public void SetMatrix(ImGearPDFFixedMatrix matrix)
        {
        try
            {
            ImGearPDEElement.SetMatrixNative(C, matrix);
            }

        catch (Exception exc)
            {
            PB(exc);
            }
        }

    public ImGearPDFFixedRect GetBBox()
        {
        // As in GetMatrix, if the call throws the caller gets this unfilled rectangle rather than
        // null.
        ImGearPDFFixedRect rect = new ImGearPDFFixedRect();

        try
            {
            ImGearPDEElement.GetBBoxNative(C, rect);
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return rect;
        }

    public ImGearPDEGraphicState GetGState()
        {
        ImGearPDEGraphicState gsRet = null;

        try
            {
            // A fresh YZC is filled by the native side and then wrapped. If either step throws,
            // null is returned.
            YZC gs = new YZC();
            GetGStateNative(C, gs);
            gsRet = new ImGearPDEGraphicState(gs);
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return gsRet;
        }

    public void SetGState(ImGearPDEGraphicState graphicState)
        {
        try
            {
            // A null graphicState throws inside the try, so it is handed to PB rather than
            // reaching the caller.
            ImGearPDEElement.SetGStateNative(C, graphicState.C);
            }

        catch (Exception exc)
            {
            PB(exc);
            }
        }

    public ImGearPDEClip GetClip()
        {
        ImGearPDEClip clip = null;

        try
            {
            // Whatever pointer the native call returns is wrapped in a new ImGearPDEClip; clip
            // stays null only if something throws.
            clip = new ImGearPDEClip(ImGearPDEElement.GetClipNative(C));
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return clip;
        }

    public void SetClip(ImGearPDEClip clip)
        {
        try
            {
            // A null clip throws inside the try and goes to PB, so the method returns without an
            // exception.
            ImGearPDEElement.SetClipNative(C, clip.C);

            }

        catch (Exception exc)
            {
            PB(exc);
            }

        }

    public ImGearPDFDictionary GetDictionary()
        {
        // Gives the same result as GetOCMDictionary, including null when no dictionary pointer
        // comes back.
        return GetOCMDictionary();
        }

    public ImGearPDFDictionary GetOCMDictionary()
        {
        ImGearPDFDictionary dict = null;

        try
            {
            IntPtr p = GetOCMDNative( C );

            // A zero pointer yields null rather than a dictionary wrapping an empty handle.
            if ( p != IntPtr.Zero )
                dict = new ImGearPDFDictionary( p );
            }
        catch ( Exception exc )
            {
            PB( exc );
            }

        return dict;
        }

    /// <summary>
    /// Create a new ImGearPDEElement of the same element type as the receiver and fill it with the same
    /// data as the receiver.
    /// </summary>
    /// <param name="options">ImGearPDEElementCopyFlags enum of desired options to use in the copy operation</param>
    /// <returns>ImGearPDEElement</returns>
    public ImGearPDEElement Clone(ImGearPDEElementCopyFlags options)
        {
        ImGearPDEElement elem = null;

        try
            {
            // Copying comes first, then wrapping, so cloning a TEXT element returns an
            // ImGearPDEText. A copy whose type has no case in CreateElement comes back as null.
            elem = ImGearPDEElement.CreateElement(ImGearPDEElement.CopyNative(C, options));
            }

        catch (Exception exc)
            {
            PB(exc);
            }

        return elem;
        }
    }
}
