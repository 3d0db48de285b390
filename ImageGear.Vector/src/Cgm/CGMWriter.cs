/*
 * Serializes a vector drawing, reached through native handles and NativeVectorMethods calls, into
 * binary CGM elements on a seekable stream. InitHeader fixes the precisions and the sentinel
 * attribute values. WriteMetafileBody then writes the descriptor elements, takes the active view
 * and walks its content twice through WriteEntity: with definitionPass at 1 most shape writers
 * only emit line type definitions, and with it at 0 they emit attributes and primitives.
 * WriteEntity composes each entity's matrix into one shared TransformContext and restores it on
 * return, while the context's HandleStack records the parent chain that color, line type and fill
 * type lookups walk for inherited values. Variable-length elements reserve a length word, write
 * their data and seek back to patch it, starting a new fragment before the count would reach 32767
 * bytes.
 */
using System;
using ImageGear.Core;
using ImageGear.Vector;
using App.VectorInterop;
using U3D;
using SeekableStream = App.Metadata.EndianStream;

namespace Cgm
{
	/// <summary>
	/// This class implements writer for CGM file format
	/// </summary>
	internal class CgmWriter : CgmDecoder
    {
        //Predefined parameter keywords in CGM file
        internal const string DescriptionTag = "_CGM_Description";
        /// <summary>
        /// The tag strings are written verbatim as name parameters of the first elements in
        /// WriteMetafileBody; WriteString copies each char to a single byte and stores the
        /// character count in one byte, so a tag must use one-byte characters and stay under 256
        /// characters.
        /// </summary>
        internal const string MfNameTag = "_CGM_MFName";
        internal const string PictureNameTag = "_CGM_PictureName";

        internal const int SpecVersion = 2;
        /// <summary>
        /// WriteMetafileBody sets it to 1 for the first traversal and back to 0 for the second, and
        /// shape writers test it on entry. The order matters because a line definition has to be
        /// emitted and recorded through AddLineDef before WriteLineTypeAttribute can find its index
        /// in LineDefs.
        /// </summary>
        int definitionPass;//	    1 while line definitions are collected, 0 while the picture is written
        /// <summary>
        /// Constructs new instance of object
        /// </summary>
        public CgmWriter(IntPtr hDrwng, int nWidth)
            : base(hDrwng, nWidth)
        {
        }
        /// <summary>
        /// Initializes fields to default values
        /// </summary>
        public override void InitHeader()
        {
            // The base defaults are set first, so every assignment below overrides the matching
            // base value rather than being overwritten by it.
            base.InitHeader();
            base.MarkerSizeMode = 4;
            // With VdcType 1, WriteReal writes coordinates through WriteFloat using
            // ColorPrecisionMode; with 0 it would write truncated integers of VdcIntegerBits
            // instead.
            base.VdcType = 1;
            base.TextAlignment = 1;
            base.FontCount = 63;
            // A nonzero SegmentCount makes GetColorRecordSize and WriteColor use direct color;
            // with RealPrecision 8 each color is three one-byte components, 3 bytes, which
            // WriteColorElement pads to 4.
            SegmentCount = 1;
            base.ColorIndexPrecision = 0;
            base.LineWidthMode = 0;
            base.MaxColorIndex = 0;
            base.EdgeWidthMode = 0;
            DefaultAttributes.polygon.fillbundleindex = 1;
            DefaultAttributes.polygon.edgebundleindex = 1;
            DefaultAttributes.polygon.edgetype = 1;
            // Edge visibility is later computed as 0 or 1, so this sentinel can never match and
            // the first polygon always writes its edge flag once these defaults become
            // CurrentAttributes.
            DefaultAttributes.polygon.edgevisibility = 0xFFFF;
            // Interior style is later computed as 0, 1 or 3, so the sentinel 4 makes the first
            // polygon write its interior style.
            DefaultAttributes.polygon.interiorstyle = 4;
            DefaultAttributes.polygon.edgewidth = -1f;
            DefaultAttributes.line.bundleindex = 1;
            DefaultAttributes.line.type = -1;
            DefaultAttributes.line.width = -1f;
            DefaultAttributes.text.bundleindex = 1;
            // WriteTextSize compares against this 0, so the first nonzero width factor is always
            // written.
            DefaultAttributes.text.expansion = 0f;
            // WriteFontIndex stores zero-based positions, so text in the first listed font writes
            // no font index element until another font is used.
            DefaultAttributes.text.font = 0;
            // nAlign in WriteText is never negative, so the first restricted text always writes
            // its restriction type.
            DefaultAttributes.text.restricttype = -1;
            CurrentAttributes.text.orientXbase = 1f;
            CurrentAttributes.text.orientXup = 1f;
            DefaultAttributes.marker.bundleindex = 1;
            DefaultAttributes.marker.type = 3;
            base.ColorPrecision = 0;
            // WriteInteger writes only for precisions 8 and 16 and returns 0 otherwise, while
            // header lengths here are computed as precision >> 3, so these precisions must stay 8
            // or 16 for the byte counts to match the data.
            base.IndexPrecision = 16;
            base.RealPrecision = 8;
            base.IntegerPrecision = 16;
            base.VdcRealPrecision = 16;
            base.ColorPrecisionMode = 0;
            base.VdcIntegerBits = 16;
            ScaleMode = 7;
            // From here on CurrentAttributes holds the sentinel values set above, which the
            // attribute writers compare against.
            CurrentAttributes = DefaultAttributes;
        }

        /// <summary>
        /// Writes the whole metafile from its first element to its last; the precision fields it
        /// reads must already be set, as InitHeader does. Each element is a header word from
        /// WriteHeader, its parameters, and a WritePadding call fed with the parameter byte count
        /// so the next element starts on an even offset.
        /// </summary>
        public void WriteMetafileBody(SeekableStream stream, int nNumPages, CgmOptions options)
        {
            // blob accumulates the bytes returned by the write helpers for the current element;
            // only its parity matters, since WritePadding adds one zero byte when it is odd.
            int blob = 0;
            TransformContext aclip = new TransformContext();
            // WriteHeader adds the second argument into the low five bits of the element code; 31
            // there selects the long form, in which WriteString supplies the real length as its
            // own word.
            this.WriteHeader(stream, (ushort)0x20, 31);

            // For "_CGM_MFName" WriteString writes the length word 12, the count byte 11 and 11
            // characters and returns 12, so no padding follows; "_CGM_Description" has 16
            // characters, returns 17 and gets one pad byte.
            blob = this.WriteString(stream, CgmWriter.MfNameTag);
            this.WritePadding(stream, blob);
            // Short form: the 2 added to the code says two parameter bytes follow, here one word.
            this.WriteHeader(stream, (ushort)0x1020, 2);
            this.WriteWord(stream, (ushort)base.MarkerSizeMode);
            this.WriteHeader(stream, (ushort)0x1040, 31);
            blob = this.WriteString(stream, CgmWriter.DescriptionTag);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x1060, 2);
            this.WriteWord(stream, (ushort)base.VdcType);

            // The font list writes its own long-form header and partition words, so no padding
            // call follows it here.
            this.WriteFontList(stream);

