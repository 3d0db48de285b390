// Written from their callers: the value records that the PDF wrappers pass to and from the native
// engine (IGPDF17nu.dll). No file of the part holds them; each keeps the fields that its callers
// read and write, laid out in sequence as the P/Invoke calls pass them. Fixed values are the
// engine's 16.16 fixed-point integers (ImGearPDF.IntToFixed/FixedToDouble).
using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDFFixedPoint
    {
        public int H;
        public int V;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDFFixedRect
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;

        public ImGearPDFFixedRect()
        {
        }

        // Named by the recognition add-on (015), which makes a page's media box from its corners.
        public ImGearPDFFixedRect(int left, int top, int right, int bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDFFixedMatrix
    {
        public int A;
        public int B;
        public int C;
        public int D;
        public int H;
        public int V;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDFFixedQuad
    {
        public ImGearPDFFixedPoint TopLeft = new ImGearPDFFixedPoint();
        public ImGearPDFFixedPoint TopRight = new ImGearPDFFixedPoint();
        public ImGearPDFFixedPoint BottomLeft = new ImGearPDFFixedPoint();
        public ImGearPDFFixedPoint BottomRight = new ImGearPDFFixedPoint();
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDETextState
    {
        // Named by the recognition add-on (015): the horizontal scale (fixed, in percent) and the
        // text render mode of a run.
        public int Scale;
        public int RenderMode;
    }

    /// <summary>
    /// A graphic state over the native record that the element calls fill in.
    /// </summary>
    public sealed class ImGearPDEGraphicState
    {
        internal FileStorage.NativeGraphicState NativeObject;

        public ImGearPDEGraphicState()
        {
            NativeObject = new FileStorage.NativeGraphicState();
        }

        internal ImGearPDEGraphicState(FileStorage.NativeGraphicState state)
        {
            NativeObject = state;
        }

        // Named by the recognition add-on (015): the stroke and fill colour specs, miter limit,
        // flatness and line width (fixed values) of its text runs, kept in the native record.
        public ImGearPDEColorSpec StrokeColorSpec { get { return new ImGearPDEColorSpec(NativeObject, true); } }

        public ImGearPDEColorSpec FillColorSpec { get { return new ImGearPDEColorSpec(NativeObject, false); } }

        public int MiterLimit { get { return NativeObject.MiterLimit; } set { NativeObject.MiterLimit = value; } }

        public int Flatness { get { return NativeObject.Flatness; } set { NativeObject.Flatness = value; } }

        public int LineWidth { get { return NativeObject.LineWidth; } set { NativeObject.LineWidth = value; } }

        /// <summary>
        /// The record holds no native object of its own: the colour spaces stay with their owners.
        /// </summary>
        public void Dispose()
        {
        }
    }

    /// <summary>
    /// A stroke or fill colour spec of a graphic state (its colour space, by native handle).
    /// </summary>
    public sealed class ImGearPDEColorSpec
    {
        private readonly FileStorage.NativeGraphicState state;
        private readonly bool stroke;

        internal ImGearPDEColorSpec(FileStorage.NativeGraphicState state, bool stroke)
        {
            this.state = state;
            this.stroke = stroke;
        }

        public ImGearPDEColorSpace Space
        {
            set
            {
                IntPtr handle = value == null ? IntPtr.Zero : value.Native;
                if (stroke)
                    state.StrokeSpace = handle;
                else
                    state.FillSpace = handle;
            }
        }
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDFSecurityData
    {
        public string UserPW;
        public string OwnerPW;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDEFontAttrs
    {
        // Named by the recognition add-on (015): the font's name, type and encoding atoms.
        public ImGearPDFAtom Name;
        public ImGearPDFAtom Type;
        public ImGearPDFAtom Encoding;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDEImageAttrs
    {
        public ImGearPDEImageAttrFlags Flags;
        public int Width;
        public int Height;
        public int BitsPerComponent;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDEPSAttrs
    {
    }

    /// <summary>
    /// The filters of an image: a native array of filter specifications (<see cref="a"/> is its
    /// handle, which the image calls fill or read).
    /// </summary>
    public sealed class ImGearPDEFilterArray
    {
        private readonly System.Collections.ArrayList specs = new System.Collections.ArrayList();
        internal IntPtr a = IntPtr.Zero;

        public ImGearPDEFilterArray()
        {
        }

        internal ImGearPDEFilterArray(int count)
        {
        }

        public void AddSpec(ImGearPDEFilterSpec spec)
        {
            specs.Add(spec);
        }
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDFPrintOptions
    {
        public int StartPage;
        public int EndPage;
        public bool ShrinkToFit;
        public bool BinaryOK;
        internal ImGearPDFPrintMethod Method;
        public ImGearPDFStream PrintStream;
        public ImGearPSLevel PrintParams_PSLevel;
        public ImGearPSType PrintParams_OutputType;
        internal ImGearPDFInclusion PrintParams_IncBaseFonts;
        internal ImGearPDFInclusion PrintParams_IncEmbeddedFonts;
        internal ImGearPDFInclusion PrintParams_IncType1Fonts;
        internal ImGearPDFInclusion PrintParams_IncType3Fonts;
        internal ImGearPDFInclusion PrintParams_IncTrueTypeFonts;
        internal ImGearPDFInclusion PrintParams_IncCIDFonts;
        internal ImGearPDFInclusion PrintParams_IncProcsets;
        internal ImGearPDFInclusion PrintParams_IncOtherResources;
        public bool PrintParams_EmitShowPage;
        public bool PrintParams_SetPageSize;
        public bool PrintParams_EmitDSC;
        public bool PrintParams_SetupProcsets;
        public bool PrintParams_EmitColorSeps;
        public bool PrintParams_EmitRawData;
        public bool PrintParams_TTasT42;
        public float PrintParams_Scale;
        public bool PrintParams_EmitExternalStreamRef;
        public bool PrintParams_EmitHalftones;
        public bool PrintParams_CenterCropBox;
        public bool PrintParams_EmitSeparableImagesOnly;
        public bool PrintParams_EmitDeviceExtGState;
        public bool PrintParams_UseFontAliasNames;
        public bool PrintParams_EmitPageRotation;
        public bool PrintParams_Reverse;
        public bool PrintParams_EmitPageClip;
        public bool PrintParams_EmitTransfer;
        public bool PrintParams_EmitBG;
        public bool PrintParams_EmitUCR;
        public bool PrintParams_BinaryOK;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDEFontInfo
    {
    }

    public sealed class ImGearPDEFilterSpec
    {
        public ImGearPDFAtom Name;
        public ImGearPDFBasDict DecodeParams;
        public ImGearPDFBasDict EncodeParams;
    }

    [StructLayout(LayoutKind.Sequential)]
    public sealed class ImGearPDEContentAttrs
    {
    }

    /// <summary>
    /// A colour value over its native record.
    /// </summary>
    public sealed class ImGearPDEColorValue
    {
        internal FileStorage.oz NativeObject = new FileStorage.oz();
    }

    /// <summary>
    /// Parameters of a font made from a system font, over their native record.
    /// </summary>
    public sealed class ImGearPDEFontCreateFromSysFontParams
    {
        internal FileStorage.NativeSysFontParams NativeObject = new FileStorage.NativeSysFontParams();
    }

    /// <summary>
    /// Colour-space data, over its native record.
    /// </summary>
    public class ImGearPDEColorData
    {
        internal FileStorage.ColorSpaceParams ColorData = new FileStorage.ColorSpaceParams();
    }

    /// <summary>
    /// Named by the recognition add-on (015): the data of an Indexed colour space (base space,
    /// highest index, RGB look-up bytes).
    /// </summary>
    public sealed class ImGearPDEColorDataIndexed : ImGearPDEColorData
    {
        public ImGearPDEColorSpace BaseColorSpace;
        public int HiVal;
        public byte[] LookUp;
    }
}

namespace FileStorage
{
    using ImageGear.Formats.PDF;

    [StructLayout(LayoutKind.Sequential)]
    internal sealed class NativeGraphicState
    {
        public IntPtr StrokeSpace;
        public IntPtr FillSpace;
        public int LineWidth;
        public int MiterLimit;
        public int Flatness;
    }

    /// <summary>
    /// A bookmark colour: its colour space and up to four 8-bit components.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    internal sealed class PdfColor
    {
        public IGPDFColorSpace DictionaryType;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)]
        public int[] Color = new int[4];
    }

    [StructLayout(LayoutKind.Sequential)]
    internal sealed class ColorSpaceParams
    {
    }

    // The native colour-value record.
    [StructLayout(LayoutKind.Sequential)]
    internal sealed class oz
    {
    }

    [StructLayout(LayoutKind.Sequential)]
    internal sealed class NativeSysFontParams
    {
    }
}
