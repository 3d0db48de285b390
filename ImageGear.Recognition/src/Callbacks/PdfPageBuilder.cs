/*
 * Turns one recognized page into PDF content: each recognized word becomes a text run placed over
 * the word's pixel position, and the page bitmap can be added as a compressed image.
 * WriteRecognizedPage is the entry point; it groups letters into words with IsLastWordSymbol,
 * builds each run with InitText and, when the image is wanted, calls PrepareImage. PrepareImage
 * reads the pixels from the recognition engine and combines a color space, image attributes, a
 * placement matrix and a filter chain built by the other helpers. Pixel coordinates are converted
 * to points through a per-axis scale, and the vertical axis is flipped because PDF places its
 * origin at the bottom left. All engine calls go through the shared
 * ImGearRecOutputManager.engineHandle.
 */
using System;

namespace ImageGear.Recognition.Callbacks
{
    
    internal class PdfPageBuilder
    {
        /// <summary>
        /// Builds a simple font from a name and a font type, using the standard PDF
        /// WinAnsiEncoding; WriteRecognizedPage uses it for its Times-Roman, Helvetica and Courier
        /// Type1 defaults and disposes each result itself.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEFont InitSimpleFont(string name, string type)
        {
            // init font attributes
            ImageGear.Formats.PDF.ImGearPDEFontAttrs attrs = new ImageGear.Formats.PDF.ImGearPDEFontAttrs();
            attrs.Name = new ImageGear.Formats.PDF.ImGearPDFAtom(name);
            attrs.Type = new ImageGear.Formats.PDF.ImGearPDFAtom(type);
            attrs.Encoding = new ImageGear.Formats.PDF.ImGearPDFAtom("WinAnsiEncoding");

            ImageGear.Formats.PDF.ImGearPDEFont font = new ImageGear.Formats.PDF.ImGearPDEFont(attrs, 0, 255, null, null, null, null, 0, 0, 0);
            return font;
        }

        /// <summary>
        /// Builds a text object holding one run, sized through its matrix and stretched
        /// horizontally so the run spans width points; the caller adds the returned object to page
        /// content and disposes it.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEText InitText(string text, ImageGear.Formats.PDF.ImGearPDEFont font, int size, int x, int y, int width, bool invisible)
        {
            ImageGear.Formats.PDF.ImGearPDEText textObj = null;

            // init graphic state
            ImageGear.Formats.PDF.ImGearPDEColorSpace colorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("DeviceGray"));
            ImageGear.Formats.PDF.ImGearPDEGraphicState gState = new ImageGear.Formats.PDF.ImGearPDEGraphicState();
            gState.StrokeColorSpec.Space = colorSpace;
            gState.FillColorSpec.Space = colorSpace;
            gState.MiterLimit = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(10);
            gState.Flatness = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(1);
            gState.LineWidth = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(1);

            // init text transformation matrix
            ImageGear.Formats.PDF.ImGearPDFFixedMatrix matrix = new ImageGear.Formats.PDF.ImGearPDFFixedMatrix();
            // The font size is applied through the matrix rather than the font: A and D scale
            // glyph space to size points on both axes, and H and V move the run's origin to x, y
            // in page points.
            matrix.A = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(size);
            matrix.D = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(size);
            matrix.H = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(x);
            matrix.V = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(y);

            // create text 
            textObj = new ImageGear.Formats.PDF.ImGearPDEText();

            // add runs with preinitialized graphic state and font to text object
            textObj.Add(ImageGear.Formats.PDF.ImGearPDETextFlags.RUN, 0, text, font, gState, null, matrix, null);

            // get text bounding box
            ImageGear.Formats.PDF.ImGearPDFFixedRect rect = textObj.GetBBox(ImageGear.Formats.PDF.ImGearPDETextFlags.RUN, 0);