            // IndexPrecision >> 3 is 2 with the 16-bit default, and WriteInteger with that
            // precision writes exactly two bytes, keeping header and data in step.
            this.WriteHeader(stream, (ushort)0x1080, base.IndexPrecision >> 3);
            blob = this.WriteInteger(stream, base.IndexPrecision, base.IndexPrecision);
            this.WritePadding(stream, blob);
            // 2 * 2 + 2 = 6 bytes, matching WriteCharacterSet: one 16-bit word and two
            // IndexPrecision integers.
            this.WriteHeader(stream, (ushort)0x10A0, 2 * (base.IndexPrecision >> 3) + 2);
            this.WriteCharacterSet(stream, base.ColorPrecision);
            this.WriteHeader(stream, (ushort)0x3020, base.IndexPrecision >> 3);
            blob = this.WriteInteger(stream, base.IndexPrecision, base.VdcIntegerBits);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x3040, 2 * (base.IndexPrecision >> 3) + 2);
            this.WriteCharacterSet(stream, base.ColorPrecisionMode);
            this.WriteHeader(stream, (ushort)0x10C0, base.IndexPrecision >> 3);
            blob = this.WriteInteger(stream, base.IndexPrecision, base.VdcRealPrecision);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x1260, 2);
            // The alignment word is two bytes, an even count, so no padding call is needed.
            blob = this.WriteWord(stream, (ushort)base.TextAlignment);
            this.WriteHeader(stream, (ushort)0x10E0, base.IndexPrecision >> 3);
            blob = this.WriteInteger(stream, base.IndexPrecision, base.RealPrecision);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x2040, 2);
            this.WriteWord(stream, (ushort)SegmentCount);
            this.WriteHeader(stream, (ushort)0x1100, base.IndexPrecision >> 3);
            blob = this.WriteInteger(stream, base.IndexPrecision, base.IntegerPrecision);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x1120, base.IntegerPrecision >> 3);
            blob = this.WriteInteger(stream, base.IntegerPrecision, base.IntegerPrecision);
            this.WritePadding(stream, blob);
            // Three components of RealPrecision >> 3 bytes each, 3 bytes with the default; blob
            // ends at 3, so WritePadding adds one zero byte that the header length does not count.
            this.WriteHeader(stream, (ushort)0x20E0, 3 * (base.RealPrecision >> 3));
            blob = this.WriteInteger(stream, base.RealPrecision, (int)BackgroundColor.m_r);
            blob += this.WriteInteger(stream, base.RealPrecision, (int)BackgroundColor.m_g);
            blob += this.WriteInteger(stream, base.RealPrecision, (int)BackgroundColor.m_b);
            this.WritePadding(stream, blob);
            // Another long-form element, carrying the picture name tag through WriteString.
            this.WriteHeader(stream, (ushort)0x60, 31);
            blob = this.WriteString(stream, CgmWriter.PictureNameTag);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x2060, 2);
            blob = this.WriteWord(stream, (ushort)base.ColorIndexPrecision);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x2080, 2);
            blob = this.WriteWord(stream, (ushort)base.LineWidthMode);
            this.WritePadding(stream, blob);
            this.WriteHeader(stream, (ushort)0x20A0, 2);
            blob = this.WriteWord(stream, (ushort)base.MaxColorIndex);
            this.WritePadding(stream, blob);
            // The same element code WritePolygonAttributes uses for its edge flag; this fixed 0
            // leaves CurrentAttributes untouched, so the first polygon still writes its own value
            // against the sentinel.
            this.WriteHeader(stream, (ushort)0x53C0, 2);
            this.WriteWord(stream, (ushort)0);
            this.WriteHeader(stream, (ushort)0x2200, 2);
            blob = this.WriteWord(stream, (ushort)base.EdgeWidthMode);
            this.WritePadding(stream, blob);

            IntPtr ht = IntPtr.Zero;
            IntPtr page = IntPtr.Zero;
            // Without an active view ht stays zero and only the two closing elements follow the
            // descriptors.
            NativeVectorMethods.DrwngGetActiveview(DrawingHandle, ref ht);

            if (ht != IntPtr.Zero)
            {
                float[] matrix = new float[16];
                ImGearVectorMinMax vmm = new ImGearVectorMinMax();

                // GetColorByteCount() serves throughout as the byte size of one WriteReal value;
                // four values follow, the raw, untransformed minimum and maximum x and y of the
                // view extent.
                this.WriteHeader(stream, (ushort)0x20C0, GetColorByteCount() * 4);
                NativeVectorMethods.ViewGetMinmax(ht, ref vmm);
                NativeVectorMethods.ViewGetMatrix(ht, matrix);
                // The context starts from its constructor's matrix; the translation by the center
                // of the 3D extent is composed first and the view matrix second, and every point
                // written later goes through the combined matrix. For an x extent of 0 to 200 the
                // translation component is 100.
                aclip.TranslateBy((vmm.m_xmax + vmm.m_xmin) / 2f, (vmm.m_ymax + vmm.m_ymin) / 2f, (vmm.m_zmax + vmm.m_zmin) / 2f);
                aclip.MultiplyMatrix(matrix);
                blob = this.WriteReal(stream, vmm.m_xmin);
                blob += this.WriteReal(stream, vmm.m_ymin);
                blob += this.WriteReal(stream, vmm.m_xmax);
                blob += this.WriteReal(stream, vmm.m_ymax);
                this.WritePadding(stream, blob);

                // Pass 1 walks the whole content so line definitions precede every primitive;
                // WriteEntity restores the matrix it composes, so aclip leaves this pass with the
                // same view transform it entered with.
                this.definitionPass = 1;
                NativeVectorMethods.ViewGetContent(ht, ref page);
                this.WriteEntity(stream, page, ref aclip);
                // A zero-length element separates the definitions from the drawn content.
                this.WriteHeader(stream, (ushort)0x80, 0);
                // The page handle is pushed only for the drawing pass, so inherited colors, line
                // types and fill types can resolve up to the page; it is popped right after.
                aclip.Handles.Push(page);
                this.definitionPass = 0;
                this.WriteEntity(stream, page, ref aclip);
                aclip.Handles.Pop();
            }
            // Two zero-length closing elements, written even when no view was found.
            this.WriteHeader(stream, (ushort)0xA0, 0);
            this.WriteHeader(stream, (ushort)0x40, 0);
        }

        /// <summary>
        /// Applies a 4x4 matrix with translation in elements 12 to 14, x' = m0 x + m4 y + m8 z +
        /// m12 and likewise for y and z; the fourth row is ignored. Inputs are copied first because
        /// x and y are overwritten before z is computed. With only m[12] = 5 added to an identity,
        /// (1, 0, 0) becomes (6, 0, 0).
        /// </summary>
        private void TransformByMatrix(float[] matrix, ref float x, ref float y, ref float z)
        {
            float tx = x;
            float ty = y;
            float tz = z;

            x = matrix[0] * tx + matrix[4] * ty + matrix[8] * tz + matrix[12];
            y = matrix[1] * tx + matrix[5] * ty + matrix[9] * tz + matrix[13];
            z = matrix[2] * tx + matrix[6] * ty + matrix[10] * tz + matrix[14];
        }
        /// <summary>
        /// Writes a spline in the long form: order, vertex count, the transformed x and y of every
        /// vertex, the knots, start and end parameters and, for a weighted curve, one weight per
        /// vertex. Each value group is preceded by the same check that closes the current fragment
        /// before it would reach 32767 bytes, so the reserved length word at offs is patched once
        /// per fragment.
        /// </summary>
        private void WriteSplineData(SeekableStream stream, IntPtr vertices, IntPtr knots, int order, ref TransformContext clip)
        {
            int blob = 0;
            int i, n;
            int length = 0;
            bool intflag = false;
            ImGearVectVertexData vdata = ImGearVectVertexData.NONE;
            float weight = 0.0f;
            ImGearVectorVertex vertex = new ImGearVectorVertex();

            NativeVectorMethods.VertexcontGetCount(vertices, ref length);

            // The scan ends at the first vertex carrying a weight; one is enough to switch to the
            // weighted element code.
            for (i = 0; !intflag && i < length; i++)
            {
                NativeVectorMethods.VertexcontGetAttribEx1(vertices, i, ref vdata, ref weight);
                if (vdata == ImGearVectVertexData.WEIGHT)
                {
                    intflag = true;
                    break;
                }
            }

            // The element code depends on intflag, and the weights block near the end is written
            // only in the same case, so both must keep using the same flag.
            if (intflag)
            {
                this.WriteHeader(stream, (ushort)0x4320, 31);
            }
            else
            {
                this.WriteHeader(stream, (ushort)0x4300, 31);
            }

            int knotCount = 0;
            float knot = 0.0f;
            // oftSize is the size of one x, y pair and uorgFactor the size of one float that
            // WriteFloat writes with ColorPrecision, 4 for format 0.
            int oftSize = GetColorByteCount() * 2;
            int uorgFactor = GetFloatSize(base.ColorPrecision);
            int rowoffset, relOffset = 0;
            // offs remembers where the length word goes; skipping two bytes reserves it, and it is
            // filled in later by seeking back.
            int offs = (int)stream.Position;
            stream.Seek(2L, IGSeekOrigin.CURRENT);

            // Order and vertex count are the first two parameters, each an IndexPrecision integer.
            blob = this.WriteInteger(stream, base.IndexPrecision, order);
            blob += this.WriteInteger(stream, base.IndexPrecision, length);

            for (n = 0; n < length; n++)
            {
                rowoffset = (int)stream.Position;
                // relOffset counts data bytes since the reserved word: with offs at 100 and the
                // stream at 120 it is 18.
                relOffset = rowoffset - offs - 2;

                // If one more point would reach 32767 bytes the fragment is closed: its length is
                // ORed with 0x8000 and rounded up to even, e.g. 32765 becomes 0xFFFE, written at
                // offs; the stream then returns to rowoffset, pads, and reserves the next length
                // word.
                if (relOffset + oftSize >= 32767)
                {
                    i = relOffset = relOffset | 0x8000;
                    i += i % 2;
                    stream.Seek(offs, IGSeekOrigin.BEGIN);
                    this.WriteWord(stream, (ushort)i);
                    stream.Seek(rowoffset, IGSeekOrigin.BEGIN);
                    this.WritePadding(stream, blob);
                    // blob restarts per fragment because padding parity is counted per fragment.
                    blob = 0;
                    offs = (int)stream.Position;
                    stream.Seek(2L, IGSeekOrigin.CURRENT);
                }

                NativeVectorMethods.VertexcontGetVertexValue(vertices, n, ref vertex);

                float x = vertex.m_point.m_x;
                float y = vertex.m_point.m_y;
                float z = vertex.m_point.m_z;

                //Transform vertex by matrix
                clip.TransformPoint(ref x, ref y, ref z);
                // Only x and y are written; z is transformed but dropped.
                blob += this.WriteReal(stream, x);
                blob += this.WriteReal(stream, y);
            }

            // Knots follow the points under the same fragmenting scheme, each as a float of
            // uorgFactor bytes.
            NativeVectorMethods.DblcontGetCount(knots, ref knotCount);
            for (n = 0; n < knotCount; n++)
            {
                rowoffset = (int)stream.Position;
                relOffset = rowoffset - offs - 2;
                if (relOffset + uorgFactor >= 32767)
                {
                    // start new fragment
                    i = relOffset = relOffset | 0x8000;
                    i += i % 2;
                    stream.Seek(offs, IGSeekOrigin.BEGIN);
                    this.WriteWord(stream, (ushort)i);
                    stream.Seek(rowoffset, IGSeekOrigin.BEGIN);
                    this.WritePadding(stream, blob);
                    blob = 0;
                    offs = (int)stream.Position;
                    stream.Seek(2L, IGSeekOrigin.CURRENT);
                }

                NativeVectorMethods.DblcontGetValue(knots, n, ref knot);
                blob += this.WriteFloat(stream, base.ColorPrecision, knot);
            }

            rowoffset = (int)stream.Position;
            relOffset = rowoffset - offs - 2;
            // Room for both start and end parameters is checked at once, so they never straddle
            // two fragments.
            if (relOffset + 2 * uorgFactor >= 32767)
            {
                i = relOffset | 0x8000;
                i += i % 2;
                stream.Seek(offs, IGSeekOrigin.BEGIN);
                this.WriteWord(stream, (ushort)i);
                stream.Seek(rowoffset, IGSeekOrigin.BEGIN);
                this.WritePadding(stream, blob);
                blob = 0;
                offs = (int)stream.Position;
                stream.Seek(2L, IGSeekOrigin.CURRENT);
            }

            float startParam;
            // With fewer than order knots the start parameter is 0; otherwise it is knot order -
            // 1. For order 4 with 8 knots, knot index 3 is used.
            if (knotCount < order)
            {
                startParam = 0F;
            }
            else
            {
                NativeVectorMethods.DblcontGetValue(knots, order - 1, ref knot);
                startParam = knot;
            }
            float endParam;
            // Likewise the end parameter is 1 when there are fewer knots than vertices, else knot
            // index length - 1; with 4 vertices and 8 knots that is again index 3.
            if (knotCount < length)
            {
                endParam = 1F;
            }
            else
            {
                NativeVectorMethods.DblcontGetValue(knots, length - 1, ref knot);
                endParam = knot;
            }
            blob += this.WriteFloat(stream, base.ColorPrecision, startParam);
            blob += this.WriteFloat(stream, base.ColorPrecision, endParam);

            if (intflag)
            {
                // One weight per vertex, so the count matches the vertex count written earlier;
                // vertices without a weight get 1.0.
                for (n = 0; n < length; n++)
                {
                    rowoffset = (int)stream.Position;

                    relOffset = rowoffset - offs - 2;
                    if (relOffset + uorgFactor >= 32767)
                    {
                        // start new fragment
                        i = relOffset = relOffset | 0x8000;
                        i += i % 2;
                        stream.Seek(offs, IGSeekOrigin.BEGIN);
                        this.WriteWord(stream, (ushort)i);
                        stream.Seek(rowoffset, IGSeekOrigin.BEGIN);
                        this.WritePadding(stream, blob);
                        blob = 0;
                        offs = (int)stream.Position;
                        stream.Seek(2L, IGSeekOrigin.CURRENT);
                    }
                    // The attribute is read again per vertex because the first scan stopped at the
                    // first weighted one.
                    NativeVectorMethods.VertexcontGetAttribEx1(vertices, n, ref vdata, ref weight);
                    if (vdata == ImGearVectVertexData.WEIGHT)
                    {
                        blob += this.WriteFloat(stream, base.ColorPrecision, weight);
                    }
                    else
                    {
                        blob += this.WriteFloat(stream, base.ColorPrecision, 1.0f);
                    }
                }
            }

            // The last fragment is closed without the 0x8000 bit, its length rounded up to even
            // before the padding byte goes in.
            rowoffset = (int)stream.Position;
            relOffset = rowoffset - offs - 2;
            i = relOffset;
            i += i % 2;
            stream.Seek(offs, IGSeekOrigin.BEGIN);
            this.WriteWord(stream, (ushort)i);
            stream.Seek(rowoffset, IGSeekOrigin.BEGIN);
            this.WritePadding(stream, blob);
        }
        /// <summary>
        /// Returns the byte size of a real value written in the given format.
        /// </summary>
        private int GetFloatSize(int format)
        {
            // Formats 0 and 2 take 4 bytes and every other value 8; callers size headers with it
            // for values they write through WriteFloat with the same format.
            switch (format)
            {
                case 0:
                case 2: return 4;
            }
            return 8;
        }

        /// <summary>
        /// Compares two NUL-terminated byte names over the shorter array: it stops with 0 where
        /// both hold NUL and otherwise returns the difference of the first unequal bytes, so
        /// "Arial" against "Arimo" gives 'a' - 'm', -12. A shorter array whose bytes all match also
        /// gives 0.
        /// </summary>
        private static int CompareNames(byte[] first, byte[] second)
        {
            int i;
            int minlen = Math.Min(first.Length, second.Length);

            for (i = 0; i < minlen; i++)
            {
                if (first[i] == '\0' && second[i] == '\0')
                {
                    break;
                }
                if (first[i] != second[i])
                {
                    return (first[i] - second[i]);
                }
            }

            return 0;
        }
        /// <summary>
        /// Finds the font's position in the drawing's font list by a linear search; when nothing
        /// matches, n ends at nFonts. Only a change from CurrentAttributes.text.font writes an
        /// element.
        /// </summary>
        private void WriteFontIndex(SeekableStream stream, byte[] font)
        {
            IntPtr pname = IntPtr.Zero;
            byte[] namebuf = new byte[256];
            int n = 0, nFonts = 0;
            NativeVectorMethods.DrwngGetFontcount(DrawingHandle, ref nFonts);
            // find font name in definition table
            for (n = 0; n < nFonts; n++)
            {
                NativeVectorMethods.DrwngGetFont(DrawingHandle, n, ref pname);
                // namebuf is reused for every font, and CompareNames stops at the first NUL, so
                // leftover bytes from a longer earlier name past that point do not matter.
                NativeVectorMethods.FontGetTypeface(pname, namebuf, 256);
                if (CgmWriter.CompareNames(namebuf, font) == 0)
                {
                    break;
                }
            }
            if (CurrentAttributes.text.font != n)
            {
                CurrentAttributes.text.font = n;

                this.WriteHeader(stream, (ushort)0x5140, base.VdcRealPrecision >> 3);
                // CurrentAttributes keeps the zero-based position, but the written index is
                // one-based to follow the order WriteFontList used: the font at position 2 is
                // written as 3.
                int elem = this.WriteInteger(stream, base.VdcRealPrecision, CurrentAttributes.text.font + 1);
                this.WritePadding(stream, elem);
            }
        }
        /// <summary>
        /// Derives the width factor as width / height / the font's measured aspect: height 10,
        /// width 6 and aspect 0.5 give 1.2. Height and factor are each written only when they
        /// differ from CurrentAttributes by more than AreNearlyEqual allows.
        /// </summary>
        private void WriteTextSize(SeekableStream stream, float height, float width, string font, int fontWeight)
        {
            float expansion = width / height / base.MeasureFontAspect(font, fontWeight);
            int blob;
            if (!base.AreNearlyEqual(height, CurrentAttributes.text.height))
            {
                CurrentAttributes.text.height = height;

                // The height is a coordinate size, so its header length is one WriteReal value.
                this.WriteHeader(stream, (ushort)0x51E0, GetColorByteCount());

                blob = this.WriteReal(stream, height);
                this.WritePadding(stream, blob);
            }

            if (!base.AreNearlyEqual(expansion, CurrentAttributes.text.expansion))
            {
                CurrentAttributes.text.expansion = expansion;
                // The factor is a plain float, sized by GetFloatSize with the same format
                // WriteFloat uses next.
                this.WriteHeader(stream, (ushort)0x5180, this.GetFloatSize(base.ColorPrecision));

                blob = this.WriteFloat(stream, base.ColorPrecision, expansion);
                this.WritePadding(stream, blob);
            }
        }
        
        /// <summary>
        /// Maps alignment bit flags to a horizontal and a vertical code, the first set bit in each
        /// chain winning: 0x0011 gives horizontal 1 and vertical 3. A chain with no bit set yields
        /// 0.
        /// </summary>
        private void WriteTextAlignment(SeekableStream stream, int align, float hcont, float vcont)
        {
            ushort al = 0;
            ushort av = 0;
            // The continuous values start as the stored ones, so they only cause a rewrite when a
            // continuous mode replaces them.
            float nhcont = CurrentAttributes.text.alignhcont;
            float nvcont = CurrentAttributes.text.alignvcont;
            if ((align & 0x0001) != 0)
            {
                al = 1;
            }
            else if ((align & 0x0002) != 0)
            {
                al = 2;
            }
            else if ((align & 0x0004) != 0)
            {
                al = 3;
            }
            else if ((align & 0x0080) != 0)
            {
                // The caller's horizontal continuous value is taken only with the 0x0080 flag.
                al = 4;
                nhcont = hcont;
            }

            if ((align & 0x0008) != 0)
            {
                av = 1;
            }
            else if ((align & 0x0010) != 0)
            {
                av = 3;
            }
            else if ((align & 0x0040) != 0)
            {
                av = 4;
            }
            else if ((align & 0x0020) != 0)
            {
                av = 5;
            }
            else if ((align & 0x0100) != 0)
            {
                // The caller's vertical continuous value is taken only with the 0x0100 flag.
                av = 6;
                nvcont = vcont;
            }

            // Any difference in the four values rewrites the whole element, two words and two
            // floats: 4 + 2 * 4 = 12 bytes with format 0.
            if (CurrentAttributes.text.alignh != al || CurrentAttributes.text.alignv != av ||
                !base.AreNearlyEqual(CurrentAttributes.text.alignhcont, nhcont) ||
                !base.AreNearlyEqual(CurrentAttributes.text.alignvcont, nvcont))
            {
                CurrentAttributes.text.alignh = al;
                CurrentAttributes.text.alignv = av;
                CurrentAttributes.text.alignhcont = nhcont;
                CurrentAttributes.text.alignvcont = nvcont;

                this.WriteHeader(stream, (ushort)0x5240, 4 + 2 * this.GetFloatSize(base.ColorPrecision));

                int elem = this.WriteWord(stream, al);
                elem += this.WriteWord(stream, av);
                elem += this.WriteFloat(stream, base.ColorPrecision, nhcont);
                elem += this.WriteFloat(stream, base.ColorPrecision, nvcont);
                this.WritePadding(stream, elem);
            }
        }

        /// <summary>
        /// Writes one text element in one of three forms chosen by mode: 0x4080 with a position,
        /// 0x40A0 with two extent values before the position, or 0x40C0 with no coordinates for
        /// text appended to the previous element. Every form then has a final-flag word, a count
        /// byte and the raw string bytes; an unknown mode writes no header but still writes those.
        /// </summary>
        private void WriteTextElement(SeekableStream stream, float x, float y, byte[] str, ushort mode, bool last,
                        float path, float xup, float yup)
        {
            // Only bytes before the first NUL count, so the text buffer may be larger than the
            // string.
            int i = base.GetNullTerminatedLength(str);
            int len;
            int blob = 0;
            float t1, t2, tmp;
            ushort tsttyp = mode;

            switch (tsttyp)
            {
                case 0x4080:
                    this.WriteHeader(stream, (ushort)0x4080, 31);

                    // The length word counts the coordinates, the flag word, the count byte and
                    // the characters, rounded up to even: with 4-byte reals and a 2-character
                    // string 8 + 2 + 1 + 2 = 13 becomes 14.
                    len = 2 * GetColorByteCount() + 2 + 1 + i;
                    len += len % 2;
                    this.WriteWord(stream, (ushort)len);
                    blob += this.WriteReal(stream, x);
                    blob += this.WriteReal(stream, y);
                    break;

                case 0x40A0:
                    this.WriteHeader(stream, (ushort)0x40A0, 31);

                    // Two more reals than the plain form for the extent values; with 4-byte reals
                    // and 2 characters, 21 rounds to 22.
                    len = 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 + 1 + i;
                    len += len % 2;
                    this.WriteWord(stream, (ushort)len);

                    // The extents are rotated by path and then made non-negative, so only their
                    // magnitudes reach the file: (3, 0) rotated by a quarter turn becomes about
                    // (0, 3).
                    t1 = (float)Math.Cos(path);
                    t2 = (float)Math.Sin(path);
                    tmp = xup;
                    xup = tmp * t1 - yup * t2;
                    yup = tmp * t2 + yup * t1;

                    if (xup < 0.0f)
                    {
                        xup = -xup;
                    }
                    if (yup < 0.0f)
                    {
                        yup = -yup;
                    }

                    blob += this.WriteReal(stream, xup);
                    blob += this.WriteReal(stream, yup);
                    blob += this.WriteReal(stream, x);
                    blob += this.WriteReal(stream, y);
                    break;

                case 0x40C0:
                    this.WriteHeader(stream, (ushort)0x40C0, 31);

                    // The appended form has no coordinates: flag word, count byte and characters
                    // only.
                    len = 2 + i + 1;
                    len += len % 2;
                    this.WriteWord(stream, (ushort)len);
                    break;
            }

            // The flag word is not added to blob; being two bytes it does not change the parity
            // WritePadding looks at.
            this.WriteWord(stream, (ushort)(last ? 1 : 0));

            blob += this.WriteByte(stream, (byte)i);
            stream.Write(str, 0, i);
            blob += i;
            this.WritePadding(stream, blob);
        }

        /// <summary>
        /// Any channel difference, alpha included, writes a new text color and stores it in
        /// CurrentAttributes through WriteColorElement.
        /// </summary>
        private void WriteTextColor(SeekableStream stream, ImGearVectorColor color)
        {
            if (color.m_r != CurrentAttributes.text.color.direct.m_r ||
                color.m_g != CurrentAttributes.text.color.direct.m_g ||
                color.m_b != CurrentAttributes.text.color.direct.m_b ||
                color.m_a != CurrentAttributes.text.color.direct.m_a)
            {
                this.WriteColorElement(stream, (ushort)0x51C0, color, ref CurrentAttributes.text.color);
            }
        }

        /// <summary>
        /// Turns the baseline angle into a text path code and the rotation into character base and
        /// up vectors, writing each only when it changed.
        /// </summary>
        private void WriteTextOrientation(SeekableStream stream, float charBase, float charUp, float baseline, float rotation)
        {
            int blob;
            float rad = baseline;

            // Full turns are added until the angle is not negative, so the quadrant index below is
            // never negative.
            while (rad < 0.0)
            {
                rad += (float)(2.0 * Math.PI);
            }

            // Counts whole quarter turns; the 1e-5 lifts an angle a hair below a quarter-turn
            // boundary into the next quadrant. Baseline π/2 gives 1, which the switch maps to path
            // 2; π gives 2, mapped to 1.
            int param = (int)(rad / (Math.PI / 2.0) + 1e-5) % 4;
            // The charBase argument is replaced by rotation, so the base direction follows the
            // angle the caller passes as rotation.
            charBase = rotation;
            ushort temp;

            switch (param)
            {
                default:
                case 0: temp = 0; break;
                case 1: temp = 2; break;
                case 2: temp = 1; break;
                case 3: temp = 3; break;
            }

            // The path is compared as floats through AreNearlyEqual and written as one word only
            // on change.
            if (!base.AreNearlyEqual((float)temp, (float)CurrentAttributes.text.path))
            {
                CurrentAttributes.text.path = temp;

                this.WriteHeader(stream, (ushort)0x5220, 2);
                this.WriteWord(stream, temp);
            }

            // The up angle is the given charUp plus the base angle plus a quarter turn; with
            // rotation 0 and charUp 0 the up vector becomes (0, 1) and the base vector (1, 0).
            charUp += charBase + (float)(Math.PI / 2.0);
            // The stored vectors are turned back into angles to compare with the new ones; only a
            // difference stores the new vectors in CurrentAttributes and writes four reals, up x
            // and y, then base x and y.
            float t1 = (float)Math.Atan2(CurrentAttributes.text.orientYbase, CurrentAttributes.text.orientXbase);
            float t2 = (float)Math.Atan2(CurrentAttributes.text.orientXup, CurrentAttributes.text.orientYup);
            if (!base.AreNearlyEqual(charBase, t1) || !base.AreNearlyEqual(charUp, t2))
            {
                this.WriteHeader(stream, (ushort)0x5200, 4 * GetColorByteCount());

                CurrentAttributes.text.orientXbase = (float)Math.Cos(charBase);
                CurrentAttributes.text.orientYbase = (float)Math.Sin(charBase);
                CurrentAttributes.text.orientXup = (float)Math.Cos(charUp);
                CurrentAttributes.text.orientYup = (float)Math.Sin(charUp);

                blob = this.WriteReal(stream, CurrentAttributes.text.orientXup);
                blob += this.WriteReal(stream, CurrentAttributes.text.orientYup);
                blob += this.WriteReal(stream, CurrentAttributes.text.orientXbase);
                blob += this.WriteReal(stream, CurrentAttributes.text.orientYbase);
            }
        }
        /// <summary>
        /// Maps mode 0 to 3 to a code flag and two type numbers and writes them as one 16-bit word
        /// and two IndexPrecision integers; an unknown mode writes three zeros.
        /// </summary>
        private void WriteCharacterSet(SeekableStream stream, int mode)
        {
            int blob;
            int codit = 0;
            int type1 = 0;
            int type2 = 0;
            int tmod = mode;
            switch (tmod)
            {
                case 0: codit = 0; type1 = 9; type2 = 23; break; // character set (94 and 96)
                case 1: codit = 0; type1 = 12; type2 = 52; break; // character set (128 and 256)
                case 2: codit = 1; type1 = 16; type2 = 16; break; // ISO 2022 G0 Escape code
                case 3: codit = 1; type1 = 32; type2 = 32; break; // ISO 2022 G1 Escape code
            }

            blob = this.WriteInteger(stream, 16, codit);
            blob += this.WriteInteger(stream, base.IndexPrecision, type1);
            blob += this.WriteInteger(stream, base.IndexPrecision, type2);
            this.WritePadding(stream, blob);
        }
        /// <summary>
        /// Must agree with WriteColor: nonzero SegmentCount selects direct color, three components
        /// of RealPrecision &gt;&gt; 3 bytes, 3 with the defaults; zero selects one index of
        /// IntegerPrecision &gt;&gt; 3 bytes.
        /// </summary>
        private int GetColorRecordSize()
        {
            if (SegmentCount != 0)               /* Direct color mode */
            {
                return 3 * (base.RealPrecision >> 3);
            }
            else
            {
                return base.IntegerPrecision >> 3;
            }
        }

        /// <summary>
        /// Resolves a line type index to the drawing's line type record. Values below -1 are
        /// inherited: the parent stack is searched from the innermost entry down for one whose
        /// flags carry bit 4 and whose index is not -2; -3 there defers further to the parents'
        /// layers, where a layer named "0" is passed over and the first layer flagged with bit 4
        /// supplies the index.
        /// </summary>
        private IntPtr ResolveLineType(int type, ref HandleStack line)
        {
            IntPtr record = IntPtr.Zero;
            if (type < -1)
            {
                IntPtr hrecord = IntPtr.Zero;
                int nType = 0;
                int i = line.GetCount() - 1, linetype = 0;
                for (; i >= 0; i--)
                {
                    hrecord = line.GetItem(i); /* save parent level */

                    NativeVectorMethods.EntGetAttribflags(hrecord, ref nType);

                    if ((nType & 4) != 0)
                    {
                        NativeVectorMethods.EntGetLinetypeindex(hrecord, ref linetype);
                        if (linetype != -2) /* continue */
                        {
                            if (linetype == -3)
                            {
                                for (; i >= 0; i--)
                                {
                                    IntPtr htdict = IntPtr.Zero;
                                    NativeVectorMethods.EntGetLayer(hrecord, ref htdict);
                                    if (htdict != IntPtr.Zero)
                                    {
                                        byte[] buffer = new byte[256];
                                        NativeVectorMethods.LayerGetName(htdict, buffer, buffer.Length - 1);
                                        if (buffer[0] == '0' && buffer[1] == '\0') /* default */
                                        {
                                            hrecord = line.GetItem(i);
                                            continue;
                                        }
                                        NativeVectorMethods.LayerGetAttribflags(htdict, ref nType);
                                        if ((nType & 4) == 0)
                                            continue;
                                        NativeVectorMethods.LayerGetLinetypeindex(htdict, ref linetype);
                                        break;
                                    }
                                    else
                                    {
                                        hrecord = line.GetItem(i);
                                    }
                                }
                            } /* parent is CGM_STYLE */
                            type = linetype;
                            break;
                        }
                    }
                } /* end for */
            }
            // Only an index of 0 or more is looked up; -1, or an inherited value that found
            // nothing, yields IntPtr.Zero.
            if (type >= 0)
            {
                NativeVectorMethods.DrwngGetLinetype(DrawingHandle, type, ref record);
            }
            return record;
        }

        /// <summary>
        /// Reads the entity's own line type index only when its flags have bit 4: flags 0x14
        /// qualify, while 0x10 yields IntPtr.Zero without consulting parents.
        /// </summary>
        private IntPtr GetLineType(IntPtr current, ref HandleStack line)
        {
            int nType = 0;
            IntPtr record = IntPtr.Zero;
            NativeVectorMethods.EntGetAttribflags(current, ref nType);
            if ((nType & 4) != 0)
            {
                int linetype = 0;
                NativeVectorMethods.EntGetLinetypeindex(current, ref linetype);
                record = this.ResolveLineType(linetype, ref line);
            }
            return record;
        }

        /// <summary>
        /// Same resolution as ResolveLineType for fill types, keyed on flag bit 16: -2 moves on to
        /// the next parent, -3 defers to the parents' layers, and an index of 0 or more is looked
        /// up in the drawing.
        /// </summary>
        private IntPtr ResolveFillType(int type, ref HandleStack fill)
        {
            IntPtr record = IntPtr.Zero;

            if (type < -1)
            {
                IntPtr hrecord = IntPtr.Zero;
                int i, nType = 0;
                int filltype = 0;

                for (i = fill.GetCount() - 1; i >= 0; i--)
                {
                    hrecord = fill.GetItem(i); /* save parent level */

                    NativeVectorMethods.EntGetAttribflags(hrecord, ref nType);

                    if ((nType & 16) != 0)
                    {
                        NativeVectorMethods.EntGetFilltypeindex(hrecord, ref filltype);
                        if (filltype != -2) /* continue */
                        {
                            if (filltype == -3)
                            {
                                for (; i >= 0; i--)
                                {
                                    IntPtr htdict = IntPtr.Zero;
                                    NativeVectorMethods.EntGetLayer(hrecord, ref htdict);
                                    if (htdict != IntPtr.Zero)
                                    {
                                        byte[] buffer = new byte[256];
                                        NativeVectorMethods.LayerGetName(htdict, buffer, buffer.Length - 1);
                                        if (buffer[0] == '0' && buffer[1] == '\0') /* default */
                                        {
                                            hrecord = fill.GetItem(i);
                                            continue;
                                        }
                                        NativeVectorMethods.LayerGetAttribflags(htdict, ref nType);
                                        if ((nType & 16) == 0)
                                            continue;
                                        NativeVectorMethods.LayerGetFilltypeindex(htdict, ref filltype);
                                        break;
                                    }
                                    else
                                    {
                                        hrecord = fill.GetItem(i);
                                    }
                                }
                            } /* parent is CGM_STYLE */
                            type = filltype;
                            break;
                        }
                    }
                } /* end for */
            }     /* type < -1 */

            if (type >= 0)
            {
                NativeVectorMethods.DrwngGetFilltype(DrawingHandle, type, ref record);
            }
            return record;
        }

        /// <summary>
        /// Only entities whose flags include bit 16 have a fill type; otherwise IntPtr.Zero comes
        /// back, which WritePolygonAttributes treats as interior style 0.
        /// </summary>
        private IntPtr GetFillType(IntPtr current, ref HandleStack fill)
        {
            int nType = 0;
            IntPtr record = IntPtr.Zero;
            NativeVectorMethods.EntGetAttribflags(current, ref nType);
            if ((nType & 16) != 0)
            {
                int filltype = 0;
                NativeVectorMethods.EntGetFilltypeindex(current, ref filltype);
                record = this.ResolveFillType(filltype, ref fill);
            }
            return record;
        }

		/// <summary>
		/// Starts from opaque black with flags -1 and returns only the color part. Flags -2 on the
		/// given color mean inherit: the parent stack is searched from the top for the first record
		/// with the matching color flag, 2 for fill and 1 for draw, whose color is not itself -2.
		/// If the color then in hand has flags -3, layers are consulted from that level down,
		/// skipping a layer named "0" and accepting only a layer color whose flags are -1.
		/// </summary>
		private ImGearVectorColor ResolveColor(IntPtr current, ImGearVectorColorEx first, bool fill, ref HandleStack filter)
		{
			ImGearVectorColorEx result = new ImGearVectorColorEx(), pair = new ImGearVectorColorEx();
			int nType = 0, i;

			result.m_color.m_r = result.m_color.m_g = result.m_color.m_b = 0;
			result.m_color.m_a = 255;
			result.m_flags = -1;

			// i starts at the top of the stack; when the parent search breaks, i stays at the
			// level where the color was found, so the layer search continues from there.
			i = filter.GetCount() - 1;

			if (first.m_flags == -2)
			{
				for (; i >= 0; i--)
				{
					IntPtr record = filter.GetItem(i);
					NativeVectorMethods.EntGetAttribflags(record, ref nType);
					bool res = false;

					if (fill)
					{
						if ((nType & 2) != 0)
						{
							NativeVectorMethods.EntGetFillcolor(record, ref pair);
							res = true;
						}
					}
					else
					{
						if ((nType & 1) != 0)
						{
							NativeVectorMethods.EntGetDrawcolor(record, ref pair);
							res = true;
						}
					}
					if (res && (pair.m_flags != -2))
					{
						result = pair;
						// current is a local copy; it tells the layer search which entity's layer
						// to read first.
						current = record;
						break;
					}
				}
			}
			else
			{
				// A color that is not -2 is used as given, and the layer search below still
				// applies when it is -3.
				result = first;
			}

			if (result.m_flags == -3)
			{
				for (; i >= 0; i--)
				{
					IntPtr htdict = IntPtr.Zero;
					NativeVectorMethods.EntGetLayer(current, ref htdict);
					if (htdict != IntPtr.Zero)
					{
						byte[] buffer = new byte[256];
						NativeVectorMethods.LayerGetName(htdict, buffer, buffer.Length - 1);
						if (buffer[0] == '0' && buffer[1] == '\0') /* default */
						{
							current = filter.GetItem(i);
							continue;
						}
						NativeVectorMethods.LayerGetAttribflags(htdict, ref nType);
						bool res = false;
						if (fill)
						{
							if ((nType & 2) != 0)
							{
								NativeVectorMethods.LayerGetFillcolor(htdict, ref pair);
								res = true;
							}
						}
						else
						{
							if ((nType & 1) != 0)
							{
								NativeVectorMethods.LayerGetDrawcolor(htdict, ref pair);
								res = true;
							}
						}
						if (!res || pair.m_flags != -1)
						{
							continue;
						}
						result = pair;
						break;
					}
					else
						current = filter.GetItem(i);
				}
			}
			// A parent search that finds nothing returns black, and a layer search that finds
			// nothing returns the -3 color's own channels.
			return result.m_color;
		}
		/// <summary>
		/// For fill the entity's color is consulted only when its flags have bit 2, else opaque
		/// black is returned; for draw the color is read and resolved whether or not bit 1 is set.
		/// </summary>
		private ImGearVectorColor GetEntityColor(IntPtr current, bool fill, ref HandleStack filter)
        {
            ImGearVectorColor result = new ImGearVectorColor();
            int nType = 0;
            result.m_r = result.m_g = result.m_b = 0; result.m_a = 255;
            NativeVectorMethods.EntGetAttribflags(current, ref nType);
            ImGearVectorColorEx first = new ImGearVectorColorEx();
            if (fill)
            {
                if ((nType & 2) != 0)
                {
                    NativeVectorMethods.EntGetFillcolor(current, ref first);
                    result = this.ResolveColor(current, first, fill, ref filter);
                }
            }
            else
            {
                NativeVectorMethods.EntGetDrawcolor(current, ref first);
                result = this.ResolveColor(current, first, fill, ref filter);
            }
            return result;
        }
        /// <summary>
        /// Callers pass the parameter bytes written since the element header, so an odd count gets
        /// one zero byte and the next element starts on an even offset.
        /// </summary>
        private void WritePadding(SeekableStream stream, int count)
        {
            if ((count & 1) != 0)
            {
                stream.WriteByteValue((byte)0);
            }
        }
        /// <summary>
        /// Returns 1 so callers can add it to their parameter byte count.
        /// </summary>
        private int WriteByte(SeekableStream stream, byte value)
        {
            stream.WriteByteValue(value);
            return 1;
        }
        /// <summary>
        /// The byte fields are assigned before w because C# requires a struct local's field to be
        /// definitely assigned before it is read; the two bytes go out ch1 first, and 2 is returned
        /// for the caller's byte count.
        /// </summary>
        private int WriteWord(SeekableStream stream, ushort hvalue)
        {
            int lvalue = 0;
            WordUnion temp;
            temp.ch0 = (byte)lvalue;
            temp.ch1 = (byte)lvalue;
            temp.w = hvalue;

            stream.WriteByteValue(temp.ch1);
            stream.WriteByteValue(temp.ch0);

            return 2;
        }
        /// <summary>
        /// Same pattern for four bytes, written from ch3 down to ch0; returns 4.
        /// </summary>
        private int WriteDWord(SeekableStream stream, uint hvalue)
        {
            int lvalue = 0;
            DWordUnion temp;
            temp.ch0 = (byte)lvalue;
            temp.ch1 = (byte)lvalue;
            temp.ch2 = (byte)lvalue;
            temp.ch3 = (byte)lvalue;
            temp.dw = hvalue;

            stream.WriteByteValue(temp.ch3);
            stream.WriteByteValue(temp.ch2);
            stream.WriteByteValue(temp.ch1);
            stream.WriteByteValue(temp.ch0);

            return 4;
        }
        /// <summary>
        /// Writes a 16-bit word for precision 16 and one byte for 8, keeping only the low bits:
        /// 70000 becomes 4464 as a word and -2 becomes 0xFFFE. Any other precision writes nothing
        /// and returns 0.
        /// </summary>
        private int WriteInteger(SeekableStream stream, int length, int hvalue)
        {
            if (length == 16)
            {
                return this.WriteWord(stream, (ushort)hvalue);
            }
            else if (length == 8)
            {
                return this.WriteByte(stream, (byte)hvalue);
            }
            return 0;
        }
        /// <summary>
        /// The element code and the parameter length share one word, so delta has to stay below 32
        /// to leave the code bits intact: 0x1020 with 2 gives 0x1022, and 31 marks the long form.
        /// </summary>
        private int WriteHeader(SeekableStream stream, ushort hvelue, int delta)
        {
            return this.WriteWord(stream, (ushort)(hvelue + delta));
        }
        /// <summary>
        /// Only format 0 writes anything: f is stored into the FloatUnion and its dw value goes out
        /// through WriteDWord, 4 bytes. Other formats write nothing and return 0.
        /// </summary>
        private int WriteFloat(SeekableStream stream, int format, float value)
        {
            if (format != 0) return 0;

            FloatUnion result;
            result.dw = 0;

            result.f = value;
            return this.WriteDWord(stream, result.dw);
        }
        /// <summary>
        /// Chooses the encoding by VdcType: 0 writes (int)value with VdcIntegerBits, truncating 2.7
        /// to 2 and -2.7 to -2; any other value writes a float with ColorPrecisionMode. InitHeader
        /// sets 1.
        /// </summary>
        private int WriteReal(SeekableStream stream, float value)			/* real number	*/
        {
            int result = 0;
            int type = base.VdcType;

            if (type == 0)
            {
                result = this.WriteInteger(stream, base.VdcIntegerBits, (int)value);
            }
            else
            {
                result = this.WriteFloat(stream, base.ColorPrecisionMode, value);
            }
            return result;
        }
        /// <summary>
        /// Index color writes color.index with IntegerPrecision; direct color writes the three
        /// channels, each cast to int and then to a RealPrecision integer, one byte each with the
        /// default of 8. Alpha is not written.
        /// </summary>
        private int WriteColor(SeekableStream stream, ref CGM_color color)
        {
            int result = 0;

            if (SegmentCount == 0)
            {
                result += this.WriteInteger(stream, base.IntegerPrecision, color.index);
            }
            else
            {
                result = this.WriteInteger(stream, base.RealPrecision, (int)color.direct.m_r);
                result += this.WriteInteger(stream, base.RealPrecision, (int)color.direct.m_g);
                result += this.WriteInteger(stream, base.RealPrecision, (int)color.direct.m_b);
            }
            return result;
        }
        /// <summary>
        /// Outputs string as a length word followed by a length byte
        /// and the string characters.
        /// </summary>
        /// <param name="stream"></param>
        /// <param name="str"></param>
        /// <returns></returns>
        private int WriteString(SeekableStream stream, string str)
        {
            int i;
            int res = 0;
            // The scan stops at the end of the string or at the first NUL character, whichever
            // comes first.
            for (i = 0; i < str.Length && str[i] != 0; i++) ;
            // The length word counts the count byte plus the characters and is rounded up to even,
            // so it includes the pad byte the caller adds: 11 characters give 12, 16 give 18.
            int len = i + 1;
            len += len & 1;

            byte[] s = new byte[i];
            for (int j = 0; j < i; j++)
            {
                // Each char keeps only its low eight bits.
                s[j] = (byte)str[j];
            }

            this.WriteWord(stream, (ushort)len);
            res += this.WriteByte(stream, (byte)i);

            stream.WriteBytes(s);
            // The returned count leaves out the length word and is odd exactly when the caller's
            // WritePadding must add the byte the length word already counted.
            res += i;
            return res;
        }
        /// <summary>
        /// Writes the drawing's typefaces in DrwngGetFont order as one long-form element; their
        /// positions are the font indexes WriteFontIndex writes later. j tracks the bytes of the
        /// names pending in the current partition, each name taking a count byte plus its
        /// characters. When the next name would reach 32766 bytes, the pending names go out behind
        /// a length word with bit 15 set and the current font is visited again; whatever is pending
        /// at the end goes out behind an unflagged, even-rounded length word.
        /// </summary>
        private void WriteFontList(SeekableStream stream)
        {
            int i, k, pending;
            int count = 0;
            int len, j, res;
            byte[] b = new byte[256];

            IntPtr pname = IntPtr.Zero;

            // Long form: the partition length words are written by this method itself.
            this.WriteHeader(stream, (ushort)0x11A0, 31); // def fonts

            j = 0;
            NativeVectorMethods.DrwngGetFontcount(DrawingHandle, ref count);

            for (i = pending = 0; i < count; i++, pending++)
            {
                NativeVectorMethods.DrwngGetFont(DrawingHandle, i, ref pname);
                NativeVectorMethods.FontGetTypeface(pname, b, 256);

                // len adds the count byte to the name length: "Arial" takes 6 bytes, so two such
                // names bring j to 12.
                len = base.GetNullTerminatedLength(b) + 1;
                if (j + len >= 32766)
                {
                    j += j % 2;
                    j |= 0x8000;
                    this.WriteWord(stream, (ushort)j);

                    res = 0;
                    // The names are fetched again from the drawing rather than kept, since only
                    // lengths have been gathered so far.
                    for (k = i - pending; k < i; k++)
                    {
                        NativeVectorMethods.DrwngGetFont(DrawingHandle, k, ref pname);
                        NativeVectorMethods.FontGetTypeface(pname, b, 256);

                        byte len1 = (byte)base.GetNullTerminatedLength(b);

                        res += this.WriteByte(stream, len1);
                        stream.Write(b, 0, len1);
                        res += len1;
                    }
                    this.WritePadding(stream, res);

                    // Together with the loop's i++ this revisits the current font, which then
                    // starts the next partition.
                    i--;
                    pending = 0;
                    j = 0;
                }
                else
                {
                    j += len;
                }
            }

            // The final length is rounded up to even so it covers the pad byte WritePadding adds.
            j += j % 2;
            this.WriteWord(stream, (ushort)j);

            res = 0;
            for (k = i - pending; k < i; k++)
            {
                NativeVectorMethods.DrwngGetFont(DrawingHandle, k, ref pname);
                NativeVectorMethods.FontGetTypeface(pname, b, 256);

                byte len1 = (byte)base.GetNullTerminatedLength(b);
                res += this.WriteByte(stream, len1);
                stream.Write(b, 0, len1);
                res += len1;
            }
            this.WritePadding(stream, res);
        }
        /// <summary>
        /// Turns a 16-bit dash pattern into alternating run lengths, scanning from the top bit, and
        /// writes them after the definition index and the pattern length. masks holds at most 16
        /// runs, count of them used.
        /// </summary>
        private void WriteLineDef(SeekableStream stream, int index, float patternLength, ushort pattern)
        {
            ushort dashMask = 0x8000;
            // typeFlag starts as the value of the top bit, the state of the first run.
            bool typeFlag = (dashMask & pattern) != 0;
            int res;
            int[] masks = new int[16];
            dashMask >>= 1;
            int b;
            int count = 0;
            int run = 0;
            bool flag;
            // Each change of bit value closes a run and flips typeFlag; the run still open after
            // the last bit is added below.
            for (b = 1; b < 16; b++, run++, dashMask >>= 1)
            {
                flag = (dashMask & pattern) != 0;
                if (flag != typeFlag)
                {
                    masks[count++] = run;
                    run = 0;
                    typeFlag = !typeFlag;
                }
            }
            if (run != 0)
            {
                masks[count++] = run;
            }

            // One VdcRealPrecision integer for the index, one real for the length and one
            // IndexPrecision integer per run: two runs with 4-byte reals give 2 + 4 + 4 = 10.
            ushort size = (ushort)((base.VdcRealPrecision >> 3) + GetColorByteCount() + (base.IndexPrecision >> 3) * count);

            this.WriteHeader(stream, (ushort)0x2220, size);

            res = this.WriteInteger(stream, base.VdcRealPrecision, index);
            res += this.WriteReal(stream, patternLength);
            for (b = 0; b < count; b++)
            {
                res += this.WriteInteger(stream, base.IndexPrecision, masks[b]);
            }

            this.WritePadding(stream, res);
        }

        /// <summary>
        /// Used in the definition pass. Patterns equal to 0xFFFF are not defined; any other pattern
        /// and length pair not yet in LineDefs gets a new definition. nDash tracks the lowest index
        /// seen, starting at 0, and the new one is one below it, so indexes run -1, -2, -3: with -1
        /// and -2 defined the next is -3.
        /// </summary>
        private void WriteLinePattern(SeekableStream stream, IntPtr current, ref HandleStack line)
        {
            IntPtr hline = this.GetLineType(current, ref line);
            if (hline != IntPtr.Zero)
            {
                int patid = 0;
                float length = 0.0f;
                int nDash = 0;
                NativeVectorMethods.LinetypeGetPattern(hline, ref patid);
                NativeVectorMethods.LinetypeGetPatternlen(hline, ref length);
                if (patid != 0xFFFF)
                {
                    int i;
                    for (i = 0; i < LineDefCount; i++)
                    {
                        if (LineDefs[i].length == length && LineDefs[i].pattern == patid)
                            break;
                        if (nDash > LineDefs[i].index)
                            nDash = LineDefs[i].index;
                    }

                    // The loop ran to the end only when no stored definition matched, so only then
                    // is one added and written.
                    if (i >= LineDefCount)
                    {
                        nDash--;
                        base.AddLineDef(nDash, length, (ushort)patid);
                        this.WriteLineDef(stream, nDash, length, (ushort)patid);
                    }
                }
            }
        }
        /// <summary>
        /// value.direct is set first because WriteColor reads from value, and because the ref is
        /// the CurrentAttributes field that later comparisons use. The length is rounded up to
        /// even: 3 bytes of color give a header length of 4, and WritePadding then adds the fourth
        /// byte.
        /// </summary>
        private void WriteColorElement(SeekableStream stream, ushort element, ImGearVectorColor color, ref CGM_color value)
        {
            value.direct = color;

            int length = this.GetColorRecordSize();
            length += length % 2;
            this.WriteHeader(stream, element, length);
            int blob = this.WriteColor(stream, ref value);
            this.WritePadding(stream, blob);
        }
        /// <summary>
        /// A change in any channel, alpha included, writes the element under key and stores the new
        /// color in value.
        /// </summary>
        private void WriteColorIfChanged(SeekableStream stream, ImGearVectorColor color, ref CGM_color value, ushort key)
        {
            if (color.m_r != value.direct.m_r ||
                color.m_g != value.direct.m_g ||
                color.m_b != value.direct.m_b ||
                color.m_a != value.direct.m_a)
            {
                this.WriteColorElement(stream, key, color, ref value);
            }
        }

        /// <summary>
        /// Writes the line type attribute under key from a resolved record; IntPtr.Zero writes
        /// nothing. Pattern 0xFFFF is written as 1 only when changed is not already 1. Any other
        /// pattern is matched in LineDefs by nearly equal length and equal pattern, and its index
        /// is written whenever found; an unmatched pattern writes nothing.
        /// </summary>
        private void WriteLineTypeAttribute(SeekableStream stream, IntPtr type, ref int changed, ushort key)
        {
            if (type != IntPtr.Zero)
            {
                int nType = 0;
                float length = 0f;
                int dash = 0;
                NativeVectorMethods.LinetypeGetPattern(type, ref nType);
                NativeVectorMethods.LinetypeGetPatternlen(type, ref length);
                if (nType == 0xFFFF)
                {
                    if (changed != 1)
                    {
                        changed = 1;
                        this.WriteHeader(stream, key, base.VdcRealPrecision >> 3);
                        int blob = this.WriteInteger(stream, base.VdcRealPrecision, changed);
                        this.WritePadding(stream, blob);
                    }
                }
                else
                {
                    int i;
                    for (i = 0; i < LineDefCount; i++)
                    {
                        if (base.AreNearlyEqual(LineDefs[i].length, length) && LineDefs[i].pattern == nType)
                            break;
                        if (dash > LineDefs[i].index)
                            dash = LineDefs[i].index;
                    }
                    if (i < LineDefCount)
                    {
                        changed = LineDefs[i].index;
                        this.WriteHeader(stream, key, base.VdcRealPrecision >> 3);
                        int blob = this.WriteInteger(stream, base.VdcRealPrecision, changed);
                        this.WritePadding(stream, blob);
                    }
                }
            }
        }

        /// <summary>
        /// Thickness comes from the entity only when its flags have bit 8, else 0. A change stores
        /// the width, with values not above 0 stored as 0, and writes it under key as one real.
        /// </summary>
        private void WriteLineWidthAttribute(SeekableStream stream, IntPtr current, ref float width, ushort key)
        {
            int nType = 0;
            float lnWidth = 0f;

            NativeVectorMethods.EntGetAttribflags(current, ref nType);
            if ((nType & 8) != 0)
            {
                NativeVectorMethods.EntGetLinethickness(current, ref lnWidth);
            }

            if (!base.AreNearlyEqual(lnWidth, width))
            {
                if (lnWidth > 0f)
                {
                    width = lnWidth;
                }
                else
                {
                    width = 0;
                }

                this.WriteHeader(stream, key, GetColorByteCount());

                int blob = this.WriteReal(stream, width);
                this.WritePadding(stream, blob);
            }
        }

        /// <summary>
        /// current supplies the edge attributes and filter the fill attributes; they differ when an
        /// enclosing figure supplies the fill. Each attribute is written only when it differs from
        /// CurrentAttributes.polygon.
        /// </summary>
        private void WritePolygonAttributes(SeekableStream stream, IntPtr current, IntPtr filter, ref HandleStack e_style)
        {
            int i;
            int type = 0;
            IntPtr line = this.GetLineType(current, ref e_style);
            NativeVectorMethods.EntGetAttribflags(current, ref type);
            // Edge visibility follows bit 4, the same flag that gives the entity a line type.
            type = ((type & 4) == 0) ? 0 : 1;
            if (type != CurrentAttributes.polygon.edgevisibility)
            {
                CurrentAttributes.polygon.edgevisibility = (ushort)type;
                this.WriteHeader(stream, (ushort)0x53C0, 2);
                this.WriteWord(stream, (ushort)type);
            }

            // The edge color is resolved and written only for visible edges.
            if (type != 0)
            {
                ImGearVectorColor color = this.GetEntityColor(current, false, ref e_style);
                this.WriteColorIfChanged(stream, color, ref CurrentAttributes.polygon.edgecolor, 0x53A0);
            }

            this.WriteLineWidthAttribute(stream, current, ref CurrentAttributes.polygon.edgewidth, 0x5380);
            this.WriteLineTypeAttribute(stream, line, ref CurrentAttributes.polygon.edgetype, 0x5360);

            int interiorType = 0;
            int hatchIndex = 0;

            NativeVectorMethods.EntGetAttribflags(filter, ref type);
            // Fill comes from filter's flag bit 16; without it the interior style is 0.
            if ((type & 16) != 0)
            {
                ImGearVectorColor color = this.GetEntityColor(filter, true, ref e_style);
                if (color.m_r != CurrentAttributes.polygon.fillcolor.direct.m_r ||
                    color.m_g != CurrentAttributes.polygon.fillcolor.direct.m_g ||
                    color.m_b != CurrentAttributes.polygon.fillcolor.direct.m_b ||
                    color.m_a != CurrentAttributes.polygon.fillcolor.direct.m_a)
                {
                    this.WriteColorElement(stream, (ushort)0x52E0, color, ref CurrentAttributes.polygon.fillcolor);
                }

                ImGearVectFillPattern interiorTemporary = ImGearVectFillPattern.SOLID;
                IntPtr fill = this.GetFillType(filter, ref e_style);

                if (fill != IntPtr.Zero)
                {
                    NativeVectorMethods.FilltypeGetPattern(fill, ref interiorTemporary);
                    // Only the hatch bits are kept: none set gives interior style 1, any set gives
                    // 3 with an index 1 to 6 from the switch, and an unlisted hatch value leaves
                    // the index at 0.
                    interiorTemporary &= ImGearVectFillPattern.HATCH_MASK;

                    if ((int)interiorTemporary == 0)
                    {
                        interiorType = 1;
                    }
                    else
                    {
                        interiorType = 3;
                        ImGearVectFillPattern tempwork = interiorTemporary;
                        switch (tempwork)
                        {
                            default:
                                break;
                            case ImGearVectFillPattern.HATCH_HORIZONTAL:
                                hatchIndex = 1;
                                break;
                            case ImGearVectFillPattern.HATCH_VERTICAL:
                                hatchIndex = 2;
                                break;
                            case ImGearVectFillPattern.HATCH_BDIAGONAL:
                                hatchIndex = 3;
                                break;
                            case ImGearVectFillPattern.HATCH_FDIAGONAL:
                                hatchIndex = 4;
                                break;
                            case ImGearVectFillPattern.HATCH_CROSS:
                                hatchIndex = 5;
                                break;
                            case ImGearVectFillPattern.HATCH_DIAGCROSS:
                                hatchIndex = 6;
                                break;
                        }
                    }
                }
                else
                {
                    interiorType = 0;
                }
            }
            else
            {
                interiorType = 0;
            }

            if (interiorType != CurrentAttributes.polygon.interiorstyle)
            {
                CurrentAttributes.polygon.interiorstyle = (ushort)interiorType;
                this.WriteHeader(stream, (ushort)0x52C0, 2);
                this.WriteWord(stream, (ushort)interiorType);
            }

            // The hatch index is written only for style 3 and only when it changed.
            if (interiorType == 3 && hatchIndex != CurrentAttributes.polygon.hatchindex)
            {
                CurrentAttributes.polygon.hatchindex = hatchIndex;
                this.WriteHeader(stream, (ushort)0x5300, 2);
                // The index goes out with VdcRealPrecision, two bytes at 16, matching the header
                // length of 2.
                i = this.WriteInteger(stream, base.VdcRealPrecision, hatchIndex);
                this.WritePadding(stream, i);
            }
        }
        /// <summary>
        /// Resolves the entity's line type and draw color through the parent stack, then writes
        /// color, width and type under the line element codes, each as its helper decides.
        /// </summary>
        private void WriteLineAttributes(SeekableStream stream, IntPtr current, ref HandleStack line)
        {
            IntPtr type = this.GetLineType(current, ref line);
            ImGearVectorColor color = this.GetEntityColor(current, false, ref line);

            this.WriteColorIfChanged(stream, color, ref CurrentAttributes.line.color, 0x5080);
            this.WriteLineWidthAttribute(stream, current, ref CurrentAttributes.line.width, 0x5060);
            this.WriteLineTypeAttribute(stream, type, ref CurrentAttributes.line.type, 0x5040);
        }
        /// <summary>
        /// Called before each value group with the group's size in bytes, and once with 0 to close
        /// the element. size is the byte count since the length word at offs. When the group would
        /// reach 32767 bytes, or bytes is 0, the word at offs is patched with size ORed with 0x8000
        /// and rounded up to even, the stream returns to the end, pads by rel, and two bytes are
        /// skipped for the next length word. With size 32760 and bytes 8 the total 32768 forces a
        /// new fragment.
        /// </summary>
        private void FlushFragment(SeekableStream stream, int bytes, ref int offs, ref int rel)
        {
            long offset = stream.Position;
            int size = (int)(offset - offs - 2);

            if (bytes == 0 || (size + bytes) >= 32767)
            {
                int i = size = size | 0x8000;
                i += i % 2;
                stream.Seek(offs, IGSeekOrigin.BEGIN);
                this.WriteWord(stream, (ushort)i);
                stream.Seek(offset, IGSeekOrigin.BEGIN);
                this.WritePadding(stream, rel);
                rel = 0;
                offs = (int)stream.Position;
                stream.Seek(2L, IGSeekOrigin.CURRENT);
            }
        }

        /// <summary>
        /// Checks room for one x, y pair, then writes the transformed point's x and y; z is
        /// dropped.
        /// </summary>
        private void WritePoint(SeekableStream stream, ImGearVectorPoint3D pnt, ref int offs, ref int rel, ref TransformContext e_style)
        {
            int relativeOffset = GetColorByteCount() * 2;

            this.FlushFragment(stream, relativeOffset, ref offs, ref rel);
            float x = pnt.m_x;
            float y = pnt.m_y;
            float z = pnt.m_z;
            e_style.TransformPoint(ref x, ref y, ref z);
            rel += this.WriteReal(stream, x);
            rel += this.WriteReal(stream, y);
        }

        /// <summary>
        /// The same per-point pattern over a whole vertex container, adding to the caller's offs
        /// and rel.
        /// </summary>
        private void WriteVertices(SeekableStream stream, IntPtr vertices, ref int offs, ref int rel, ref TransformContext e_style)
        {
            int n;
            int length = 0;
            int relativeOffset = GetColorByteCount() * 2; /* x,y */

            ImGearVectorVertex vertex = new ImGearVectorVertex();
            NativeVectorMethods.VertexcontGetCount(vertices, ref length);

            for (n = 0; n < length; n++)
            {
                this.FlushFragment(stream, relativeOffset, ref offs, ref rel);
                NativeVectorMethods.VertexcontGetVertexValue(vertices, n, ref vertex);

                float x = vertex.m_point.m_x;
                float y = vertex.m_point.m_y;
                float z = vertex.m_point.m_z;

                e_style.TransformPoint(ref x, ref y, ref z);
                rel += this.WriteReal(stream, x);
                rel += this.WriteReal(stream, y);
            }
        }
        /// <summary>
        /// Each entity of the container goes through WriteEntity with the same context, so siblings
        /// all start from the parent's matrix.
        /// </summary>
        private void WriteEntities(SeekableStream stream, IntPtr entities, ref TransformContext e_style)
        {
            int i = 0;
            NativeVectorMethods.EntcontGetCount(entities, ref i);
            for (int j = 0; j < i; j++)
            {
                IntPtr entity = IntPtr.Zero;
                NativeVectorMethods.EntcontGetEntity(entities, j, ref entity);
                this.WriteEntity(stream, entity, ref e_style);
            }
        }
        /// <summary>
        /// Skips deleted entities and those on hidden layers, then saves the current matrix,
        /// composes the entity's matrix into it, dispatches by type and restores the saved matrix,
        /// so no entity's transform leaks to its siblings. Unlisted types write nothing but still
        /// restore.
        /// </summary>
        private void WriteEntity(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            IntPtr plistType = IntPtr.Zero;
            int nFlag = 0;
            int nHide = 0;

            NativeVectorMethods.EntGetDeleted(elem, ref nHide);

            if (nHide != 0)
            {
                return; /* Skip deleted entities */
            }

            NativeVectorMethods.EntGetLayer(elem, ref plistType);
            if (plistType != IntPtr.Zero)
            {
                NativeVectorMethods.LayerGetHidden(plistType, ref nFlag);
                if (nFlag != 0)
                {
                    return; /* Skip entities on hidden layers */
                }
            }

            ImGearVectEntities etype = ImGearVectEntities.UNKNOWN;
            TransformContext slocale = new TransformContext();
            NativeVectorMethods.EntGetType(elem, ref etype);
            e_style.CopyMatrixTo(ref slocale);
            // The restore happens only after the dispatch returns, so children of blocks and
            // insertions see the product of all ancestor matrices.
            e_style.MultiplyByHandleMatrix(elem); // full matrix required
            switch (etype)
            {
                case ImGearVectEntities.BLOCK:
                    IntPtr block = IntPtr.Zero;
                    NativeVectorMethods.BlockGetEntitycont(elem, ref block);

                    // The block is pushed so inherited colors and types of its children resolve
                    // against it first.
                    e_style.Handles.Push(elem);
                    this.WriteEntities(stream, block, ref e_style);
                    e_style.Handles.Pop();
                    break;

                case ImGearVectEntities.EASYLINE:
                    this.WriteEasyLine(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.TEXT:
                    this.WriteText(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.POLYLINE:
                    this.WritePolyline(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.INSERTION:
                    this.WriteInsertion(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.RASTER:
                    this.WriteRaster(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.ARC:
                    this.WriteArc(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.ELLIPSE:
                    this.WriteEllipse(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.NURBS_CURVE:
                    this.WriteNurbsCurve(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.BEZIER_CURVE:
                    this.WriteBezierCurve(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.NURBS_SURFACE:
                    this.WriteNurbsSurface(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.VIEWPORT:
                    this.WriteViewport(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.FIGURE:
                    this.WriteFigure(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.CONNECTION:
                    this.WriteConnection(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.POLYLINEEX:
                    this.WritePolylineEx(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.EASY_SURFACE:
                    this.WriteEasySurface(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.SHELL:
                    this.WriteShell(stream, elem, ref e_style);
                    break;

                case ImGearVectEntities.SOLID:
                    this.WriteSolid(stream, elem, ref e_style);
                    break;
            }  /* switch */

            e_style.CopyMatrixFrom(ref slocale);
        }

        /// <summary>
        /// In the definition pass only the line pattern is registered. Otherwise the line
        /// attributes go out, then a short-form element with two transformed points, four reals, 16
        /// bytes when each real takes 4.
        /// </summary>
        private void WriteEasyLine(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            int blob = 0;
            this.WriteLineAttributes(stream, elem, ref e_style.Handles);

            int n = GetColorByteCount() * 2;
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();

            this.WriteHeader(stream, (ushort)0x4020, n * 2);
            NativeVectorMethods.EasylineGetStartpoint(elem, ref point);
            e_style.TransformPoint(ref point.m_x, ref point.m_y, ref point.m_z);
            blob += this.WriteReal(stream, point.m_x);
            blob += this.WriteReal(stream, point.m_y);
            NativeVectorMethods.EasylineGetEndpoint(elem, ref point);
            e_style.TransformPoint(ref point.m_x, ref point.m_y, ref point.m_z);
            blob += this.WriteReal(stream, point.m_x);
            blob += this.WriteReal(stream, point.m_y);
            this.WritePadding(stream, blob);
        }

        /// <summary>
        /// Writes a text entity as one element per text object: the first with a position, or with
        /// the restricted extents as well when alignment is above 512, the rest appended. Before
        /// each piece it writes orientation, color, font, size and alignment as they change.
        /// Nothing is written in the definition pass or when the composed matrix collapses an axis.
        /// </summary>
        private void WriteText(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                return; /* Suppress OUTPUT TEXT */
            }

            IntPtr name = IntPtr.Zero;
            float baseline = 0F;
            float charUp = 0F;
            float charBase = 0F;
            ImGearVectorColorEx colorEx = new ImGearVectorColorEx();
            ImGearVectorColor colorVal;
            int alignment = 0;
            ushort shalign;
            ImGearVectorPoint2D align = new ImGearVectorPoint2D();
            byte[] textbuffer = new byte[1024];
            float fontWidth = 0.0F;
            float fontHeight = 0.0F;
            IntPtr font = IntPtr.Zero;
            float angle = 0F;
            float[] mtx = new float[16];
            NativeVectorMethods.EntGetMatrix(elem, mtx);

            // Transforming (1, 0, 0) by the entity's own matrix and removing the translation
            // leaves the direction of its x axis, whose atan2 becomes the rotation angle; an axis
            // turned to (0, 1) gives π/2.
            float x0 = 1.0F, y0 = 0.0F, t1 = 0F;
            this.TransformByMatrix(mtx, ref x0, ref y0, ref t1);

            x0 -= mtx[12];
            y0 -= mtx[13];

            // hh and ll are the lengths of the first two columns of the composed matrix, the x and
            // y scale: scaling x by 2 gives hh 2. A near-zero value would collapse the text, so it
            // is skipped.
            float hh = (float)Math.Sqrt(e_style.Matrix[0] * e_style.Matrix[0] + e_style.Matrix[1] * e_style.Matrix[1]);
            float ll = (float)Math.Sqrt(e_style.Matrix[4] * e_style.Matrix[4] + e_style.Matrix[5] * e_style.Matrix[5]);

            if (this.IsNearZero(hh) || this.IsNearZero(ll))
            { /* DEGENERATE */
                return;
            }

            angle = (float)Math.Atan2(y0, x0);

            NativeVectorMethods.TextGetTextobj(elem, 0, ref name);
            NativeVectorMethods.TextGetBaseline(elem, ref baseline);
            NativeVectorMethods.TextGetAlignment(elem, ref alignment);
            // Alignment values above 512 select the restricted form; below that the value is read
            // as bit flags by WriteTextAlignment.
            shalign = (alignment > 512) ? (ushort)0x40A0 : (ushort)0x4080;
            x0 = 0.0f; y0 = 0.0f; t1 = 0.0f;
            // The text origin is the composed matrix's image of (0, 0, 0).
            e_style.TransformPoint(ref x0, ref y0, ref t1);
            float x1 = 0.0f, y1 = 0.0f;
            NativeVectorMethods.TextGetAlignpoint(elem, ref align);
            float ax = align.m_x, ay = align.m_y;
            int num = 0;
            int fontWeight = 0;
            NativeVectorMethods.TextGetTextobjcount(elem, ref num);
            float cosVal = (float)Math.Cos(angle);
            float sinVal = (float)Math.Sin(angle);
            int nAlign, i;
            // i is incremented in the condition, so the body sees 1 to num: i >= num marks the
            // last piece, and TextGetTextobj with i fetches the next object. With num 0 nothing is
            // written.
            for (i = 0; i++ < num;)
            {
                NativeVectorMethods.TextobjGetCharbase(name, ref charBase);
                NativeVectorMethods.TextobjGetCharup(name, ref charUp);
                this.WriteTextOrientation(stream, charBase, charUp, baseline, angle);	/*	change base line and up vector	*/

                NativeVectorMethods.TextobjGetColor(name, ref colorEx);
                // Text color is resolved as a fill color through the parent stack.
                colorVal = this.ResolveColor(elem, colorEx, true, ref e_style.Handles);
                this.WriteTextColor(stream, colorVal);

                NativeVectorMethods.TextobjGetFont(name, ref font);
                // textbuffer first holds the typeface, capped at 1023 bytes so a terminator fits,
                // and is reused for the text itself further down.
                NativeVectorMethods.FontGetTypeface(font, textbuffer, 1023);
                this.WriteFontIndex(stream, textbuffer);
                NativeVectorMethods.FontGetWeight(font, ref fontWeight);

                NativeVectorMethods.TextobjGetFontwidth(name, ref fontWidth);
                NativeVectorMethods.TextobjGetFontheight(name, ref fontHeight);
                string tmpstr = new string(CgmDecoder.BytesToChars(textbuffer));
                // Font sizes are scaled by the composed matrix: height by the y scale ll and width
                // by the x scale hh.
                this.WriteTextSize(stream, fontHeight * ll, fontWidth * hh, tmpstr, fontWeight);

                this.WriteTextAlignment(stream, alignment, ax, ay);
                if (alignment > 512)
                {
                    int num1 = alignment;
                    nAlign = 0;
                    // nAlign counts halvings until the value is at most 1024: 2048 gives 1, 4096
                    // gives 2, and 600 gives 0.
                    while (num1 > 1024)
                    {
                        num1 >>= 1;
                        nAlign++;
                    }
                    if (nAlign != CurrentAttributes.text.restricttype)
                    {
                        CurrentAttributes.text.restricttype = (short)nAlign;
                        this.WriteHeader(stream, (ushort)0x5540, 2);
                        this.WriteWord(stream, (ushort)nAlign);
                    }
                    NativeVectorMethods.TextGetRestrictpoint(elem, ref align);
                    // The restrict point is rotated by the text angle; x1 and y1 become the
                    // extents WriteTextElement writes.
                    x1 = cosVal * align.m_x - sinVal * align.m_y;
                    y1 = sinVal * align.m_x + cosVal * align.m_y;
                }
                NativeVectorMethods.TextobjGetText(name, textbuffer, textbuffer.Length);					/* text	*/

                this.WriteTextElement(stream, x0, y0, textbuffer, shalign, (i >= num), baseline + angle, x1, y1);
                if (i < num) NativeVectorMethods.TextGetTextobj(elem, i, ref name);

                // Every piece after the first is appended text.
                shalign = (ushort)0x40C0;
            }
        }

        /// <summary>
        /// Reads the entity's cached points and writes them as a polygon when flag bit 16 is set,
        /// else as a polyline, in the long form with fragments.
        /// </summary>
        private void WritePolyline(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            int count = 0;
            NativeVectorMethods.EntGetCacheSize(elem, ref count);
            // The cache size counts points, so three floats per point are allocated.
            count *= 3;
            float[] points = new float[count];
            NativeVectorMethods.EntGetCacheData(elem, points);
            ushort type;
            int flags = 0;
            NativeVectorMethods.EntGetAttribflags(elem, ref flags);

            if ((flags & 16) == 0)
            {
                this.WriteLineAttributes(stream, elem, ref e_style.Handles);
                type = 0x4020;
            }
            else
            {
                this.WritePolygonAttributes(stream, elem, elem, ref e_style.Handles);
                type = 0x40E0;
            }
            int n = GetColorByteCount() * 2;
            this.WriteHeader(stream, type, 31);
            int offs = (int)stream.Position;
            int rel = 0;
            stream.Seek(2L, IGSeekOrigin.CURRENT);
            int i;
            for (i = 0; i < count; i += 3)
            {
                // Points are transformed in place in the array; only x and y reach the stream.
                e_style.TransformPoint(ref points[i], ref points[i + 1], ref points[i + 2]);
                this.FlushFragment(stream, n, ref offs, ref rel);
                rel += this.WriteReal(stream, points[i]);
                rel += this.WriteReal(stream, points[i + 1]);
            }
            // The 0 closes the last fragment.
            this.FlushFragment(stream, 0, ref offs, ref rel);
        }
        /// <summary>
        /// Runs in both passes: the insertion is pushed as a parent and its referenced block goes
        /// through WriteEntity, which composes the block's own matrix on top of the insertion's.
        /// </summary>
        private void WriteInsertion(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            IntPtr plist = IntPtr.Zero;
            e_style.Handles.Push(elem);
            NativeVectorMethods.InsertionGetBlockref(elem, ref plist);
            this.WriteEntity(stream, plist, ref e_style);
            e_style.Handles.Pop();
        }
        /// <summary>
        /// Writes a raster as one long-form element: three transformed corners, width, height, the
        /// value 8 and a mode word, then the pixels row by row in fragments. Skipped in the
        /// definition pass and for rows too wide for one fragment.
        /// </summary>
        private void WriteRaster(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            int width = 0, height = 0;

            if (this.definitionPass == 1)
            {
                return;
            }
            NativeVectorMethods.RasterGetWidth(elem, ref width);
            NativeVectorMethods.RasterGetHeight(elem, ref height);

            // 0x2AAA is 10922; at 3 bytes per pixel a row of that width is 32766 bytes.
            if (width >= 0x2AAA)  // entity cannot be written in a single row record
            {
                return;
            }

            this.WriteHeader(stream, (ushort)0x4120, 31);

            ImGearVectorColor[] current;
            int pixels = width * height;
            int count;
            int left = pixels;
            CGM_color value = new CGM_color();
            int n;
            int index = 0;

            current = new ImGearVectorColor[pixels];
            // The fixed parameters are three corner points, two dimensions, one more integer and a
            // word; with 4-byte reals and 16-bit integers w is 24 + 4 + 2 + 2 = 32, and bit 15 is
            // set because pixel data follows in later fragments.
            int w = 6 * GetColorByteCount() + 2 * (base.IndexPrecision >> 3) + (base.IndexPrecision >> 3) + 2;
            w |= 0x8000;
            int blob = this.WriteWord(stream, (ushort)w);

            // The native call fills current from element 0, which holds width * height colors.
            NativeVectorMethods.RasterGetDataValue(elem, ref current[0]);

            ImGearVectorPoint3D source = new ImGearVectorPoint3D();
            NativeVectorMethods.RasterGetLefttopValue(elem, ref source);
            e_style.TransformPoint(ref source.m_x, ref source.m_y, ref source.m_z);
            blob += this.WriteReal(stream, source.m_x);
            blob += this.WriteReal(stream, source.m_y);
            NativeVectorMethods.RasterGetRightbottomValue(elem, ref source);
            e_style.TransformPoint(ref source.m_x, ref source.m_y, ref source.m_z);
            blob += this.WriteReal(stream, source.m_x);
            blob += this.WriteReal(stream, source.m_y);
            NativeVectorMethods.RasterGetRighttopValue(elem, ref source);
            e_style.TransformPoint(ref source.m_x, ref source.m_y, ref source.m_z);
            blob += this.WriteReal(stream, source.m_x);
            blob += this.WriteReal(stream, source.m_y);
            blob += this.WriteInteger(stream, base.IndexPrecision, width);
            blob += this.WriteInteger(stream, base.IndexPrecision, height);
            blob += this.WriteInteger(stream, base.IndexPrecision, 8);
            blob += this.WriteWord(stream, (ushort)1);
            this.WritePadding(stream, blob);

            // One row is width color records rounded up to even: 100 pixels at 3 bytes take 300.
            int length = width * this.GetColorRecordSize();
            length += length & 1;

            // cost2 is the pixel data still to write; with zero pixels the loop still runs once
            // and writes a length word of 0.
            int cost2 = length * height;
            // While the remaining data is 32767 bytes or more, each fragment carries one row with
            // bit 15 set; the rest goes out as one final fragment. For 100 by 200 pixels the total
            // is 60000, so 91 single-row fragments bring it to 32700 and the last 109 rows follow
            // together.
            do
            {
                blob = 0;
                if (cost2 >= 32767)
                {
                    count = width;
                    w = length;
                    cost2 -= w;
                    w |= 0x8000;
                    left -= count;
                }
                else
                {
                    count = left;
                    w = cost2;
                }

                blob += this.WriteWord(stream, (ushort)w);

                for (n = 0; n < count; n++, index++)
                {
                    value.direct = current[index];
                    blob += this.WriteColor(stream, ref value);
                    // Padding after the last pixel of every row keeps each row on an even offset,
                    // matching the even row length.
                    if ((n % width) == width - 1)
                    {
                        this.WritePadding(stream, blob);
                        blob = 0;
                    }
                }
                this.WritePadding(stream, blob);
            } while (index < pixels);
        }

        /// <summary>
        /// Returns the center-to-curve distance at angle for radii radius1 and radius2: a near-zero
        /// sine gives radius1 and a near-zero cosine gives radius2, so angle 0 gives radius1 and a
        /// quarter turn radius2. Other angles use a closed form in the squared radii and tan
        /// squared or its inverse, picked by which squared radius is smaller.
        /// </summary>
        private float GetEllipseRadius(float radius1, float radius2, float angle)
        {
            float a = radius1 * radius1, b = radius2 * radius2;
            float radius = radius1;
            float cosval = (float)Math.Cos(angle);
            float sinval = (float)Math.Sin(angle);

            if (this.IsNearZero(cosval))
            {
                radius = radius2;
            }
            else if (this.IsNearZero(sinval))
            {
                radius = radius1;
            }
            else
            {
                if (a < b)
                {
                    radius = (float)Math.Sqrt(a * b / (a + sinval * sinval / (cosval * cosval) * (b - a)));
                }
                else
                {
                    radius = (float)Math.Sqrt(a * b / (b + cosval * cosval / (sinval * sinval) * (a - b)));
                }
            }
            return radius;
        }
        /// <summary>
        /// Writes an arc through three points when its transformed radii are nearly equal, else by
        /// center, the transformed ends of both radii and start and end vectors; sector or segment
        /// close types select the closed variants with a trailing close word.
        /// </summary>
        private void WriteArc(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }

            TransformContext sLocale = new TransformContext();
            e_style.CopyMatrixTo(ref sLocale);

            float radius1 = 0.0f;
            float radius2 = 0.0f;
            NativeVectorMethods.ArcGetRadiusx(elem, ref radius1);
            NativeVectorMethods.ArcGetRadiusy(elem, ref radius2);

            float angle0 = 0.0f;
            float angle1 = 0.0f;
            int ncw = 0;
            NativeVectorMethods.ArcGetClockwise(elem, ref ncw);
            NativeVectorMethods.ArcGetStartangle(elem, ref angle0);
            NativeVectorMethods.ArcGetEndangle(elem, ref angle1);
            // Full turns are added until the end angle exceeds the start, so 0 to -π/2 becomes 0
            // to 3π/2.
            for (; angle1 < angle0 + 0.000001; angle1 += (float)(2.0 * Math.PI)) ;

            ImGearVectArcCloseType e_type = ImGearVectArcCloseType.NONE;
            NativeVectorMethods.ArcGetClosetype(elem, ref e_type);
            bool summary = ((e_type & ImGearVectArcCloseType.SECTOR) != 0) || ((e_type & ImGearVectArcCloseType.SEGMENT) != 0);
            int n;
            int blob = 0;
            float x1, y1, z0;
            float xt = 0.0f, yt = 0.0f, zt = 0.0f;
            float rx = radius1 < 0 ? -radius1 : radius1;
            float x0 = rx;
            float y0 = radius2;

            // xt, yt is the transformed center; x0 and y0 become the transformed radius lengths,
            // which decide whether the arc is still circular after the transform.
            e_style.TransformPoint(ref xt, ref yt, ref zt);
            x1 = x0;
            y1 = 0;
            z0 = 0;
            e_style.TransformPoint(ref x1, ref y1, ref z0);
            x0 = (float)Math.Sqrt((x1 - xt) * (x1 - xt) + (y1 - yt) * (y1 - yt));

            x1 = 0;
            y1 = y0;
            z0 = 0;
            e_style.TransformPoint(ref x1, ref y1, ref z0);
            y0 = (float)Math.Sqrt((y1 - yt) * (y1 - yt) + (x1 - xt) * (x1 - xt));

            // A closed arc fills from itself, an open arc inside a figure takes its fill from the
            // figure, and any other arc gets only line attributes.
            if (summary)
            {
                this.WritePolygonAttributes(stream, elem, elem, ref e_style.Handles);
            }
            else if (DeviceContext != IntPtr.Zero)
            {
                this.WritePolygonAttributes(stream, elem, DeviceContext, ref e_style.Handles);
            }
            else
            {
                this.WriteLineAttributes(stream, elem, ref e_style.Handles);
            }

            // Start and end points lie on the ellipse at angle0 and angle1, using GetEllipseRadius
            // before the transform.
            x1 = this.GetEllipseRadius(rx, radius2, angle0);
            float x2 = (float)Math.Cos(angle0) * x1;
            float y2 = (float)Math.Sin(angle0) * x1;

            x1 = this.GetEllipseRadius(rx, radius2, angle1);
            float x3 = (float)Math.Cos(angle1) * x1;
            float y3 = (float)Math.Sin(angle1) * x1;
            z0 = 0;

            e_style.TransformPoint(ref x2, ref y2, ref z0);
            z0 = 0;
            e_style.TransformPoint(ref x3, ref y3, ref z0);

            int circle = 0;
            NativeVectorMethods.ArcGetClockwise(elem, ref circle);
            if (base.AreNearlyEqual(x0, y0))
            { /* CIRCLE */
                // Counter-clockwise keeps angle1 above angle0; clockwise lifts angle0 above
                // angle1, so the middle angle falls on the drawn side: 0 to π/2 gives π/4
                // counter-clockwise and 5π/4 clockwise.
                if (circle == 0)
                {
                    while (angle0 > angle1)
                    {
                        angle1 += (float)(2.0 * Math.PI);
                    }
                }
                else
                {
                    for (; angle0 < angle1; angle0 += (float)(2.0 * Math.PI)) ;
                }
                float angle = (angle0 + angle1) / 2f;
                float x4 = radius1 * (float)Math.Cos(angle);
                float y4 = radius1 * (float)Math.Sin(angle);
                z0 = 0;
                e_style.TransformPoint(ref x4, ref y4, ref z0);
                if (summary)
                {
                    // Six reals, plus two bytes for the close word in the closed form.
                    n = 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2;
                    this.WriteHeader(stream, (ushort)0x41C0, 31);
                }
                else
                {
                    n = 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount();
                    this.WriteHeader(stream, (ushort)0x41A0, 31);
                }
                this.WriteWord(stream, (ushort)n);

                blob += this.WriteReal(stream, x2);
                blob += this.WriteReal(stream, y2);
                blob += this.WriteReal(stream, x4);
                blob += this.WriteReal(stream, y4);
                blob += this.WriteReal(stream, x3);
                blob += this.WriteReal(stream, y3);

                if (summary)
                {
                    // The close word is 0 for a sector and 1 otherwise.
                    blob += this.WriteWord(stream, (ushort)((e_type & ImGearVectArcCloseType.SECTOR) != 0 ? 0 : 1));
                }
            }
            else
            {
                // In the elliptical form the start and end points are written relative to the
                // center.
                x2 -= xt;
                y2 -= yt;
                x3 -= xt;
                y3 -= yt;

                if (summary)
                {
                    // Ten reals, plus two bytes for the close word in the closed form.
                    n = 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2;
                    this.WriteHeader(stream, (ushort)0x4260, 31);
                }
                else
                {
                    n = 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount();
                    this.WriteHeader(stream, (ushort)0x4240, 31);
                }
                this.WriteWord(stream, (ushort)n);

                blob += this.WriteReal(stream, xt);
                blob += this.WriteReal(stream, yt);
                if (circle != 0)
                {
                    // Clockwise arcs negate radius1, putting the first radius end on the other
                    // side of the center.
                    radius1 = -radius1;
                }
                x1 = radius1;
                y1 = 0;
                z0 = 0;
                e_style.TransformPoint(ref x1, ref y1, ref z0);
                blob += this.WriteReal(stream, x1);
                blob += this.WriteReal(stream, y1);
                x1 = 0;
                y1 = radius2;
                z0 = 0;
                e_style.TransformPoint(ref x1, ref y1, ref z0);
                blob += this.WriteReal(stream, x1);
                blob += this.WriteReal(stream, y1);
                blob += this.WriteReal(stream, x2);
                blob += this.WriteReal(stream, y2);
                blob += this.WriteReal(stream, x3);
                blob += this.WriteReal(stream, y3);

                if (summary)
                {
                    blob += this.WriteWord(stream, (ushort)((e_type & ImGearVectArcCloseType.SECTOR) != 0 ? 0 : 1));
                }
            }
            this.WritePadding(stream, blob);
            // The matrix is restored here as well as in WriteEntity.
            e_style.CopyMatrixFrom(ref sLocale);
        }

        /// <summary>
        /// Writes an ellipse as center and radius when its transformed radii are nearly equal, else
        /// as center and the transformed ends of both radii; it always gets polygon attributes.
        /// </summary>
        private void WriteEllipse(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }

            TransformContext sLocale = new TransformContext();
            e_style.CopyMatrixTo(ref sLocale);

            float radius1 = 0.0f;
            float radius2 = 0.0f;
            NativeVectorMethods.EllipseGetRadiusx(elem, ref radius1);
            NativeVectorMethods.EllipseGetRadiusy(elem, ref radius2);

            /* extent rectangle */
            float x1, y1, z0;
            float xt = 0.0f, yt = 0.0f, zt = 0.0f;
            float rx = radius1 < 0.0 ? -radius1 : radius1;
            float x0 = rx;
            float y0 = radius2;

            e_style.TransformPoint(ref xt, ref yt, ref zt);
            x1 = x0;
            y1 = 0.0f;
            z0 = 0.0f;
            e_style.TransformPoint(ref x1, ref y1, ref z0);
            x0 = (float)Math.Sqrt((x1 - xt) * (x1 - xt) + (y1 - yt) * (y1 - yt));

            x1 = 0.0f;
            y1 = y0;
            z0 = 0.0f;
            e_style.TransformPoint(ref x1, ref y1, ref z0);
            y0 = (float)Math.Sqrt((y1 - yt) * (y1 - yt) + (x1 - xt) * (x1 - xt));

            this.WritePolygonAttributes(stream, elem, elem, ref e_style.Handles);

            int n;
            bool isCircle = base.AreNearlyEqual(x0, y0);
            if (isCircle)
            { /* CIRCLE */
                // Circle: center x, y and one radius, three reals; ellipse: six reals.
                n = 2 * GetColorByteCount() + GetColorByteCount();
                this.WriteHeader(stream, (ushort)0x4180, 31);
            }
            else
            {
                n = 2 * GetColorByteCount() + 2 * GetColorByteCount() + 2 * GetColorByteCount();
                this.WriteHeader(stream, (ushort)0x4220, 31);
            }
            this.WriteWord(stream, (ushort)n);

            int blob = 0;
            blob += this.WriteReal(stream, xt);
            blob += this.WriteReal(stream, yt);
            if (isCircle)
            {
                // x0 is the transformed x radius, so a scale of 2 on a radius of 5 writes 10.
                blob += this.WriteReal(stream, x0);
            }
            else
            {
                x1 = rx;
                y1 = 0.0f;
                z0 = 0.0f;
                e_style.TransformPoint(ref x1, ref y1, ref z0);
                blob += this.WriteReal(stream, x1);
                blob += this.WriteReal(stream, y1);
                x1 = 0.0f;
                y1 = radius2;
                z0 = 0.0f;
                e_style.TransformPoint(ref x1, ref y1, ref z0);
                blob += this.WriteReal(stream, x1);
                blob += this.WriteReal(stream, y1);
            }
            this.WritePadding(stream, blob);
            e_style.CopyMatrixFrom(ref sLocale);
        }

        /// <summary>
        /// Line attributes go out first, then WriteSplineData writes the curve through the composed
        /// context.
        /// </summary>
        private void WriteNurbsCurve(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            IntPtr vertices = IntPtr.Zero, knots = IntPtr.Zero;
            int order = 0;
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            this.WriteLineAttributes(stream, elem, ref e_style.Handles);

            TransformContext sLocale = new TransformContext();
            e_style.CopyMatrixTo(ref sLocale);

            NativeVectorMethods.NurbscurveGetVertexcont(elem, ref vertices);
            NativeVectorMethods.NurbscurveGetKnotcont(elem, ref knots);
            NativeVectorMethods.NurbscurveGetOrder(elem, ref order);

            this.WriteSplineData(stream, vertices, knots, order, ref e_style);

            e_style.CopyMatrixFrom(ref sLocale);
        }

        /// <summary>
        /// Only curves of degree 3 are written. Four points give count 1; 4 + 3k points, such as 7
        /// or 10, give count 2; any other count writes nothing. The element is long form, with the
        /// count as one integer before the points.
        /// </summary>
        private void WriteBezierCurve(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            int control = 0, length = 0;
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            point.m_z = 0f;

            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            NativeVectorMethods.BeziercurveGetDegree(elem, ref control);
            if (control != 3) return;
            NativeVectorMethods.BeziercurveGetPointcount(elem, ref length);
            int count;

            if (length == 4)
            {
                count = 1;
            }
            else if (length > 4 && (length - 4) % 3 == 0)
            {
                count = 2;
            }
            else
            {
                return;
            }

            int blob = 0;
            TransformContext sLocale = new TransformContext();
            e_style.CopyMatrixTo(ref sLocale);

            this.WriteLineAttributes(stream, elem, ref e_style.Handles);
            this.WriteHeader(stream, (ushort)0x4340, 31);
            int pointer = (int)stream.Position;
            stream.Seek(2L, IGSeekOrigin.CURRENT);
            blob = this.WriteInteger(stream, base.VdcRealPrecision, count);
            for (int i = 0; i < length; i++)
            {
                NativeVectorMethods.BeziercurveGetPoint(elem, i, ref point);
                // blob already holds the count integer's bytes, so fragment sizes and padding
                // include it.
                this.WritePoint(stream, point, ref pointer, ref blob, ref e_style);
            }
            this.FlushFragment(stream, 0, ref pointer, ref blob);
            e_style.CopyMatrixFrom(ref sLocale);
        }

        /// <summary>
        /// Draws the surface's control net as polylines: one per row of countN points, then one per
        /// column of countM points, each long form with its own length word. A 3 by 4 net gives
        /// three polylines of 4 points and four of 3.
        /// </summary>
        private void WriteNurbsSurface(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            ImGearVectorPoint3DEx point = new ImGearVectorPoint3DEx();
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            int countM = 0;
            int countN = 0;
            this.WriteLineAttributes(stream, elem, ref e_style.Handles);

            int i, j;
            int n = GetColorByteCount() * 2;
            int blob = 0;
            NativeVectorMethods.NurbssurfaceGetM(elem, ref countM);
            NativeVectorMethods.NurbssurfaceGetN(elem, ref countN);

            int pointer;
            for (i = 0; i < countM; i++)
            {
                this.WriteHeader(stream, (ushort)0x4020, 31);
                blob = 0;
                pointer = (int)stream.Position;
                stream.Seek(2L, IGSeekOrigin.CURRENT);

                for (j = 0; j < countN; j++)
                {
                    NativeVectorMethods.NurbssurfaceGetPoint(elem, i, j, ref point);
                    this.FlushFragment(stream, n, ref pointer, ref blob);

                    float x = point.m_x;
                    float y = point.m_y;
                    float z = point.m_z;
                    e_style.TransformPoint(ref x, ref y, ref z);
                    blob += this.WriteReal(stream, x);
                    blob += this.WriteReal(stream, y);
                }
                this.FlushFragment(stream, 0, ref pointer, ref blob);
            }

            for (i = 0; i < countN; i++)
            {
                this.WriteHeader(stream, (ushort)0x4020, 31);
                blob = 0;
                pointer = (int)stream.Position;
                stream.Seek(2L, IGSeekOrigin.CURRENT);
                for (j = 0; j < countM; j++)
                {
                    this.FlushFragment(stream, n, ref pointer, ref blob);
                    NativeVectorMethods.NurbssurfaceGetPoint(elem, j, i, ref point);
                    float x = point.m_x;
                    float y = point.m_y;
                    float z = point.m_z;
                    e_style.TransformPoint(ref x, ref y, ref z);
                    blob += this.WriteReal(stream, x);
                    blob += this.WriteReal(stream, y);
                }
                this.FlushFragment(stream, 0, ref pointer, ref blob);
            }
        }

        /// <summary>
        /// In the drawing pass it writes a rectangle from the transformed screen corners and
        /// composes the viewport mapping, translation by the screen center, per-axis scale,
        /// rotation and translation by minus the world center, before writing the content,
        /// restoring the saved matrix at the end. In the definition pass the content is visited
        /// with the matrix unchanged.
        /// </summary>
        private void WriteViewport(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            int n = 4 * GetColorByteCount(); // bounds
            TransformContext slocale = new TransformContext();
            float x0, y0, yt, z0, xt, zt, wt;
            IntPtr pentity;
            float[] matrix;

            if (this.definitionPass != 1)
            {
                e_style.CopyMatrixTo(ref slocale);

                ImGearVectorPoint3D screenMinPoint = new ImGearVectorPoint3D();
                ImGearVectorPoint3D screenMaxPoint = new ImGearVectorPoint3D();
                ImGearVectorPoint3D worldMinPoint = new ImGearVectorPoint3D();
                ImGearVectorPoint3D worldMaxPoint = new ImGearVectorPoint3D();

                NativeVectorMethods.ViewportGetVpmin(elem, ref screenMinPoint);
                NativeVectorMethods.ViewportGetVpmax(elem, ref screenMaxPoint);
                NativeVectorMethods.ViewportGetViewmin(elem, ref worldMinPoint);
                NativeVectorMethods.ViewportGetViewmax(elem, ref worldMaxPoint);

                // A world extent of zero width or height would divide by zero, so the scale falls
                // back to 1; world 0 to 100 over screen 0 to 50 gives 0.5.
                if (base.AreNearlyEqual(worldMinPoint.m_x, worldMaxPoint.m_x) || base.AreNearlyEqual(worldMinPoint.m_y, worldMaxPoint.m_y))
                {
                    x0 = y0 = 1.0f;
                }
                else
                {
                    x0 = (screenMaxPoint.m_x - screenMinPoint.m_x) / (worldMaxPoint.m_x - worldMinPoint.m_x);
                    y0 = (screenMaxPoint.m_y - screenMinPoint.m_y) / (worldMaxPoint.m_y - worldMinPoint.m_y);
                }

                yt = (screenMaxPoint.m_x + screenMinPoint.m_x) / 2.0f;
                z0 = (screenMaxPoint.m_y + screenMinPoint.m_y) / 2.0f;

                xt = screenMinPoint.m_x;
                wt = screenMinPoint.m_y;
                zt = screenMinPoint.m_z;

                float rx = screenMaxPoint.m_x, uy = screenMaxPoint.m_y, uz = screenMaxPoint.m_z;

                e_style.TransformPoint(ref xt, ref wt, ref zt);
                e_style.TransformPoint(ref rx, ref uy, ref uz);

                e_style.TranslateBy(yt, z0, 0);
                e_style.ScaleBy(x0, y0, 1);
                pentity = IntPtr.Zero;
                matrix = new float[9];

                NativeVectorMethods.ViewportGetRotation(elem, ref pentity);
                NativeVectorMethods.RotationGetMatrix(pentity, matrix);

                // ApplyMatrix widens the 3x3 rotation to 4x4 before multiplying.
                e_style.ApplyMatrix(matrix);

                yt = (worldMaxPoint.m_x + worldMinPoint.m_x) / 2.0f;
                z0 = (worldMaxPoint.m_y + worldMinPoint.m_y) / 2.0f;

                e_style.TranslateBy(-yt, -z0, 0);

                this.WriteHeader(stream, (ushort)0x30A0, 31);
                this.WriteWord(stream, (ushort)n);
                this.WriteReal(stream, xt);
                this.WriteReal(stream, wt);
                this.WriteReal(stream, rx);
                this.WriteReal(stream, uy);
            }

            pentity = IntPtr.Zero;
            ImGearVectEntities itemType = ImGearVectEntities.UNKNOWN;

            NativeVectorMethods.ViewportGetContent(elem, ref pentity);
            if (pentity != IntPtr.Zero)
            {
                NativeVectorMethods.EntGetType(pentity, ref itemType);
                // Entities on layers listed in the viewport's layer container are skipped;
                // entities with no layer are always written.
                if (itemType == ImGearVectEntities.BLOCK)
                {
                    IntPtr pblock = IntPtr.Zero;
                    IntPtr pinststyle = IntPtr.Zero;
                    int nblock = 0;
                    int ninststyle = 0;
                    NativeVectorMethods.BlockGetEntitycont(pentity, ref pblock);
                    NativeVectorMethods.EntcontGetCount(pblock, ref nblock);
                    NativeVectorMethods.ViewportGetLayercont(elem, ref pinststyle);
                    NativeVectorMethods.LayercontGetCount(pinststyle, ref ninststyle);
                    for (int i = 0; i < nblock; i++)
                    {
                        IntPtr pentitytemp = IntPtr.Zero;
                        NativeVectorMethods.EntcontGetEntity(pblock, i, ref pentitytemp);
                        if (elem != IntPtr.Zero)
                        {
                            IntPtr pitemleader = IntPtr.Zero;
                            NativeVectorMethods.EntGetLayer(pentitytemp, ref pitemleader);
                            if (pitemleader != IntPtr.Zero)
                            {
                                int j = 0;
                                for (; j < ninststyle; j++)
                                {
                                    IntPtr ptempitemleader = IntPtr.Zero;
                                    NativeVectorMethods.LayercontGetLayer(pinststyle, j, ref ptempitemleader);
                                    if (pitemleader == ptempitemleader)
                                        break;
                                }
                                if (j >= ninststyle)
                                {
                                    this.WriteEntity(stream, pentitytemp, ref e_style);
                                }
                            }
                            else
                            {
                                this.WriteEntity(stream, pentitytemp, ref e_style);
                            }
                        }
                    }
                }
                else
                {
                    this.WriteEntity(stream, pentity, ref e_style);
                }
            }

            if (this.definitionPass != 1)
            {
                e_style.CopyMatrixFrom(ref slocale);
            }
        }

        /// <summary>
        /// Sets DeviceContext to the figure so arcs, connections and extended polylines inside it
        /// take their fill from it, and clears it before returning. FigureSetRegion selects which
        /// region's container FigureGetEntitycont returns, so it is reset to region 0 afterwards.
        /// </summary>
        private void WriteFigure(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            IntPtr pentity = IntPtr.Zero;
            int figsize = 0;
            NativeVectorMethods.FigureGetRegioncount(elem, ref figsize);
            DeviceContext = elem;

            if (this.definitionPass == 1)
            {
                for (int i = 0; i < figsize; i++)
                {
                    NativeVectorMethods.FigureSetRegion(elem, i);
                    NativeVectorMethods.FigureGetEntitycont(elem, ref pentity);
                    this.WriteEntities(stream, pentity, ref e_style);
                }
                NativeVectorMethods.FigureSetRegion(elem, 0);
                DeviceContext = IntPtr.Zero;
                return; /* no CGM figure */
            }
            // Fill attributes come from the figure, and the content is framed by two zero-length
            // elements, with another zero-length element between regions.
            this.GetFillType(elem, ref e_style.Handles);
            this.WritePolygonAttributes(stream, elem, elem, ref e_style.Handles);
            this.WriteHeader(stream, (ushort)0x100, 0);

            for (int i = 0; i < figsize; i++)
            {
                NativeVectorMethods.FigureSetRegion(elem, i);
                if (i > 0)
                {
                    this.WriteHeader(stream, (ushort)0x3140, 0);
                }
                NativeVectorMethods.FigureGetEntitycont(elem, ref pentity);
                this.WriteEntities(stream, pentity, ref e_style);
            }
            NativeVectorMethods.FigureSetRegion(elem, 0);
            DeviceContext = IntPtr.Zero;
            this.WriteHeader(stream, (ushort)0x120, 0);
        }

        /// <summary>
        /// Connections are written only inside a figure: in the drawing pass as the figure's
        /// polygon attributes followed by a zero-length element, in the definition pass as their
        /// own line pattern.
        /// </summary>
        private void WriteConnection(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (DeviceContext == IntPtr.Zero)
            {
                return; /* ignore connection objects without figure */
            }
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }

            IntPtr plongfig = DeviceContext;
            this.WritePolygonAttributes(stream, plongfig, plongfig, ref e_style.Handles);
            this.WriteHeader(stream, (ushort)0x42A0, 0);
        }

        /// <summary>
        /// Writes every contour into one long-form element where each vertex carries x, y and a
        /// flag word; fill comes from the enclosing figure if any, else from the polyline.
        /// </summary>
        private void WritePolylineEx(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }

            this.WritePolygonAttributes(stream, elem, (DeviceContext == IntPtr.Zero) ? elem : DeviceContext, ref e_style.Handles);
            this.WriteHeader(stream, (ushort)0x4100, 31);

            int offs = (int)stream.Position;
            stream.Seek(2L, IGSeekOrigin.CURRENT);

            int n = GetColorByteCount() * 2;

            ImGearVectorVertex vertex = new ImGearVectorVertex();
            int length = 0;
            int cflag = 0;
            int rel = 0;
            ushort a0;
            IntPtr vertices = IntPtr.Zero;
            int closeType = 0;
            NativeVectorMethods.PolylineexGetContourcount(elem, ref cflag);

            for (int index = 0; index < cflag; index++)
            {
                NativeVectorMethods.PolylineexSetContour(elem, index);
                NativeVectorMethods.PolylineexGetVertexcont(elem, ref vertices);
                NativeVectorMethods.VertexcontGetCount(vertices, ref length);
                for (int i = 0; i < length; i++)
                {
                    // n + 2 counts the flag word so a vertex never straddles two fragments.
                    this.FlushFragment(stream, n + 2, ref offs, ref rel);
                    NativeVectorMethods.VertexcontGetVertexValue(vertices, i, ref vertex);
                    float x = vertex.m_point.m_x;
                    float y = vertex.m_point.m_y;
                    float z = vertex.m_point.m_z;
                    e_style.TransformPoint(ref x, ref y, ref z);
                    rel += this.WriteReal(stream, x);
                    rel += this.WriteReal(stream, y);
                    NativeVectorMethods.VertexcontGetHiddenEx1(vertices, i, ref closeType);
                    // Interior vertices get 0 when hidden and 1 otherwise; the last vertex of a
                    // contour gets 2 or 3. A contour of three visible vertices writes 1, 1, 3.
                    if (i < length - 1)
                    {
                        a0 = (ushort)((closeType) != 0 ? 0 : 1);
                    }
                    else
                    {
                        a0 = (ushort)((closeType) != 0 ? 2 : 3);
                    }
                    rel += this.WriteWord(stream, a0);
                }
            }
            this.FlushFragment(stream, 0, ref offs, ref rel);
        }

        /// <summary>
        /// The same net drawing as WriteNurbsSurface for the countu by countv point grid: a
        /// polyline for each first index, then one for each second index.
        /// </summary>
        private void WriteEasySurface(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            int countu = 0;
            int countv = 0;

            this.WriteLineAttributes(stream, elem, ref e_style.Handles);

            int n = GetColorByteCount() * 2;

            int pointer = 0;
            NativeVectorMethods.EasysurfaceGetM(elem, ref countu);
            NativeVectorMethods.EasysurfaceGetN(elem, ref countv);
            int offset;
            for (int j = 0; j < countu; j++)
            {
                this.WriteHeader(stream, (ushort)0x4020, 31);
                pointer = 0;
                offset = (int)stream.Position;
                stream.Seek(2L, IGSeekOrigin.CURRENT);
                for (int i = 0; i < countv; i++)
                {
                    this.FlushFragment(stream, n, ref offset, ref pointer);

                    NativeVectorMethods.EasysurfaceGetPoint(elem, j, i, ref point);

                    float x = point.m_x, y = point.m_y, z = point.m_z;
                    e_style.TransformPoint(ref x, ref y, ref z);
                    pointer += this.WriteReal(stream, x);
                    pointer += this.WriteReal(stream, y);
                }
                this.FlushFragment(stream, 0, ref offset, ref pointer);
            }

            for (int j = 0; j < countv; j++)
            {
                this.WriteHeader(stream, (ushort)0x4020, 31);
                pointer = 0;
                offset = (int)stream.Position;
                stream.Seek(2L, IGSeekOrigin.CURRENT);
                for (int i = 0; i < countu; i++)
                {
                    this.FlushFragment(stream, n, ref offset, ref pointer);

                    NativeVectorMethods.EasysurfaceGetPoint(elem, i, j, ref point);
                    float x = point.m_x, y = point.m_y, z = point.m_z;
                    e_style.TransformPoint(ref x, ref y, ref z);
                    pointer += this.WriteReal(stream, x);
                    pointer += this.WriteReal(stream, y);
                }
                this.FlushFragment(stream, 0, ref offset, ref pointer);
            }
        }

        /// <summary>
        /// The face index list holds, for each face, a vertex count (sign ignored) followed by that
        /// many point indices: [3, 0, 1, 2, -4, 2, 3, 4, 5] is a triangle then a quadrilateral.
        /// Filled shells write one polygon per face; unfilled ones write each visible edge as its
        /// own two-point line.
        /// </summary>
        private void WriteShell(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }
            int nFlag = 0;
            NativeVectorMethods.EntGetAttribflags(elem, ref nFlag);

            int n;
            ushort type;
            if ((nFlag & 16) == 0)
            {
                this.WriteLineAttributes(stream, elem, ref e_style.Handles);
                type = 0x4020;
            }
            else
            {
                this.WritePolygonAttributes(stream, elem, elem, ref e_style.Handles);
                type = 0x40E0;
            }

            n = GetColorByteCount() * 2;
            int pointer = 0;
            ImGearVectorPoint3D pointCount = new ImGearVectorPoint3D();
            int nList = 0;
            NativeVectorMethods.ShellGetFaceindexcount(elem, ref nList);
            int face = 0;
            int side = 0;
            int nSkip = 0;
            int i = 0;
            while (i < nList)
            {
                int index = 0;
                NativeVectorMethods.ShellGetFaceindex(elem, i, ref index);
                if (index < 0)
                {
                    index = -index;
                }

                i++;
                if (type == 0x40E0)
                {
                    this.WriteHeader(stream, type, 31);
                    pointer = 0;
                    int nOffsets = (int)stream.Position;
                    stream.Seek(2L, IGSeekOrigin.CURRENT);

                    int j;
                    for (j = 0; j < index; j++)
                    {
                        NativeVectorMethods.ShellGetFaceindex(elem, i + j, ref nSkip);
                        NativeVectorMethods.ShellGetPoint(elem, nSkip, ref pointCount);
                        e_style.TransformPoint(ref pointCount.m_x, ref pointCount.m_y, ref pointCount.m_z);
                        this.FlushFragment(stream, n, ref nOffsets, ref pointer);
                        pointer += this.WriteReal(stream, pointCount.m_x);
                        pointer += this.WriteReal(stream, pointCount.m_y);
                    }
                    // Skips the point indices just consumed, so i lands on the next face's count.
                    i += index;

                    this.FlushFragment(stream, 0, ref nOffsets, ref pointer);
                }
                else
                {
                    int arrayIndex = 0;
                    NativeVectorMethods.ShellGetFaceindex(elem, i, ref arrayIndex);
                    int previousPoint = arrayIndex;

                    int j;
                    // Edges run from each point to the next and the last closes back to the first;
                    // face counts edges across all faces and indexes ShellGetEdgevisible.
                    for (j = 1; j <= index; j++, face++)
                    {
                        int currentPoint = 0;
                        if (j < index)
                        {
                            NativeVectorMethods.ShellGetFaceindex(elem, i + j, ref currentPoint);
                        }
                        else
                        {
                            currentPoint = arrayIndex;
                        }
                        NativeVectorMethods.ShellGetEdgevisible(elem, face, ref side);
                        if (side != 0)
                        {
                            this.WriteHeader(stream, 0x4020, n * 2);
                            NativeVectorMethods.ShellGetPoint(elem, previousPoint, ref pointCount);
                            e_style.TransformPoint(ref pointCount.m_x, ref pointCount.m_y, ref pointCount.m_z);
                            pointer += this.WriteReal(stream, pointCount.m_x);
                            pointer += this.WriteReal(stream, pointCount.m_y);
                            NativeVectorMethods.ShellGetPoint(elem, currentPoint, ref pointCount);
                            e_style.TransformPoint(ref pointCount.m_x, ref pointCount.m_y, ref pointCount.m_z);
                            pointer += this.WriteReal(stream, pointCount.m_x);
                            pointer += this.WriteReal(stream, pointCount.m_y);
                            this.WritePadding(stream, pointer);
                        }
                        previousPoint = currentPoint;
                    }
                    i += index;
                }
            }
        }

        /// <summary>
        /// A solid has four points, written as one polygon when filled and as a polyline otherwise.
        /// </summary>
        private void WriteSolid(SeekableStream stream, IntPtr elem, ref TransformContext e_style)
        {
            if (this.definitionPass == 1)
            {
                this.WriteLinePattern(stream, elem, ref e_style.Handles);
                return;
            }

            int blob;
            int flags = 0;

            NativeVectorMethods.EntGetAttribflags(elem, ref flags);

            ushort type;
            if ((flags & 16) == 0)
            {
                this.WriteLineAttributes(stream, elem, ref e_style.Handles);
                type = 0x4020;
            }
            else
            {
                this.WritePolygonAttributes(stream, elem, elem, ref e_style.Handles);
                type = 0x40E0;
            }

            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            int n = GetColorByteCount() * 2;
            this.WriteHeader(stream, type, 31);
            blob = 0;
            int offs = (int)stream.Position;
            stream.Seek(2L, IGSeekOrigin.CURRENT);

            for (int i = 0; i < 4; i++)
            {
                NativeVectorMethods.SolidGetPoint(elem, i, ref point);
                e_style.TransformPoint(ref point.m_x, ref point.m_y, ref point.m_z);
                this.FlushFragment(stream, n, ref offs, ref blob);
                blob += this.WriteReal(stream, point.m_x);
                blob += this.WriteReal(stream, point.m_y);
            }
            this.FlushFragment(stream, 0, ref offs, ref blob);
        }

        #region[--- TransformContext ---]

        /// <summary>
        /// Holds the matrix shared down the traversal and the stack of parent handles. The matrix
        /// keeps translation in elements 12 to 14, as TransformPoint reads it.
        /// </summary>
        private class TransformContext
        {
            //reflects matrix transformation
            public float[] Matrix = new float[16];
            //Used as reference stack for complex objects
            public HandleStack Handles = new HandleStack(); // Reference stack
            /// <summary>
            /// Sets elements 0, 5 and 10 to 1 and leaves the rest 0.
            /// </summary>
            public TransformContext()
            {
                Array.Clear(this.Matrix, 0, this.Matrix.Length);
                Matrix[0] = Matrix[5] = Matrix[10] = 1f;
            }
            /// <summary>
            /// The product goes back into Matrix through CgmReader.MultiplyMatrix4x4.
            /// </summary>
            public void MultiplyByHandleMatrix(IntPtr element)
            {
                float[] elMatrix = new float[16];
                NativeVectorMethods.EntGetMatrix(element, elMatrix);
                CgmReader.MultiplyMatrix4x4(Matrix, elMatrix, this.Matrix);
            }
            /// <summary>
            /// Array.Copy copies the values, so a snapshot is unaffected by later changes to this
            /// matrix; the handle stack is not copied.
            /// </summary>
            public void CopyMatrixTo(ref TransformContext copy)
            {
                Array.Copy(this.Matrix, 0, copy.Matrix, 0, this.Matrix.Length);
            }
            public void CopyMatrixFrom(ref TransformContext copy)
            {
                Array.Copy(copy.Matrix, 0, this.Matrix, 0, this.Matrix.Length);
            }
            /// <summary>
            /// The fourth row is not used and no division by w happens.
            /// </summary>
            public void TransformPoint(ref float x, ref float y, ref float z)
            {
                float tx = x;
                float ty = y;
                float tz = z;

                x = Matrix[0] * tx + Matrix[4] * ty + Matrix[8] * tz + Matrix[12];
                y = Matrix[1] * tx + Matrix[5] * ty + Matrix[9] * tz + Matrix[13];
                z = Matrix[2] * tx + Matrix[6] * ty + Matrix[10] * tz + Matrix[14];
            }
           
            /// <summary>
            /// The 3x3 input is read row by row and placed column-major: input 1 goes to element 4
            /// and input 3 to element 1, with no translation and element 15 set to 1.
            /// </summary>
            public void ApplyMatrix(float[] matrix)
            {
                float[] m = new float[16];

                Array.Clear(m, 0, m.Length);

                m[0] = matrix[0];
                m[4] = matrix[1];
                m[8] = matrix[2];
                m[1] = matrix[3];

                m[5] = matrix[4];
                m[9] = matrix[5];
                m[2] = matrix[6];
                m[6] = matrix[7];

                m[10] = matrix[8];
                m[15] = 1.0f;

                CgmReader.MultiplyMatrix4x4(this.Matrix, m, this.Matrix);
            }

            public void MultiplyMatrix(float[] matrix)
            {                
                CgmReader.MultiplyMatrix4x4(this.Matrix, matrix, this.Matrix);
            }
            /// <summary>
            /// Builds a diagonal scale matrix; (0.5, 0.5, 1) halves x and y.
            /// </summary>
            public void ScaleBy(float x, float y, float z)
            {
                float[] matrix = new float[16];

                Array.Clear(matrix, 0, matrix.Length);

                matrix[0] = x;
                matrix[5] = y;
                matrix[10] = z;
                matrix[15] = 1.0f;

                CgmReader.MultiplyMatrix4x4(this.Matrix, matrix, this.Matrix);
            }
            /// <summary>
            /// Builds a translation matrix with the offsets in elements 12 to 14.
            /// </summary>
            public void TranslateBy(float xTranslation, float yTranslation, float zTranslation)
            {
                float[] matrix = new float[16];

                Array.Clear(matrix, 0, matrix.Length);

                matrix[0] = matrix[5] = matrix[10] = matrix[15] = 1.0f;

                matrix[12] = xTranslation;
                matrix[13] = yTranslation;
                matrix[14] = zTranslation;

                CgmReader.MultiplyMatrix4x4(this.Matrix, matrix, this.Matrix);
            }

        };

        #endregion

        #region[--- HandleStack ---]

        /// <summary>
        /// Growable stack of handles used to resolve inherited attributes; slots above count keep
        /// old handles until overwritten.
        /// </summary>
        private class HandleStack
        {
            private IntPtr[] items;
            private int count;

            /// <summary>
            /// Capacity grows in steps of 10: the first push allocates 10 slots and the eleventh
            /// copies them into 20.
            /// </summary>
            public void Push(IntPtr elfig)
            {
                IntPtr[] newItems;

                if (this.items == null || count == this.items.Length)
                {
                    newItems = new IntPtr[count + 10];
                    if (this.items != null)
                    {
                        Array.Copy(this.items, 0, newItems, 0, count);
                    }
                    this.items = newItems;
                }
                this.items[count++] = elfig;
            }

            /// <summary>
            /// Only the count moves, so every Pop must pair with an earlier Push.
            /// </summary>
            public void Pop()
            {
                count--;
            }

            public int GetCount()
            {
                return count;
            }

            /// <summary>
            /// Indexes the raw array, so nIndex must stay below GetCount() to read a live entry.
            /// </summary>
            public IntPtr GetItem(int nIndex)
            {
                return this.items[nIndex];
            }
        };
        #endregion
    }
}