            // Natural width of the run as laid out at this size, which the stretch below is
            // derived from.
            double textWidth = ImageGear.Formats.PDF.ImGearPDF.FixedToDouble(rect.Right) - ImageGear.Formats.PDF.ImGearPDF.FixedToDouble(rect.Left);
            // A zero-width box would make the scale divide by zero, so in that case neither the
            // stretch nor the render mode is changed and the run keeps the state Add gave it, even
            // when invisible is true.
            if (textWidth != 0)
            {
                // get text running state
                ImageGear.Formats.PDF.ImGearPDETextState curState = textObj.GetState(ImageGear.Formats.PDF.ImGearPDETextFlags.RUN, 0);

                // Horizontal scaling in percent: a word that must span 120 points but lays out at
                // 100 points gets 120 / 100 * 100 = 120, widening each glyph by a fifth.
                double scale = ((double)width) / textWidth * 100;
                curState.Scale = ImageGear.Formats.PDF.ImGearPDF.DoubleToFixed(scale);

                // make text invisible
                if (invisible)
                {
                    // PDF text render mode 3 neither fills nor strokes the glyphs, so the text is
                    // present in the page but draws nothing.
                    curState.RenderMode = 3;
                }

                // modify text running state (to make text invisible and set font width)
                textObj.RunSetState(0, curState);
            }

            // The local color space and graphic state references are released after Add has used
            // them.
            colorSpace.Dispose();
            gState.Dispose();

            return textObj;
        }

        /// <summary>
        /// Reads the page bitmap row by row from the recognition engine into one buffer with (width
        /// * bitsPerPixel + 7) / 8 bytes per row, used as the PDF image data.
        /// </summary>
        static private byte[] PrepareImageDataFromPage(ImageGear.Recognition.ImGearRecPage page)
        {
            byte[] data = null;

            int width = page.Image.Width;
            int height = page.Image.Height;
            int bitsPerPixel = page.Image.BitsPerPixel;

            // Bytes per row rounded up to whole bytes: a 1001-pixel row needs (1001 + 7) / 8 = 126
            // bytes at 1 bpp and (24024 + 7) / 8 = 3003 bytes at 24 bpp.
            int align = (width * bitsPerPixel + 7) / 8;
            data = new byte[align * height];

            ushort planeRoundBytes = 0;
            int nStatus = 0;
            // Opens a read session on the current image; planeRoundBytes receives the row size the
            // engine writes and sizes the unmanaged row buffer, and only the first align bytes of
            // each row are copied out, dropping any padding beyond align.
            nStatus = NativeRecognition.kRecStartReadImg(ImageGear.Recognition.ImGearRecOutputManager.engineHandle, page.ImageHandle, ImageGear.Recognition.IMAGINDEX.II_CURRENT, System.IntPtr.Zero, ImageGear.Recognition.ImGearRecOrientationMode.NO, out planeRoundBytes);
            RecognitionErrors.ThrowOnError(nStatus);
            IntPtr data1 = IntPtr.Zero;
            try
            {
                data1 = System.Runtime.InteropServices.Marshal.AllocCoTaskMem((int)planeRoundBytes);
                int loffset = 0;
                int row;
                for (row = 0; row < height; row++)
                {
                    // Each call returns the next row of the open session, so the loop makes
                    // exactly height calls.
                    nStatus = NativeRecognition.kRecReadImg(ImageGear.Recognition.ImGearRecOutputManager.engineHandle, data1);
                    RecognitionErrors.ThrowOnError(nStatus);

                    System.Runtime.InteropServices.Marshal.Copy(data1, data, loffset, align);
                    // For 24 bpp each copied row is passed to RotateColors in place, starting at
                    // the row's offset and covering width pixels.
                    if (bitsPerPixel == 24)
                    {
                        global::b.BgrToRgbConverter.RotateColors(data, loffset, width);
                    }
                    loffset += align;
                }
            }
            finally
            {
                // Runs even when a row read throws, so a started read session is always ended; its
                // status is not passed to ThrowOnError, so it cannot replace an exception already
                // in flight.
                nStatus = NativeRecognition.kRecStopReadImg(ImageGear.Recognition.ImGearRecOutputManager.engineHandle);
                if (data1 != IntPtr.Zero)
                {
                    // The unmanaged row buffer is freed only if its allocation succeeded.
                    System.Runtime.InteropServices.Marshal.FreeCoTaskMem(data1);
                }
            }

            return data;
        }

        /// <summary>
        /// Returns the palette to pair with the page's bit depth, or null when a plain gray or RGB
        /// color space is used instead: 1 bpp gets a fixed two-entry palette, 8 bpp gets the
        /// image's colors only when the engine reports a palette, and every other depth gets null.
        /// </summary>
        static private ImageGear.Core.ImGearRGBQuad[] GetColorsFromPage(ImageGear.Recognition.ImGearRecPage page)
        {
            int bitsPerPixel = page.Image.BitsPerPixel;

            switch (bitsPerPixel)
            {
                case 1:
                    ImageGear.Core.ImGearRGBQuad[] rgb = new ImageGear.Core.ImGearRGBQuad[2];
                    // Index 0 maps to white and index 1 to black, so a set bit draws black.
                    rgb[0].Red = rgb[0].Green = rgb[0].Blue = 255;
                    rgb[1].Red = rgb[1].Green = rgb[1].Blue = 0;
                    return rgb;

                case 4: // use default for 4
                    return null;

                case 8:
                    int pixels = 0;
                    // pixels is nonzero when the engine reports a palette for the current image;
                    // zero sends the image down the DeviceGray path in PrepareColorSpace.
                    int nStatus = NativeRecognition.kRecIsImgPalette(ImageGear.Recognition.ImGearRecOutputManager.engineHandle, page.ImageHandle, ImageGear.Recognition.IMAGINDEX.II_CURRENT, out pixels);
                    RecognitionErrors.ThrowOnError(nStatus);

                    if (pixels == 0)
                    {
                        return null;
                    }

                    // Get RGB colors for Indexed colorspace
                    return page.Image.GetChromaticities();

                default:
                    return null;
            }
        }

        /// <summary>
        /// Chooses the PDF color space for a bit depth: 1 bpp and paletted 8 bpp get an Indexed
        /// space over DeviceRGB built from colors, 4 bpp and palette-less 8 bpp get DeviceGray, and
        /// 24 bpp gets DeviceRGB; PrepareImage disposes the result after building the image.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEColorSpace PrepareColorSpace(int bitsPerPixel, ImageGear.Core.ImGearRGBQuad[] colors)
        {
            ImageGear.Formats.PDF.ImGearPDEColorSpace gColorSpace = null;
            ImageGear.Formats.PDF.ImGearPDEColorSpace sColorSpace = null;

            switch (bitsPerPixel)
            {
                // For 1 bpp colors must be non-null because PrepareIndexedColorSpace reads its
                // length; GetColorsFromPage always returns two entries for this depth.
                case 1:
                    sColorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("DeviceRGB"));
                    break;

                case 4: // use default for 4
                    gColorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("DeviceGray"));
                    break;

                case 8:
                    if (colors != null)
                    {
                        sColorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("DeviceRGB"));
                    }
                    else
                    {
                        gColorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("DeviceGray"));
                    }
                    break;

                case 24:
                    gColorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("DeviceRGB"));
                    break;

                default:
                    // Any other depth is reported through ImGearException.ThrowError with the
                    // depth as the argument.
                    ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unexpected bit depth", bitsPerPixel);
                    break;
            }

            // sColorSpace is only the base of the indexed space, so it is wrapped here rather than
            // returned.
            if (sColorSpace != null)
            {
                gColorSpace = PrepareIndexedColorSpace(bitsPerPixel, colors, sColorSpace);
            }

            return gColorSpace;
        }

        /// <summary>
        /// Builds an Indexed color space whose lookup table stores each palette entry as three
        /// bytes, red, green, blue: the 1 bpp palette gives HiVal 1 and LookUp 255, 255, 255, 0, 0,
        /// 0, and a 256-entry palette gives HiVal 255 and 768 lookup bytes.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEColorSpace PrepareIndexedColorSpace(int bitsPerPixel, ImageGear.Core.ImGearRGBQuad[] colors, ImageGear.Formats.PDF.ImGearPDEColorSpace sColorSpace)
        {
            ImageGear.Formats.PDF.ImGearPDEColorDataIndexed indexed = new ImageGear.Formats.PDF.ImGearPDEColorDataIndexed();
            indexed.BaseColorSpace = sColorSpace;
            indexed.HiVal = colors.Length - 1;
            indexed.LookUp = new byte[colors.Length * 3];
            for (int i = 0; i < colors.Length; i++)
            {
                indexed.LookUp[i * 3] = colors[i].Red;
                indexed.LookUp[i * 3 + 1] = colors[i].Green;
                indexed.LookUp[i * 3 + 2] = colors[i].Blue;
            }
            ImageGear.Formats.PDF.ImGearPDEColorSpace gColorSpace = new ImageGear.Formats.PDF.ImGearPDEColorSpace(new ImageGear.Formats.PDF.ImGearPDFAtom("Indexed"), indexed);
            return gColorSpace;
        }

        /// <summary>
        /// Describes the pixel grid, which keeps the bitmap's pixel width and height whatever size
        /// it is drawn at; 24 bpp is stored as 8 bits per component, while other depths use one
        /// component of bitsPerPixel bits.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEImageAttrs PrepareImageAttributes(int width, int height, int bitsPerPixel)
        {
            ImageGear.Formats.PDF.ImGearPDEImageAttrs attrs = new ImageGear.Formats.PDF.ImGearPDEImageAttrs();
            attrs.Flags = ImageGear.Formats.PDF.ImGearPDEImageAttrFlags.EXTERNAL;
            if (bitsPerPixel == 1)
            {
                // 1 bpp data carries the INDEXED flag, matching the two-entry Indexed space
                // PrepareColorSpace builds for that depth.
                attrs.Flags |= ImageGear.Formats.PDF.ImGearPDEImageAttrFlags.INDEXED;
            }

            attrs.Width = width;
            attrs.Height = height;
            attrs.BitsPerComponent = (bitsPerPixel == 24 ? 8 : bitsPerPixel);
            return attrs;
        }

        /// <summary>
        /// PDF draws an image into the unit square, so A and D stretch it to width by height
        /// points, H and V place its lower left corner at xLocation, yLocation, and B and C stay
        /// zero for no rotation or skew.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDFFixedMatrix PrepareMatrix(int xLocation, int yLocation, int width, int height)
        {
            ImageGear.Formats.PDF.ImGearPDFFixedMatrix matrix = new ImageGear.Formats.PDF.ImGearPDFFixedMatrix();
            matrix.A = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(width);
            matrix.D = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(height);
            matrix.B = 0;
            matrix.C = 0;
            matrix.H = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(xLocation);
            matrix.V = ImageGear.Formats.PDF.ImGearPDF.IntToFixed(yLocation);
            return matrix;
        }

        /// <summary>
        /// Returns a filter spec in every case: ASCII_HEX and ASCII_85 set the matching decode
        /// filter name, while NONE and any other value leave the name unset.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEFilterSpec PrepareTextFilter(ImageGear.Formats.PDF.ImGearPDFTextEncoding encoding)
        {
            ImageGear.Formats.PDF.ImGearPDEFilterSpec filterSpec = new ImageGear.Formats.PDF.ImGearPDEFilterSpec();
            switch (encoding)
            {
                case ImageGear.Formats.PDF.ImGearPDFTextEncoding.ASCII_HEX:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("ASCIIHexDecode");
                    break;
                case ImageGear.Formats.PDF.ImGearPDFTextEncoding.ASCII_85:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("ASCII85Decode");
                    break;
                case ImageGear.Formats.PDF.ImGearPDFTextEncoding.NONE:
                    break;
            }
            return filterSpec;
        }

        /// <summary>
        /// Returns the filter for the compression, or null for NONE. The CCITT and JPEG branches
        /// also create a parameter dictionary on doc, store it as both decode and encode
        /// parameters, and hand it back through bas so the caller can dispose it after the image is
        /// built; the other branches leave bas untouched.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEFilterSpec PrepareImageCompression(ImageGear.Formats.PDF.ImGearPDFDocument doc, ref ImageGear.Formats.PDF.ImGearPDFBasDict bas, int width, int height, int bitsPerPixel, ImageGear.Formats.ImGearCompressions uiCompression)
        {
            ImageGear.Formats.PDF.ImGearPDEFilterSpec filterSpec = new ImageGear.Formats.PDF.ImGearPDEFilterSpec();
            ImageGear.Formats.PDF.ImGearPDFAtom atom = new ImageGear.Formats.PDF.ImGearPDFAtom();

            switch (uiCompression)
            {
                case ImageGear.Formats.ImGearCompressions.CCITT_G3:
                case ImageGear.Formats.ImGearCompressions.CCITT_G4:
                case ImageGear.Formats.ImGearCompressions.CCITT_G32D:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("CCITTFaxDecode");
                    bas = new ImageGear.Formats.PDF.ImGearPDFBasDict(doc, false, 2);
                    // One atom is reused as the key: its String is changed before each PutInt, so
                    // each value is stored under the key set just before it.
                    atom.String = "K";
                    // The PDF K parameter: -1 selects pure two-dimensional Group 4 coding, 0 pure
                    // one-dimensional Group 3, and 4 mixed coding in which at most 3
                    // two-dimensional rows follow each one-dimensional row.
                    switch (uiCompression)
                    {
                        case ImageGear.Formats.ImGearCompressions.CCITT_G4:
                            bas.PutInt(atom, false, -1);
                            break;
                        case ImageGear.Formats.ImGearCompressions.CCITT_G32D:
                            bas.PutInt(atom, false, 4);
                            break;
                        case ImageGear.Formats.ImGearCompressions.CCITT_G3:
                            bas.PutInt(atom, false, 0);
                            break;
                    }

                    // Columns is the bitmap's pixel width, not its drawn size.
                    atom.String = "Columns";
                    bas.PutInt(atom, false, width);

                    filterSpec.DecodeParams = bas;
                    filterSpec.EncodeParams = bas;
                    break;
                case ImageGear.Formats.ImGearCompressions.JPEG:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("DCTDecode");
                    bas = new ImageGear.Formats.PDF.ImGearPDFBasDict(doc, false, 3);
                    atom.String = "Columns";
                    bas.PutInt(atom, false, width);
                    atom.String = "Rows";
                    bas.PutInt(atom, false, height);
                    atom.String = "Colors";
                    // Colors is the component count: 1 for depths up to 8 bpp and bitsPerPixel / 8
                    // above, so 24 bpp gives 3.
                    bas.PutInt(atom, false, (bitsPerPixel <= 8 ? 1 : bitsPerPixel / 8));
                    filterSpec.DecodeParams = bas;
                    filterSpec.EncodeParams = bas;
                    break;
                case ImageGear.Formats.ImGearCompressions.LZW:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("LZWDecode");
                    break;
                case ImageGear.Formats.ImGearCompressions.PACKED_BITS:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("RunLengthDecode");
                    break;
                case ImageGear.Formats.ImGearCompressions.DEFLATE:
                    filterSpec.Name = new ImageGear.Formats.PDF.ImGearPDFAtom("FlateDecode");
                    break;
                case ImageGear.Formats.ImGearCompressions.NONE:
                    // A null spec makes PrepareImage add no compression filter, leaving only the
                    // text filter.
                    filterSpec = null;
                    break;
                default:
                    // Any unlisted compression, including an AUTO that was not resolved first, is
                    // reported as INVALID_COMPRESSION.
                    ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.INVALID_COMPRESSION);
                    break;
            }

            return filterSpec;
        }

        /// <summary>
        /// Builds the page bitmap as a PDF image drawn at xLocation, yLocation with a size of width
        /// by height points, while its pixel grid keeps the bitmap's own dimensions; for a 2550 by
        /// 3300 pixel page at 300 dpi, WriteRecognizedPage passes 612 by 792 points.
        /// </summary>
        static private ImageGear.Formats.PDF.ImGearPDEImage PrepareImage(ImageGear.Recognition.ImGearRecPage page, ImageGear.Formats.PDF.ImGearPDFDocument doc, ImageGear.Formats.ImGearCompressions uiCompression, int xLocation, int yLocation, int width, int height)
        {
            int pageWidth = page.Image.Width;
            int pageHeight = page.Image.Height;
            int bitsPerPixel = page.Image.BitsPerPixel;

            // get image data, colors, color space, attributes, image matrix
            byte[] data = PrepareImageDataFromPage(page);
            ImageGear.Core.ImGearRGBQuad[] colors = GetColorsFromPage(page);
            ImageGear.Formats.PDF.ImGearPDEColorSpace colorSpace = PrepareColorSpace(bitsPerPixel, colors);
            ImageGear.Formats.PDF.ImGearPDEImageAttrs attrs = PrepareImageAttributes(pageWidth, pageHeight, bitsPerPixel);
            ImageGear.Formats.PDF.ImGearPDFFixedMatrix matrix = PrepareMatrix(xLocation, yLocation, width, height);

            // init filters
            ImageGear.Formats.PDF.ImGearPDEFilterArray filterArray = new ImageGear.Formats.PDF.ImGearPDEFilterArray();
            // ASCII85 is added before the compression filter; PDF applies decode filters in array
            // order, so a reader first undoes ASCII85 and then decompresses.
            ImageGear.Formats.PDF.ImGearPDEFilterSpec textFilter = PrepareTextFilter(ImageGear.Formats.PDF.ImGearPDFTextEncoding.ASCII_85);
            if (textFilter != null)
            {
                filterArray.AddSpec(textFilter);
            }

            // AUTO picks a compression by depth: CCITT G4 for 1 bpp, Deflate for 4 and 8 bpp, JPEG
            // for 24 bpp; other depths keep AUTO, but PrepareColorSpace has already reported those
            // depths above.
            if (uiCompression == ImageGear.Formats.ImGearCompressions.AUTO)
            {
                switch (bitsPerPixel)
                {
                    case 1:
                        uiCompression = ImageGear.Formats.ImGearCompressions.CCITT_G4;
                        break;
                    case 4:
                    case 8:
                        uiCompression = ImageGear.Formats.ImGearCompressions.DEFLATE;
                        break;
                    case 24:
                        uiCompression = ImageGear.Formats.ImGearCompressions.JPEG;
                        break;
                }
            }
            // bas is set only by the CCITT and JPEG branches; otherwise it stays null and is not
            // disposed below.
            ImageGear.Formats.PDF.ImGearPDFBasDict bas = null;
            ImageGear.Formats.PDF.ImGearPDEFilterSpec imageFilter = PrepareImageCompression(doc, ref bas, pageWidth, pageHeight, bitsPerPixel, uiCompression);
            if (imageFilter != null)
            {
                filterArray.AddSpec(imageFilter);
            }

            // init image object
            ImageGear.Formats.PDF.ImGearPDEImage imageObj = new ImageGear.Formats.PDF.ImGearPDEImage(attrs, matrix, ImageGear.Formats.PDF.ImGearPDEImageDataFlags.ENCODED, colorSpace, null, filterArray, null, data);

            // close object refs
            if (colorSpace != null)
            {
                // The color space and parameter dictionary are released after the image object has
                // been constructed with them; the image itself goes back to the caller to add and
                // dispose.
                colorSpace.Dispose();
            }

            if (bas != null)
            {
                bas.Dispose();
            }

            return imageObj;
        }

        /// <summary>
        /// Only a space and a tab count as white space here; any other character, including line
        /// breaks, is treated as part of a word.
        /// </summary>
        static private bool IsWhiteSpace(char c)
        {
            return (c == ' ' || c == '\t');
        }

        /// <summary>
        /// Decides whether the letter at letterIndex closes a word: it does when the letter carries
        /// IR_RETMARK or IR_LEADCAP makeup, when it is the last letter, or when it and the next
        /// letter differ in being white space. For "ab cd", 'b' closes "ab", the space closes " "
        /// and 'd' closes "cd", so runs of spaces become words of their own.
        /// </summary>
        static private bool IsLastWordSymbol(ImageGear.Recognition.ImGearRecLetter[] letters, int letterIndex, int lettersCount)
        {
            if ((letters[letterIndex].Makeup & ImageGear.Recognition.ImGearRecMakeup.IR_RETMARK) != 0 ||
                (letters[letterIndex].Makeup & ImageGear.Recognition.ImGearRecMakeup.IR_LEADCAP) != 0)
            {
                return true;
            }

            // Checked before the next-letter lookup, so letters[letterIndex + 1] is never read
            // past the end.
            if (letterIndex == lettersCount - 1)
            {
                return true;
            }

            bool result = (IsWhiteSpace(letters[letterIndex].Code) ^ IsWhiteSpace(letters[letterIndex + 1].Code));

            return result;
        }

        /// <summary>
        /// Writes one recognized page into doc, onto apage when it is given and otherwise onto a
        /// new page sized from the image resolution. Each word becomes a text run, visible or
        /// invisible as options say, and the bitmap is optionally added behind or after the text.
        /// </summary>
        static public void WriteRecognizedPage(ImageGear.Recognition.ImGearRecPage page, ImageGear.Formats.PDF.ImGearPDFDocument doc, ImageGear.Formats.PDF.ImGearPDFPage apage, ImageGear.Recognition.ImGearRecPDFOutputOptions options)
        {
            // With no options the defaults are used, and when drawing onto an existing page the
            // image is also turned off, so only text is added.
            if (options == null)
            {
                options = new ImageGear.Recognition.ImGearRecPDFOutputOptions();
                if (apage != null)
                {
                    options.VisibleImage = false;
                }
            }

            // preinit serial and sans fonts
            ImageGear.Formats.PDF.ImGearPDEFont fontx = (options.FontSerif == null ? InitSimpleFont("Times-Roman", "Type1") : (ImageGear.Formats.PDF.ImGearPDEFont)options.FontSerif);
            ImageGear.Formats.PDF.ImGearPDEFont fonts = (options.FontSans == null ? InitSimpleFont("Helvetica", "Type1") : (ImageGear.Formats.PDF.ImGearPDEFont)options.FontSans);
            ImageGear.Formats.PDF.ImGearPDEFont fontc = (options.FontCourier == null ? InitSimpleFont("Courier", "Type1") : (ImageGear.Formats.PDF.ImGearPDEFont)options.FontCourier);

            // calculate scale factor
            double scaleX = 72.0 / page.Image.XRes;
            // Points per pixel on each axis: at 300 dpi 72 / 300 = 0.24, so a 2550-pixel-wide
            // image becomes (int)(612 + 0.5) = 612 points.
            double scaleY = 72.0 / page.Image.YRes;

            // calculate image width, height in points (1/72 inch)
            int pgWidth = (int)(page.Image.Width * scaleX + 0.5);
            int pgHeight = (int)(page.Image.Height * scaleY + 0.5);

            // open page and its content
            if (apage == null)
            {
                // The new page's media box matches the image size in points.
                ImageGear.Formats.PDF.ImGearPDFFixedRect mediaBox = new ImageGear.Formats.PDF.ImGearPDFFixedRect(0, ImageGear.Formats.PDF.ImGearPDF.IntToFixed(pgHeight), ImageGear.Formats.PDF.ImGearPDF.IntToFixed(pgWidth), 0);
                apage = doc.CreateNewPage(doc.Pages.Count - 1, mediaBox);
            }
            else
            {
                // An existing page keeps its own size and the scales are stretched to fit it: if
                // the image measures 612 points but the page is 595 wide, scaleX becomes 0.24 *
                // 595 / 612, so pixel positions still land inside the page.
                int pgWidth2 = apage.MediaRect.Right - apage.MediaRect.Left;
                int pgHeight2 = apage.MediaRect.Top - apage.MediaRect.Bottom;
                scaleX *= (double)pgWidth2 / (double)pgWidth;
                scaleY *= (double)pgHeight2 / (double)pgHeight;
                pgWidth = pgWidth2;
                pgHeight = pgHeight2;
            }

            ImageGear.Formats.PDF.ImGearPDEContent content = apage.GetContent();

            // prepare letters array
            var letters = page.GetLetters();
            int lettersCount = letters.Length;
            int wordLength = 0;
            ImageGear.Core.ImGearRectangle wordRect = new ImageGear.Core.ImGearRectangle();
            string word = "";

            // Letters are walked in order; word, wordLength and wordRect accumulate until
            // IsLastWordSymbol closes a word, then one text run is written and the accumulators
            // reset.
            for (int letterIndex = 0; letterIndex < lettersCount; letterIndex++)
            {
                ImageGear.Recognition.ImGearRecLetter letter = letters[letterIndex];
                bool endOfWord = false;

                // init bounding rect
                if (wordLength == 0)
                {
                    wordRect = new ImageGear.Core.ImGearRectangle();
                    wordRect.Left = letter.Rect.Left;
                }
                // Bottom serves as a running sum of the letters' baselines, which is divided by
                // the letter count when the word ends to give the average baseline.
                wordRect.Bottom += letter.Baseline;

                wordLength++;

                // find last letter in word
                endOfWord = IsLastWordSymbol(letters, letterIndex, lettersCount);

                // accumulate some letters into word
                word += letter.Code;
                
                if (endOfWord)
                {
                    // get width, height and position for this word
                    int x = (int)(wordRect.Left * scaleX);
                    // Average baseline in points, flipped because image rows count down from the
                    // top while PDF y counts up; with baselines 1000 and 1002, scaleY 0.24 and
                    // pgHeight 792, this is 792 - 2002 * 0.24 / 2 + 0.5 = 552.26, giving 552.
                    int y = (int)(pgHeight - wordRect.Bottom * scaleY / word.Length + 0.5);
                    // The word's span in pixels, counting both edge columns, plus one point: Left
                    // 100 and Right 349 at 0.24 give (int)(250 * 0.24 + 1.0) = 61 points, which
                    // InitText stretches the run to fill.
                    int width = (int)(scaleX * (letter.Rect.Right - wordRect.Left + 1) + 1.0);

                    // Set font
                    ImageGear.Formats.PDF.ImGearPDEFont font = fontx;
                    // Fixed-width letters get Courier unless ForceProportional is set. Otherwise,
                    // sans-serif letters get Helvetica and the rest get Times.
                    if ((letter.FontAttribute & ImageGear.Recognition.ImGearRecFontAttribute.IR_FONT_FIXEDWIDTH) != 0 && !options.ForceProportional)
                    {
                        font = fontc;
                    }
                    else if ((letter.FontAttribute & ImageGear.Recognition.ImGearRecFontAttribute.IR_FONT_SANSSERIF) != 0)
                    {
                        font = fonts;
                    }

                    // set font size in points
                    int size = (int)(letter.CapitalLetterHeight * 100.0 / page.Image.YRes + 0.5);

                    // make text object visible or invisible
                    ImageGear.Formats.PDF.ImGearPDEText textObj = InitText(word, font, size, x, y, width, (options.VisibleText ? false : true));

                    // InitText receives invisible as the opposite of VisibleText; the local
                    // reference is disposed once AddElement has run.
                    if (textObj != null)
                    {
                        // add text object
                        content.AddElement(2147483646, textObj);

                        // close object reference
                        textObj.Dispose();
                    }

                    // clear data
                    wordLength = 0;
                    // Clearing both accumulators makes the next letter start a fresh wordRect.
                    word = "";
                }
            }

            // add image
            if (options.VisibleImage)
            {
                // prepare image object
                ImageGear.Formats.PDF.ImGearPDEImage imageObj = PrepareImage(page, doc, options.ImageCompression, 0, 0, pgWidth, pgHeight);
                // The image covers the whole page, from 0, 0 to pgWidth by pgHeight points; with
                // visible text it is inserted before the first element so the text, painted later,
                // lies on top, and with invisible text it goes after the last element.
                if (imageObj != null)
                {
                    ImageGear.Formats.PDF.ImGearPDEInsertElement insertOptions = ImageGear.Formats.PDF.ImGearPDEInsertElement.AFTER_LAST;
                    if (options.VisibleText)
                    {
                        insertOptions = ImageGear.Formats.PDF.ImGearPDEInsertElement.BEFORE_FIRST;
                    }

                    // insert image object
                    content.AddElement((int)insertOptions, imageObj);

                    // close object reference
                    imageObj.Dispose();
                    imageObj = null;
                }
            }

            // close page object
            apage.SetContent();
            // ReleaseContent follows SetContent so the edits are written back to the page before
            // the content is let go.
            apage.ReleaseContent();

            // Only fonts created in this method are disposed; fonts supplied through options stay
            // with the caller.
            if (fontx != null && options.FontSerif == null)
            {
                fontx.Dispose();
            }

            if (fonts != null && options.FontSans == null)
            {
                fonts.Dispose();
            }

            if (fontc != null && options.FontCourier == null)
            {
                fontc.Dispose();
            }

            // The content reference obtained from GetContent is disposed last.
            if (content != null)
            {
                content.Dispose();
            }
            content = null;
            apage = null;
        }
    }
}
