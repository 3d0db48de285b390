/*
 * Reads binary-encoded CGM metafiles and turns one chosen picture into entities of a native vector
 * drawing, reached through NativeVectorMethods. InitHeader loads the default precisions, the
 * ReadBits bit cursor and the default attributes that every reader starts from. IsCgmStream and
 * CountPictures probe a stream without moving it, and InitializePicture then runs ParseElements
 * over it. ParseElements reads each element header and dispatches to a handler. A handler either
 * updates shared CgmDecoder state (current and default attributes, bundle tables, palette,
 * precisions) or builds entities under the current parent block, and the loop then moves the
 * stream past the element. Defaults replacement, clip rectangles and segments recurse into
 * ParseElements with a new parent or a byte limit, while figures, tile arrays and pending text
 * carry state from one element to the next.
 */
namespace Cgm
{
    using App.VectorInterop;
    using ImageGear.Core;
    using ImageGear.Vector;
    using System;
    using System.Collections;
    using U3D;
    using SeekableStream = App.Metadata.EndianStream;

    /// <summary>
    /// Extends CgmDecoder with the element readers. Almost all the state it reads and writes lives
    /// in base members: the attribute sets, bundle tables, palette, precisions, and the segment and
    /// tile-array records. The order in which elements arrive therefore decides how later
    /// primitives are styled.
    /// </summary>
    internal class CgmReader : CgmDecoder
    {
        /// <summary>
        /// Color space ids chosen at the end of InitializePicture; the gray id also builds the
        /// 1-bit pages that fax-compressed tiles decode into.
        /// </summary>
        private const ImGearColorSpaceIDs GrayColorSpaceId = (ImGearColorSpaceIDs) 3;
        private const ImGearColorSpaceIDs RgbColorSpaceId = (ImGearColorSpaceIDs) 1;
        /// <summary>
        /// Close types for ArcSetClosetype in the closed arc readers: a close-type word of 0
        /// selects PieCloseType, and any other value selects ChordCloseType.
        /// </summary>
        private const ImGearVectArcCloseType PieCloseType = (ImGearVectArcCloseType) 1;
        private const ImGearVectArcCloseType ChordCloseType = (ImGearVectArcCloseType) 2;

        /// <summary>
        /// Colors marked transparent by TRANSPARENT_CELL_COLOR elements. ReadTransparentCellColor
        /// keeps them free of duplicates, and ReadCellArray looks them up through FindColorIndex.
        /// </summary>
        public ArrayList ColorList = new ArrayList();

        public CgmReader(IntPtr hDrwng, int nWidth) : base(hDrwng, nWidth)
        {
        }

        /// <summary>
        /// Returns the position in ColorList of the first entry matching color, or -1 if none
        /// matches. colorMode is the color selection mode: 0 compares palette indexes only, and any
        /// other value compares the three direct components while ignoring alpha.
        /// </summary>
        public int FindColorIndex(int colorMode, ref CgmDecoder.CGM_color color)
        {
            int index = 0;
            if (colorMode == 0)
            {
                foreach (CgmDecoder.CGM_color entry in this.ColorList)
                {
                    if (color.index == entry.index)
                    {
                        return index;
                    }
                    index++;
                }
            }
            else
            {
                foreach (object item in this.ColorList)
                {
                    CgmDecoder.CGM_color entry = (CgmDecoder.CGM_color) item;
                    if (((color.direct.m_r == entry.direct.m_r) && (color.direct.m_g == entry.direct.m_g)) && (color.direct.m_b == entry.direct.m_b))
                    {
                        return index;
                    }
                    index++;
                }
            }
            return -1;
        }

        /// <summary>
        /// Multiplies two 4×4 matrices stored as 16 floats in column-major order (row i, column j
        /// at index i + 4j) and writes left × right into result. The product is built in a scratch
        /// array first, so result may be the same array as left or right without corrupting an
        /// input mid-computation.
        /// </summary>
        public static void MultiplyMatrix4x4(float[] left, float[] right, float[] result)
        {
            float[] product = new float[0x10];
            for (int i = 0; i < 4; i++)
            {
                // Each line fills one column j of row i: product[i + 4j] is the sum over k of
                // left[i + 4k] * right[k + 4j]. Example: with left the identity, every product
                // entry equals the matching entry of right.
                product[i] = ((((left[i] * right[0]) + (left[i + 4] * right[1])) + (left[i + 8] * right[2])) + (left[i + 12] * right[3]));
                product[i + 4] = ((((left[i] * right[4]) + (left[i + 4] * right[5])) + (left[i + 8] * right[6])) + (left[i + 12] * right[7]));
                product[i + 8] = ((((left[i] * right[8]) + (left[i + 4] * right[9])) + (left[i + 8] * right[10])) + (left[i + 12] * right[11]));
                product[i + 12] = ((((left[i] * right[12]) + (left[i + 4] * right[13])) + (left[i + 8] * right[14])) + (left[i + 12] * right[15]));
            }
            // The copy happens only after every entry is computed, which is what allows result to
            // alias an input.
            Array.Copy(product, 0, result, 0, product.Length);
        }

        /// <summary>
        /// Sets the baseline decoder state before any element is read: precisions and modes,
        /// default attributes and the ReadBits cursor, then the VDC extent and colors that depend
        /// on them. The comments below name the element reader that later replaces each value.
        /// </summary>
        public override void InitHeader()
        {
            // The base initialisation runs first, so every assignment below overrides whatever it
            // set.
            base.InitHeader();
            // Replaced by ReadMetafileVersion with the version word.
            base.MarkerSizeMode = 1;
            // 0 makes ReadVdc read VDC as integers of VdcIntegerBits bits; ReadVdcType replaces
            // this value and resets the extent to match.
            base.VdcType = 0;
            // Replaced by ReadColorModel; ResetColors and ReadColorTable act only while it equals
            // 1.
            base.TextAlignment = 1;
            // Highest valid palette index: ToColorEx, ReadColorTable and ReadMaximumColorIndex
            // treat Palette as holding entries 0 through this value, so 0x3f means 64 entries.
            base.FontCount = 0x3f;
            // Mode replaced by ReadLineWidthSpecificationMode. UpdateDefaultSizes derives the
            // default line width from it, and the line, arc and curve readers pass it to
            // ScaleWidth.
            base.ColorIndexPrecision = 1;
            // Mode replaced by ReadMarkerSizeSpecificationMode; it drives the default marker size
            // and the size scaling in CreateMarkerBlock.
            base.LineWidthMode = 0;
            // Mode replaced by ReadEdgeWidthSpecificationMode; it drives the default edge width
            // and the ScaleWidth call in ApplyEdgeStyle.
            base.MaxColorIndex = 1;
            // Replaced by ReadInteriorStyleSpecificationMode.
            base.EdgeWidthMode = 0;
            // Default polygon attributes are bundle index 1 for fill and edge, edge type 1,
            // invisible edges, and interior style 4, which ApplyFillStyle leaves unfilled.
            base.DefaultAttributes.polygon.fillbundleindex = 1;
            base.DefaultAttributes.polygon.edgebundleindex = 1;
            base.DefaultAttributes.polygon.edgetype = 1;
            base.DefaultAttributes.polygon.edgevisibility = 0;
            base.DefaultAttributes.polygon.interiorstyle = 4;
            base.DefaultAttributes.line.bundleindex = 1;
            base.DefaultAttributes.text.bundleindex = 1;
            // An expansion of 0 is turned into 1 by ReadText, so text keeps its measured width
            // until an expansion factor arrives.
            base.DefaultAttributes.text.expansion = 0f;
            base.DefaultAttributes.text.font = 0;
            // Stays -1 until a RESTRICTED_TEXT_TYPE element sets it; ReadText shifts its
            // restriction flag by this value.
            base.DefaultAttributes.text.restricttype = -1;
            base.DefaultAttributes.text.spacing = 0f;
            // Opaque alpha for the default text color; ResetColors fills in the color values
            // themselves.
            base.DefaultAttributes.text.color.direct.m_a = 0xff;
            base.DefaultAttributes.marker.bundleindex = 1;
            // Default marker type 3, which CreateMarkerBlock draws as three strokes crossing at
            // the origin.
            base.DefaultAttributes.marker.type = 3;
            // Real format code for ReadReal: 0 is a 32-bit float, 1 a 64-bit double, 2 a 16.16
            // fixed value and 3 a 32.32 fixed value. ReadRealPrecision replaces it.
            base.ColorPrecision = 2;
            // Bit width for general integers read through ReadInteger; ReadIntegerPrecision
            // replaces it and uses the old width to read the new one.
            base.IndexPrecision = 0x10;
            // Bits per direct color component, used by ReadColor, ReadBackgroundColor and
            // ReadColorTable; ReadColorPrecision replaces it.
            base.RealPrecision = 8;
            // Bits per palette index in ReadColor; ReadColorIndexPrecision replaces it.
            base.IntegerPrecision = 8;
            // Bit width for index values such as bundle indexes and line, edge and marker types;
            // ReadIndexPrecision replaces it.
            base.VdcRealPrecision = 0x10;
            // Real format code used by ReadVdc when VdcType is not 0 and by BeginTileArray for
            // cell sizes; ReadVdcRealPrecision replaces it.
            base.ColorPrecisionMode = 2;
            // Bit width of integer VDC coordinates; ReadVdcIntegerPrecision replaces it.
            base.VdcIntegerBits = 0x10;
            // Bit cursor for ReadBits: the index, from 7 down to 0, of the next unread bit in the
            // current byte. 7 means the stream is byte aligned.
            base.ScaleMode = 7;
            // Current attributes start from the defaults just set; SeekToPicture repeats this
            // assignment at each BEGIN_PICTURE.
            base.CurrentAttributes = base.DefaultAttributes;
            // The extent depends on the VdcType set above, and ResetVdcExtent also derives default
            // line, edge, marker and text sizes from the modes above, so it has to follow them.
            this.ResetVdcExtent();
            // Colors are reset last because ResetColors branches on SegmentCount and
            // TextAlignment; it also sets the background to white.
            this.ResetColors();
        }

        /// <summary>
        /// Checks whether the stream looks like a binary CGM without consuming it. The first header
        /// must carry id 0x20, and the stream is accepted when that header's length field is 31, or
        /// when the next header, reached by skipping that many bytes, carries id 0 or 0x1020. The
        /// position is restored on every path.
        /// </summary>
        public static bool IsCgmStream(SeekableStream stream)
        {
            CgmDecoder.WordUnion header;
            long position = stream.Position;
            bool result = false;
            // The first byte goes into ch1 and the second into ch0, the same order ReadWord uses
            // for every header word.
            header.w = 0;
            header.ch1 = stream.ReadByte();
            header.ch0 = stream.ReadByte();
            // The top 11 bits of a header are the element id and the low 5 bits the parameter
            // length. Example: w = 0x0026 has id 0x20 and length 6.
            if ((header.w & 0xffe0) == 0x20)
            {
                ushort length = (ushort) (header.w & 0x1f);
                // Length 31 marks a long-form element whose real length follows in a partition
                // word; it is accepted without reading further.
                if (length == 0x1f)
                {
                    result = true;
                }
                else
                {
                    // Skips the first element's parameter bytes to reach the second header.
                    stream.Seek((long) length, IGSeekOrigin.CURRENT);
                    header.ch1 = stream.ReadByte();
                    header.ch0 = stream.ReadByte();
                    if (((header.w & 0xffe0) == 0) || ((header.w & 0xffe0) == 0x1020))
                    {
                        result = true;
                    }
                }
            }
            // Restores the caller's position so detection can be followed directly by parsing.
            stream.Seek(position, IGSeekOrigin.BEGIN);
            return result;
        }

        /// <summary>
        /// Counts pictures by walking every element header from the current position and counting
        /// those with id 0x60, stopping at the first header whose id is 0. The position is restored
        /// afterwards. It skips elements by the same rules as ParseElements and SeekToPicture.
        /// </summary>
        public int CountPictures(SeekableStream stream)
        {
            int position = (int) stream.Position;
            int count = 0;
            while (true)
            {
                ushort length = 0;
                ushort elementId = this.ReadElementHeader(stream, ref length);
                int dataStart = (int) stream.Position;
                // An id of 0 ends the walk, so a zero header word terminates the count.
                if (elementId == 0)
                {
                    break;
                }
                // Parameter lists occupy an even number of bytes, so an odd length is rounded up:
                // 5 becomes 6.
                length = (ushort) (length + ((ushort) (length % 2)));
                // Short form: the padded length covers the whole parameter list, so the next
                // header starts at dataStart + length.
                if (length < 0x1f)
                {
                    stream.Seek((long) (dataStart + length), IGSeekOrigin.BEGIN);
                }
                else
                {
                    // Long form: the data comes in partitions, each led by a word whose low 15
                    // bits give its length and whose bit 15 says another partition follows.
                    // Example: words 0x8010 and 0x0004 skip 16 bytes and then 4.
                    ushort partHeader;
                    uint total = 0;
                    stream.Seek((long) dataStart, IGSeekOrigin.BEGIN);
                    do
                    {
                        partHeader = (ushort) this.ReadWord(stream);
                        int partLength = partHeader & 0x7fff;
                        stream.Seek((long) partLength, IGSeekOrigin.CURRENT);
                        total += (uint) partLength;
                    }
                    while ((partHeader & 0x8000) != 0);
                    // When the summed partition lengths are odd, one pad byte is skipped so the
                    // next header starts on an even offset.
                    if ((total & 1) != 0)
                    {
                        stream.Seek(1L, IGSeekOrigin.CURRENT);
                    }
                }
                if (elementId == 0x60)
                {
                    count++;
                }
            }
            stream.Seek((long) position, IGSeekOrigin.BEGIN);
            return count;
        }

        /// <summary>
        /// Parses picture number pictureIndex (counted from 0) into the drawing. It creates a view
        /// bound to the drawing content, runs ParseElements from the current position, sets the
        /// view extent and background from the parsed state, and derives InitialWidth and
        /// ColorSpace. It starts from whatever state InitHeader and earlier calls left.
        /// </summary>
        public void InitializePicture(SeekableStream stream, int pictureIndex, CgmOptions options)
        {
            IntPtr content = IntPtr.Zero;
            IntPtr view = IntPtr.Zero;
            // SeekToPicture compares its picture counter with SegmentIdCount, so storing the index
            // here selects the picture that the BEGIN_PICTURE handler moves to.
            base.SegmentIdCount = pictureIndex;
            // Creates a view, makes view 0 active and gives the new view the drawing content
            // before any entity is added.
            NativeVectorMethods.DrwngCreateView(base.DrawingHandle, ref view);
            NativeVectorMethods.DrwngSetActiveview(base.DrawingHandle, 0);
            NativeVectorMethods.DrwngGetContent(base.DrawingHandle, ref content);
            NativeVectorMethods.ViewSetContent(view, content);
            // Parses with no byte limit (-1). Parsing runs until END_PICTURE, END_METAFILE, a zero
            // id, or SeekToPicture finding no further picture.
            this.ParseElements(stream, content, -1);
            // The view extent comes from the current VDC extent left by parsing, flat in z; exttop
            // feeds m_ymin and extbottom feeds m_ymax.
            ImGearVectorMinMax max = new ImGearVectorMinMax();
            max.m_xmin = (float) base.CurrentAttributes.vdc.extleft;
            max.m_xmax = (float) base.CurrentAttributes.vdc.extright;
            max.m_ymin = (float) base.CurrentAttributes.vdc.exttop;
            max.m_ymax = (float) base.CurrentAttributes.vdc.extbottom;
            max.m_zmin = 0f;
            max.m_zmax = 0f;
            // The active view is fetched again after parsing, and the extent and background are
            // applied only if one exists.
            NativeVectorMethods.DrwngGetActiveview(base.DrawingHandle, ref view);
            if (view != IntPtr.Zero)
            {
                NativeVectorMethods.ViewSetMinmax(view, ref max);
                NativeVectorMethods.ViewSetBkcolor(view, base.BackgroundColor);
            }
            NativeVectorMethods.GpbVectDataInit(base.DrawingHandle);
            NativeVectorMethods.DrwngGetActiveview(base.DrawingHandle, ref view);
            // Without an active view after GpbVectDataInit the picture cannot be sized, so an
            // exception is raised.
            if (view == IntPtr.Zero)
            {
                throw new Exception();
            }
            NativeVectorMethods.ViewGetMinmax(view, ref max);
            // Aspect is width over height of the view extent, and InitialWidth is Width divided by
            // it, rounded. Example: an extent of 200 by 100 with Width 800 gives aspect 2 and
            // InitialWidth 400.
            float aspect = (max.m_xmax - max.m_xmin) / (max.m_ymax - max.m_ymin);
            base.InitialWidth = (int) ((base.Width / aspect) + 0.5);
            // Clamped to at least 1, so a very wide extent never yields zero or a negative size.
            if (base.InitialWidth <= 0)
            {
                base.InitialWidth = 1;
            }
            // The gray id is chosen when a color table was read (IsMetafileDefault) and the
            // highest palette index is below 256; otherwise the RGB id is chosen.
            if (base.IsMetafileDefault && (base.FontCount < 0x100))
            {
                base.ColorSpace = GrayColorSpaceId;
            }
            else
            {
                base.ColorSpace = RgbColorSpaceId;
            }
        }

        /// <summary>
        /// Builds the marker shape for one POLYMARKER as a BLOCK holding one entity centred on the
        /// origin, which ReadPolymarker then places at each point. Type, size and color come from
        /// the marker bundle when aspect source flags 3, 4 and 5 are set, and otherwise from the
        /// current attributes. An unknown marker type leaves the block empty.
        /// </summary>
        private IntPtr CreateMarkerBlock()
        {
            IntPtr block = IntPtr.Zero;
            IntPtr entity = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr vertices = IntPtr.Zero;
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            point.m_z = 0f;
            ImGearVectorVertex vertex = new ImGearVectorVertex {
                m_flags = 0
            };
            vertex.m_point.m_z = 0f;
            float thickness = 0f;
            int index = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
            NativeVectorMethods.BlockGetEntitycont(block, ref content);
            // A bundle is used only when its index lies inside the marker bundle table; each
            // attribute below has its own fallback when it does not.
            bool useBundle = base.CurrentAttributes.marker.bundleindex < base.Bundles.MarkerCount;
            int type = 0;
            // With flag 3 set, the type comes from the bundle, or the bundle index itself is taken
            // as the type when no such bundle exists.
            if (base.AttributeValues[3] != 0)
            {
                if (useBundle)
                {
                    type = base.Bundles.Markers[base.CurrentAttributes.marker.bundleindex].type;
                }
                else
                {
                    type = base.CurrentAttributes.marker.bundleindex;
                }
            }
            else
            {
                type = base.CurrentAttributes.marker.type;
            }
            // With flag 4 set, the size comes from the bundle, or from the default marker size
            // when the bundle is missing.
            float size = 0f;
            if (base.AttributeValues[4] != 0)
            {
                if (useBundle)
                {
                    size = base.Bundles.Markers[base.CurrentAttributes.marker.bundleindex].size;
                }
                else
                {
                    size = base.DefaultAttributes.marker.size;
                }
            }
            else
            {
                size = base.CurrentAttributes.marker.size;
            }
            ImGearVectorColorEx color;
            // With flag 5 set, the color comes from the bundle or from the default marker color;
            // either way ToColorEx converts it.
            if (base.AttributeValues[5] != 0)
            {
                if (useBundle)
                {
                    color = this.ToColorEx(ref base.Bundles.Markers[base.CurrentAttributes.marker.bundleindex].color);
                }
                else
                {
                    color = this.ToColorEx(ref base.DefaultAttributes.marker.color);
                }
            }
            else
            {
                color = this.ToColorEx(ref base.CurrentAttributes.marker.color);
            }
            // Converts the size into the half-extent the shapes use. Mode 0 halves it, and mode 1
            // scales it by VDC units per output pixel and halves it; other modes use the size
            // unchanged. Example: extent 0..32767 with Width 800 gives a factor of 32768 / 800 / 2
            // = 20.48.
            switch (base.LineWidthMode)
            {
                case 0:
                {
                    size /= 2f;
                    break;
                }
                case 1:
                {
                    size *= ((base.CurrentAttributes.vdc.extright - base.CurrentAttributes.vdc.extleft) + 1f) / base.Width / 2f;
                    break;
                }
            }
            switch (type)
            {
                // Type 1 is a horizontal segment from -size to size drawn with thickness 2 × size.
                case 1:
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.EASYLINE, "", ref entity);
                    point.m_x = -size;
                    point.m_y = 0f;
                    NativeVectorMethods.EasylineSetStartpoint(entity, ref point);
                    point.m_x = size;
                    point.m_y = 0f;
                    NativeVectorMethods.EasylineSetEndpoint(entity, ref point);
                    thickness = size * 2f;
                    break;
                }
                // Type 2 is a horizontal and a vertical stroke through the origin in one polyline.
                // The hidden flag on the second vertex separates the two strokes, the same device
                // ReadPolyline uses for disjoint pairs.
                case 2:
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINE, "", ref entity);
                    NativeVectorMethods.PolylineGetVertexcont(entity, ref vertices);
                    vertex.m_point.m_x = -size;
                    vertex.m_point.m_y = 0f;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_x = size;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    NativeVectorMethods.VertexcontSetHiddenEx1(vertices, index, -1);
                    vertex.m_point.m_x = 0f;
                    vertex.m_point.m_y = -size;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_y = size;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    break;
                }
                // Type 3 is three strokes through the origin at 0°, 60° and 120°, with dx = size ×
                // cos(π/3) = 0.5 × size and dy = size × sin(π/3) ≈ 0.866 × size.
                case 3:
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINE, "", ref entity);
                    NativeVectorMethods.PolylineGetVertexcont(entity, ref vertices);
                    float dx = size * ((float) Math.Cos(1.0471975511965976));
                    float dy = size * ((float) Math.Sin(1.0471975511965976));
                    vertex.m_point.m_x = -size;
                    vertex.m_point.m_y = 0f;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_x = size;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    NativeVectorMethods.VertexcontSetHiddenEx1(vertices, index, -1);
                    vertex.m_point.m_x = dx;
                    vertex.m_point.m_y = dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_x = -dx;
                    vertex.m_point.m_y = -dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    NativeVectorMethods.VertexcontSetHiddenEx1(vertices, index, -1);
                    vertex.m_point.m_x = dx;
                    vertex.m_point.m_y = -dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_x = -dx;
                    vertex.m_point.m_y = dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    break;
                }
                // Type 4 is a circle of radius size.
                case 4:
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.ELLIPSE, "", ref entity);
                    NativeVectorMethods.EllipseSetRadiusx(entity, size);
                    NativeVectorMethods.EllipseSetRadiusy(entity, size);
                    break;
                }
                // Type 5 is two diagonal strokes at ±45°, with dx = dy = size × cos(π/4) ≈ 0.707 ×
                // size.
                case 5:
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINE, "", ref entity);
                    NativeVectorMethods.PolylineGetVertexcont(entity, ref vertices);
                    float dx = size * ((float) Math.Cos(0.7853981633974483));
                    float dy = size * ((float) Math.Sin(0.7853981633974483));
                    vertex.m_point.m_x = dx;
                    vertex.m_point.m_y = dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_x = -dx;
                    vertex.m_point.m_y = -dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    NativeVectorMethods.VertexcontSetHiddenEx1(vertices, index, -1);
                    vertex.m_point.m_x = dx;
                    vertex.m_point.m_y = -dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    vertex.m_point.m_x = -dx;
                    vertex.m_point.m_y = dy;
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                    break;
                }
            }
            // Only a created entity gets the color, thickness and line type 1. The thickness stays
            // 0 except for type 1, and SetLineStyle skips near-zero thickness. The block is
            // returned even when it is empty.
            if (entity != IntPtr.Zero)
            {
                NativeVectorMethods.EntSetDrawcolor(entity, ref color);
                this.SetLineStyle(entity, thickness, 1);
                NativeVectorMethods.EntcontAddEntity(content, entity);
            }
            return block;
        }

        /// <summary>
        /// Reads one VDC point from a partitioned parameter list, moving into the next partition
        /// when the current one has fewer than size bytes left. header holds the current partition
        /// word (bit 15: more partitions, low 15 bits: length) and offset holds the bytes used in
        /// it; both are updated for the next call. Returns false when the data ends before a full
        /// point, in which case y, and possibly x, keep their old values.
        /// </summary>
        private bool ReadPoint(SeekableStream stream, int size, ref int header, ref int offset, ref float x, ref float y)
        {
            // Bytes left in the current partition. Example: length 8, offset 4 and size 4 leave 4,
            // enough for one coordinate.
            int remaining = (header & 0x7fff) - offset;
            // Leftover bytes too few for a coordinate are skipped, and a new partition word is
            // read only if bit 15 says one follows.
            while (remaining < size)
            {
                stream.Seek((long) remaining, IGSeekOrigin.CURRENT);
                if ((header & 0x8000) == 0)
                {
                    return false;
                }
                header = (ushort) this.ReadWord(stream);
                offset = 0;
                remaining = header & 0x7fff;
            }
            // size is only compared against the remaining bytes; ReadVdc decides the bytes
            // actually read from VdcType and the VDC precisions.
            x = this.ReadVdc(stream);
            offset += size;
            remaining -= size;
            // The same partition check runs for y, so x and y may lie in different partitions.
            while (remaining < size)
            {
                stream.Seek((long) remaining, IGSeekOrigin.CURRENT);
                if ((header & 0x8000) == 0)
                {
                    return false;
                }
                header = (ushort) this.ReadWord(stream);
                offset = 0;
                remaining = header & 0x7fff;
            }
            y = this.ReadVdc(stream);
            offset += size;
            return true;
        }

        /// <summary>
        /// Turns a width into the thickness passed to SetLineStyle according to a width
        /// specification mode. Mode 0 keeps the value, while mode 1 and every other mode give 0,
        /// which SetLineStyle treats as no thickness.
        /// </summary>
        private float ScaleWidth(int mode, float width)
        {
            float result = 0f;
            switch (mode)
            {
                case 0:
                    result = width;
                    break;

                case 1:
                    result = 0f;
                    break;
            }
            return result;
        }

        /// <summary>
        /// Applies a thickness and a line type to an entity. Negative types look up the user
        /// definitions added by ReadLineAndEdgeTypeDefinition, types 1 to 5 map to fixed 16-bit
        /// patterns, and any other non-negative type gets pattern 0. DrwngGetLinetypeindex turns
        /// each pattern and pitch into a line type index in the drawing.
        /// </summary>
        private void SetLineStyle(IntPtr entity, float thickness, int lineType)
        {
            int typeIndex = 0;
            // Squaring tests the magnitude: the thickness is set only when |thickness| exceeds
            // 1e-6, so a 0 from ScaleWidth leaves the entity's thickness untouched.
            if ((thickness * thickness) > 1E-12)
            {
                NativeVectorMethods.EntSetLinethickness(entity, thickness);
            }
            if (lineType < 0)
            {
                // The first definition with a matching index wins; with no match the entity keeps
                // its line type.
                for (int i = 0; i < base.LineDefCount; i++)
                {
                    if (base.LineDefs[i].index == lineType)
                    {
                        NativeVectorMethods.DrwngGetLinetypeindex(base.DrawingHandle, (int) base.LineDefs[i].pattern, (float) base.LineDefs[i].length, ref typeIndex);
                        NativeVectorMethods.EntSetLinetypeindex(entity, typeIndex);
                        return;
                    }
                }
                return;
            }
            // Pattern pitch is VDC units per output pixel times 16. Example: extent 0..32767 with
            // Width 800 gives 32768 / 800 × 16 = 655.36.
            float pitch = (float) (((base.CurrentAttributes.vdc.extright - base.CurrentAttributes.vdc.extleft) + 1f) / base.Width * 16f);
            int pattern = 0;
            // Patterns are on/off masks read from bit 15 downwards, the same form
            // ReadLineAndEdgeTypeDefinition builds; 0xffff has every bit set.
            switch (lineType)
            {
                case 1:
                    pattern = 0xffff;
                    break;

                case 2:
                    pattern = 0xf0f0;
                    break;

                case 3:
                    pattern = 0xcccc;
                    break;

                case 4:
                    pattern = 0xff88;
                    break;

                case 5:
                    pattern = 0xff24;
                    break;
            }
            NativeVectorMethods.DrwngGetLinetypeindex(base.DrawingHandle, pattern, pitch, ref typeIndex);
            NativeVectorMethods.EntSetLinetypeindex(entity, typeIndex);
        }

        /// <summary>
        /// Converts a CGM color into the drawing's color type. In indexed mode (SegmentCount 0) the
        /// index is looked up in Palette with alpha 255, and indexes above FontCount become opaque
        /// black. In direct mode the stored components, alpha included, are copied. m_flags is set
        /// to -1 in both cases.
        /// </summary>
        private ImGearVectorColorEx ToColorEx(ref CgmDecoder.CGM_color color)
        {
            ImGearVectorColorEx ex = new ImGearVectorColorEx();
            if (base.SegmentCount == 0)
            {
                if (color.index <= base.FontCount)
                {
                    ex.m_color.m_r = base.Palette[color.index].Red;
                    ex.m_color.m_g = base.Palette[color.index].Green;
                    ex.m_color.m_b = base.Palette[color.index].Blue;
                    ex.m_color.m_a = 0xff;
                }
                else
                {
                    ex.m_color.m_r = 0;
                    ex.m_color.m_g = 0;
                    ex.m_color.m_b = 0;
                    ex.m_color.m_a = 0xff;
                }
            }
            else
            {
                ex.m_color = color.direct;
            }
            ex.m_flags = -1;
            return ex;
        }

        /// <summary>
        /// Sets the line style and draw color for edges, but only when edge visibility is nonzero;
        /// invisible edges leave the entity untouched. Type, color and width follow aspect source
        /// flags 15, 17 and 16, taking the edge bundle when its index lies inside the table.
        /// </summary>
        private void ApplyEdgeStyle(IntPtr entity)
        {
            if (base.CurrentAttributes.polygon.edgevisibility != 0)
            {
                int type;
                bool useBundle = base.Bundles.EdgeCount > base.CurrentAttributes.polygon.edgebundleindex;
                if (base.AttributeValues[15] != 0)
                {
                    if (useBundle)
                    {
                        type = base.Bundles.Edges[base.CurrentAttributes.polygon.edgebundleindex].type;
                    }
                    else
                    {
                        // With no bundle, the bundle index itself is used as the edge type, while
                        // color and width fall back to the defaults.
                        type = base.CurrentAttributes.polygon.edgebundleindex;
                    }
                }
                else
                {
                    type = base.CurrentAttributes.polygon.edgetype;
                }
                ImGearVectorColorEx color;
                if (base.AttributeValues[0x11] != 0)
                {
                    if (useBundle)
                    {
                        color = this.ToColorEx(ref base.Bundles.Edges[base.CurrentAttributes.polygon.edgebundleindex].color);
                    }
                    else
                    {
                        color = this.ToColorEx(ref base.DefaultAttributes.polygon.edgecolor);
                    }
                }
                else
                {
                    color = this.ToColorEx(ref base.CurrentAttributes.polygon.edgecolor);
                }
                float width;
                if (base.AttributeValues[0x10] != 0)
                {
                    if (useBundle)
                    {
                        width = base.Bundles.Edges[base.CurrentAttributes.polygon.edgebundleindex].width;
                    }
                    else
                    {
                        width = base.DefaultAttributes.polygon.edgewidth;
                    }
                }
                else
                {
                    width = base.CurrentAttributes.polygon.edgewidth;
                }
                // The width is scaled by the edge width mode held in MaxColorIndex, and a negative
                // type reaches the user-defined line types in SetLineStyle.
                this.SetLineStyle(entity, this.ScaleWidth(base.MaxColorIndex, width), type);
                NativeVectorMethods.EntSetDrawcolor(entity, ref color);
            }
        }

        /// <summary>
        /// Sets the fill type and fill color for interior styles 1, 2 and 3. Other styles,
        /// including the InitHeader default 4, set nothing and leave the entity unfilled. Style,
        /// color and hatch index follow aspect source flags 11, 12 and 13.
        /// </summary>
        private void ApplyFillStyle(IntPtr entity)
        {
            bool filled = false;
            bool useBundle = base.Bundles.FillCount > base.CurrentAttributes.polygon.fillbundleindex;
            short style;
            if (base.AttributeValues[11] != 0)
            {
                if (useBundle)
                {
                    style = base.Bundles.Fills[base.CurrentAttributes.polygon.fillbundleindex].interiorstyle;
                }
                else
                {
                    // A missing fill bundle forces style 3, so the shape is hatched, and the
                    // bundle index becomes the hatch index below.
                    style = 3;
                }
            }
            else
            {
                style = (short) base.CurrentAttributes.polygon.interiorstyle;
            }
            int hatchIndex;
            if (base.AttributeValues[13] != 0)
            {
                if (useBundle)
                {
                    hatchIndex = base.Bundles.Fills[base.CurrentAttributes.polygon.fillbundleindex].hatchindex;
                }
                else
                {
                    hatchIndex = base.CurrentAttributes.polygon.fillbundleindex;
                }
            }
            else
            {
                hatchIndex = base.CurrentAttributes.polygon.hatchindex;
            }
            ImGearVectorColorEx color;
            if (base.AttributeValues[12] != 0)
            {
                if (useBundle)
                {
                    color = this.ToColorEx(ref base.Bundles.Fills[base.CurrentAttributes.polygon.fillbundleindex].color);
                }
                else
                {
                    color = this.ToColorEx(ref base.DefaultAttributes.polygon.fillcolor);
                }
            }
            else
            {
                color = this.ToColorEx(ref base.CurrentAttributes.polygon.fillcolor);
            }
            ImGearVectFillPattern pattern = ImGearVectFillPattern.SOLID;
            // Styles 1 and 2 fill with SOLID. Style 3 picks a hatch pattern from the hatch index,
            // with 0 and 1 both horizontal, and values outside 0 to 6 keep SOLID.
            switch (style)
            {
                case 1:
                case 2:
                    filled = true;
                    break;

                case 3:
                    filled = true;
                    switch (hatchIndex)
                    {
                        case 0:
                        case 1:
                            pattern = ImGearVectFillPattern.HATCH_HORIZONTAL;
                            break;

                        case 2:
                            pattern = ImGearVectFillPattern.HATCH_VERTICAL;
                            break;

                        case 3:
                            pattern = ImGearVectFillPattern.HATCH_BDIAGONAL;
                            break;

                        case 4:
                            pattern = ImGearVectFillPattern.HATCH_FDIAGONAL;
                            break;

                        case 5:
                            pattern = ImGearVectFillPattern.HATCH_CROSS;
                            break;

                        case 6:
                            pattern = ImGearVectFillPattern.HATCH_DIAGCROSS;
                            break;
                    }
                    break;
            }
            // Only filled styles reach the drawing: the pattern becomes a fill type index through
            // DrwngGetFilltypeindex, and the color is then applied.
            if (filled)
            {
                int fillIndex = 0;
                NativeVectorMethods.DrwngGetFilltypeindex(base.DrawingHandle, pattern, 0, ref fillIndex);
                NativeVectorMethods.EntSetFilltypeindex(entity, fillIndex);
                NativeVectorMethods.EntSetFillcolor(entity, ref color);
            }
        }

        /// <summary>
        /// Reads one color parameter in the current selection mode. When SegmentCount is 0 it reads
        /// an index of IntegerPrecision bits; otherwise it reads three components of RealPrecision
        /// bits each, cast to bytes, with alpha set to 255. In indexed mode the direct part is left
        /// as it was.
        /// </summary>
        private void ReadColor(SeekableStream stream, ref CgmDecoder.CGM_color color)
        {
            if (base.SegmentCount == 0)
            {
                color.index = this.ReadInteger(stream, base.IntegerPrecision);
            }
            else
            {
                int red = this.ReadInteger(stream, base.RealPrecision);
                int green = this.ReadInteger(stream, base.RealPrecision);
                int blue = this.ReadInteger(stream, base.RealPrecision);
                color.direct.m_r = (byte) red;
                color.direct.m_g = (byte) green;
                color.direct.m_b = (byte) blue;
                color.direct.m_a = 0xff;
            }
        }

        /// <summary>
        /// Appends a font name, growing FontNames in steps of 16 whenever TextCount is a multiple
        /// of 16. At TextCount 0 a 16-slot array is made; at 16 it grows to 32 with the old names
        /// copied. TextCount counts the stored names and bounds the font indexes ReadText accepts.
        /// </summary>
        private void AddFontName(byte[] name)
        {
            if ((base.TextCount & 15) == 0)
            {
                string[] destinationArray = new string[base.TextCount + 0x10];
                if (base.FontNames != null)
                {
                    Array.Copy(base.FontNames, 0, destinationArray, 0, base.TextCount);
                }
                base.FontNames = destinationArray;
            }
            base.FontNames[base.TextCount] = new string(CgmDecoder.BytesToChars(name));
            base.TextCount++;
        }

        /// <summary>
        /// Resets the line, edge, fill, text and marker colors in both attribute sets. Indexed mode
        /// sets index 1, direct mode with TextAlignment 1 copies DefaultColorEx, and any other
        /// direct mode leaves the colors alone. The background becomes opaque white in every case.
        /// </summary>
        private void ResetColors()
        {
            if (base.SegmentCount == 0)
            {
                base.CurrentAttributes.line.color.index = base.DefaultAttributes.line.color.index = 1;
                base.CurrentAttributes.polygon.edgecolor.index = base.DefaultAttributes.polygon.edgecolor.index = 1;
                base.CurrentAttributes.polygon.fillcolor.index = base.DefaultAttributes.polygon.fillcolor.index = 1;
                base.CurrentAttributes.text.color.index = base.DefaultAttributes.text.color.index = 1;
                base.CurrentAttributes.marker.color.index = base.DefaultAttributes.marker.color.index = 1;
            }
            else if (base.TextAlignment == 1)
            {
                base.CurrentAttributes.line.color.direct = base.DefaultColorEx.m_color;
                base.DefaultAttributes.line.color.direct = base.DefaultColorEx.m_color;
                base.CurrentAttributes.polygon.edgecolor.direct = base.DefaultColorEx.m_color;
                base.DefaultAttributes.polygon.edgecolor.direct = base.DefaultColorEx.m_color;
                base.CurrentAttributes.polygon.fillcolor.direct = base.DefaultColorEx.m_color;
                base.DefaultAttributes.polygon.fillcolor.direct = base.DefaultColorEx.m_color;
                base.CurrentAttributes.text.color.direct = base.DefaultColorEx.m_color;
                base.DefaultAttributes.text.color.direct = base.DefaultColorEx.m_color;
                base.CurrentAttributes.marker.color.direct = base.DefaultColorEx.m_color;
                base.DefaultAttributes.marker.color.direct = base.DefaultColorEx.m_color;
            }
            base.BackgroundColor.m_r = 0xff;
            base.BackgroundColor.m_g = 0xff;
            base.BackgroundColor.m_b = 0xff;
            base.BackgroundColor.m_a = 0xff;
        }

        /// <summary>
        /// Restores the default VDC extent for the current VdcType, a 0..32767 square for integer
        /// VDC and 0..1 otherwise, then recomputes the default sizes from it.
        /// </summary>
        private void ResetVdcExtent()
        {
            if (base.VdcType == 0)
            {
                base.DefaultAttributes.vdc.extleft = 0f;
                base.DefaultAttributes.vdc.exttop = 0f;
                base.DefaultAttributes.vdc.extright = 32767f;
                base.DefaultAttributes.vdc.extbottom = 32767f;
            }
            else
            {
                base.DefaultAttributes.vdc.extleft = 0f;
                base.DefaultAttributes.vdc.exttop = 0f;
                base.DefaultAttributes.vdc.extright = 1f;
                base.DefaultAttributes.vdc.extbottom = 1f;
            }
            this.UpdateDefaultSizes(true);
        }

        /// <summary>
        /// Recomputes the default line width, edge width, marker size and text height from the
        /// extent height and copies each into the current attributes. useDefaults picks the default
        /// extent; otherwise the current extent is used. Line and edge widths follow their modes: 0
        /// and 1 give height × 0.001, 2 gives 0.001, 3 gives 0.35, and any other value keeps the
        /// previous default.
        /// </summary>
        private void UpdateDefaultSizes(bool useDefaults)
        {
            float extent;
            float height;
            if (useDefaults)
            {
                extent = base.DefaultAttributes.vdc.extright - base.DefaultAttributes.vdc.extleft;
                height = base.DefaultAttributes.vdc.extbottom - base.DefaultAttributes.vdc.exttop;
            }
            else
            {
                extent = base.CurrentAttributes.vdc.extright - base.CurrentAttributes.vdc.extleft;
                height = base.CurrentAttributes.vdc.extbottom - base.CurrentAttributes.vdc.exttop;
            }
            if (extent < height)
            {
                extent = height;
            }
            // Example: the default integer extent has height 32767, giving a line width of 32.767
            // in modes 0 and 1.
            switch (base.ColorIndexPrecision)
            {
                case 0:
                    base.DefaultAttributes.line.width = (float) (height * 0.001);
                    break;

                case 1:
                    base.DefaultAttributes.line.width = (float) (height * 0.001);
                    break;

                case 2:
                    base.DefaultAttributes.line.width = 0.001f;
                    break;

                case 3:
                    base.DefaultAttributes.line.width = 0.35f;
                    break;
            }
            base.CurrentAttributes.line.width = base.DefaultAttributes.line.width;
            switch (base.MaxColorIndex)
            {
                case 0:
                    base.DefaultAttributes.polygon.edgewidth = (float) (height * 0.001);
                    break;

                case 1:
                    base.DefaultAttributes.polygon.edgewidth = (float) (height * 0.001);
                    break;

                case 2:
                    base.DefaultAttributes.polygon.edgewidth = 0.001f;
                    break;

                case 3:
                    base.DefaultAttributes.polygon.edgewidth = 0.35f;
                    break;
            }
            base.CurrentAttributes.polygon.edgewidth = base.DefaultAttributes.polygon.edgewidth;
            // Marker size uses its own factors: mode 0 gives height × 0.01 (327.67 for a 32767
            // extent), mode 1 gives height × 0.001, mode 2 gives 0.01 and mode 3 gives 0.35.
            switch (base.LineWidthMode)
            {
                case 0:
                    base.DefaultAttributes.marker.size = (float) (height * 0.01);
                    break;

                case 1:
                    base.DefaultAttributes.marker.size = (float) (height * 0.001);
                    break;

                case 2:
                    base.DefaultAttributes.marker.size = 0.01f;
                    break;

                case 3:
                    base.DefaultAttributes.marker.size = 0.35f;
                    break;
            }
            // Text height is always 1% of the extent height, in both attribute sets.
            base.CurrentAttributes.text.height = base.DefaultAttributes.text.height = (float) (0.01 * height);
            base.CurrentAttributes.marker.size = base.DefaultAttributes.marker.size;
        }

        /// <summary>
        /// Reads an integer of the given bit width through ReadBits, so narrow widths continue from
        /// the bit cursor. Widths 0, 1, 2, 4 and 8 return the low byte unsigned; 16 and 32 go
        /// through ReadWord and ReadDWord as signed values; 24 is assembled from four buffered
        /// bytes and sign-adjusted. Any other width reads nothing and returns 0.
        /// </summary>
        private int ReadInteger(SeekableStream stream, int bits)
        {
            byte[] buffer = new byte[4];
            int value = 0;
            switch (bits)
            {
                case 0:
                case 1:
                case 2:
                case 4:
                case 8:
                    this.ReadBits(stream, bits, buffer);
                    value = buffer[0];
                    break;

                case 0x10:
                    value = this.ReadWord(stream);
                    break;

                case 0x18:
                {
                    CgmDecoder.DWordUnion union;
                    union.dw = 0;
                    this.ReadBits(stream, bits, buffer);
                    union.ch2 = buffer[0];
                    union.ch3 = buffer[1];
                    union.ch0 = buffer[2];
                    union.ch1 = buffer[3];
                    value = (int) union.dw;
                    // Values above 0x800000 are made negative as -(0xffffff - value). Example:
                    // 0xfffff0 gives -15.
                    if (value > 0x800000)
                    {
                        value = -(0xffffff - value);
                    }
                    break;
                }
                case 0x20:
                    value = this.ReadDWord(stream);
                    break;
            }
            return value;
        }

        /// <summary>
        /// Reads a real in the given format code. Code 0 reinterprets 32 bits as a float and code 1
        /// reinterprets 64 bits as a double narrowed to float. Code 2 is a signed 16-bit whole part
        /// plus a 16-bit fraction over 65536, and code 3 is a signed 32-bit whole part plus a
        /// fraction over 2^32. Other codes read nothing and return 0.
        /// </summary>
        private float ReadReal(SeekableStream stream, int precision)
        {
            float value = 0f;
            switch (precision)
            {
                case 0:
                {
                    CgmDecoder.FloatUnion union;
                    union.f = 0f;
                    union.dw = (uint) this.ReadDWord(stream);
                    value = union.f;
                    break;
                }
                case 1:
                {
                    CgmDecoder.DoubleUnion union;
                    union.f = 0.0;
                    union.dw0 = (uint) this.ReadDWord(stream);
                    union.dw1 = (uint) this.ReadDWord(stream);
                    value = (float) union.f;
                    break;
                }
                // Example: whole 0xffff and fraction 0x8000 give -1 + 0.5 = -0.5.
                case 2:
                {
                    ushort whole = (ushort) this.ReadWord(stream);
                    ushort fraction = (ushort) this.ReadWord(stream);
                    value = (float) (((short) whole) + (fraction / 65536f));
                    break;
                }
                case 3:
                {
                    uint whole = (uint) this.ReadDWord(stream);
                    uint fraction = (uint) this.ReadDWord(stream);
                    value = (float) (((int) whole) + (((float) fraction) / 4.2949673E+09f));
                    break;
                }
            }
            return value;
        }

        /// <summary>
        /// Reads one VDC coordinate: an integer of VdcIntegerBits bits when VdcType is 0, otherwise
        /// a real in the ColorPrecisionMode format.
        /// </summary>
        private float ReadVdc(SeekableStream stream)
        {
            float value = 0f;
            if (base.VdcType == 0)
            {
                value = this.ReadInteger(stream, base.VdcIntegerBits);
            }
            else
            {
                value = this.ReadReal(stream, base.ColorPrecisionMode);
            }
            return value;
        }

        /// <summary>
        /// Reads a value of the given bit count, starting at the bit cursor (ScaleMode, where 7 is
        /// the top bit of the current byte), into buffer right-aligned, and returns the byte count
        /// placed there. The spanned bytes are loaded into HeaderBuffer ending at index 11 and
        /// shifted and masked there. The stream is then left on the byte holding the next unread
        /// bit. Example: at cursor 7, a 4-bit read returns the high nibble, stays on the same byte
        /// and sets the cursor to 3.
        /// </summary>
        private int ReadBits(SeekableStream stream, int bits, byte[] buffer)
        {
            int bitOffset = base.ScaleMode;
            // Bits spanned, counted from the top of the current byte: the 7 - cursor bits already
            // used plus the bits wanted. Example: cursor 3 with 4 bits spans 8 bits, one byte.
            int totalBits = (7 - bitOffset) + bits;
            int byteCount = totalBits >> 3;
            if ((totalBits % 8) != 0)
            {
                byteCount++;
            }
            int position = (int) stream.Position;
            // Bytes are read so the last one lands at HeaderBuffer[11], keeping the value
            // right-aligned for the shifts below.
            stream.Read(base.HeaderBuffer, 12 - byteCount, byteCount);
            // Unused low bits left in the last byte; 0 means the read ends on a byte boundary.
            bitOffset = (byteCount << 3) - totalBits;
            int length = byteCount;
            if (bitOffset != 0)
            {
                // The mask keeps only the bits belonging to this value in each shifted byte; a
                // read shorter than a byte keeps exactly that many bits. Example: a 2-bit read at
                // cursor 7 uses mask 0x03.
                byte mask = (byte) (0xff >> (((8 - bitOffset) <= bits) ? bitOffset : (8 - bits)));
                int index = 11;
                // Works from index 11 downwards, shifting each byte right by the unused bit count
                // and pulling in the low bits of the byte before it. Once the first byte has been
                // folded into its neighbour, the returned length drops by one, because that byte
                // holds no bits of its own any more.
                while (true)
                {
                    base.HeaderBuffer[index] = (byte) (base.HeaderBuffer[index] >> bitOffset);
                    base.HeaderBuffer[index] = (byte) (base.HeaderBuffer[index] & mask);
                    if (index <= (12 - byteCount))
                    {
                        break;
                    }
                    base.HeaderBuffer[index] = (byte) (base.HeaderBuffer[index] | (base.HeaderBuffer[index - 1] << (8 - bitOffset)));
                    if ((index - 1) <= (12 - byteCount))
                    {
                        length--;
                        break;
                    }
                    index--;
                }
            }
            else if ((bits % 8) != 0)
            {
                // When the read ends on a byte boundary but the width is not a multiple of 8, only
                // the top byte needs masking to drop the bits before the cursor. Example: cursor 3
                // with 4 bits keeps the low nibble.
                base.HeaderBuffer[12 - byteCount] = (byte) (base.HeaderBuffer[12 - byteCount] & (0xff >> (8 - (bits % 8))));
            }
            // Copies the right-aligned result into buffer from index 0; callers read buffer[0] for
            // narrow values and assemble wider values byte by byte.
            Array.Copy(base.HeaderBuffer, 12 - length, buffer, 0, length);
            // The new cursor is one below the lowest bit used. If that falls below 0, the read
            // ended on a byte boundary, so the cursor returns to 7 and the stream moves past every
            // byte read; otherwise the last byte still has unread bits and the stream stops on it.
            bitOffset--;
            if (bitOffset < 0)
            {
                bitOffset = 7;
            }
            else
            {
                byteCount--;
            }
            // Seeks from the saved start rather than keeping Read's advance, because the last byte
            // may have to be read again.
            stream.Seek((long) (position + byteCount), IGSeekOrigin.BEGIN);
            base.ScaleMode = bitOffset;
            return length;
        }

        /// <summary>
        /// Reads 16 bits through ReadBits, putting the first byte into ch1 and the second into ch0,
        /// and returns them as a signed short. Callers that need the unsigned value cast the result
        /// to ushort.
        /// </summary>
        private short ReadWord(SeekableStream stream)
        {
            CgmDecoder.WordUnion union;
            union.w = 0;
            byte[] buffer = new byte[2];
            this.ReadBits(stream, 0x10, buffer);
            union.ch1 = buffer[0];
            union.ch0 = buffer[1];
            return (short) union.w;
        }

        /// <summary>
        /// Reads 32 bits through ReadBits, putting the four bytes into ch3 down to ch0, and returns
        /// them as a signed int.
        /// </summary>
        private int ReadDWord(SeekableStream stream)
        {
            CgmDecoder.DWordUnion union;
            union.dw = 0;
            byte[] buffer = new byte[4];
            this.ReadBits(stream, 0x20, buffer);
            union.ch3 = buffer[0];
            union.ch2 = buffer[1];
            union.ch1 = buffer[2];
            union.ch0 = buffer[3];
            return (int) union.dw;
        }

        /// <summary>
        /// Splits one header word: returns the element id (the word with its low five bits cleared)
        /// and stores the 5-bit parameter length in length. A length of 31 means the parameters use
        /// the long form with partition words.
        /// </summary>
        private ushort ReadElementHeader(SeekableStream stream, ref ushort length)
        {
            ushort header = (ushort) this.ReadWord(stream);
            length = (ushort) (header & 0x1f);
            return (ushort) (header & 0xffe0);
        }

        /// <summary>
        /// Main element loop: reads a header, dispatches on the id, then normally moves the stream
        /// to the element's end, so handlers need not read every parameter. parent receives new
        /// entities, and ReadVdcExtent may replace it for the rest of this loop. A non-negative
        /// limit stops the loop once that many bytes are consumed. The loop also ends at
        /// END_PICTURE, END_METAFILE, END_SEGMENT, a failed SeekToPicture or a second clip
        /// rectangle.
        /// </summary>
        private void ParseElements(SeekableStream stream, IntPtr parent, int limit)
        {
            ushort command;
            ushort elementLength = 0;
            int dataStart;
            int consumed = 0;
            bool running = true;
            bool skipData;
            bool stop = false;
            while (running)
            {
                // Handlers that position the stream themselves clear skipData, so the generic skip
                // below does not undo their positioning.
                skipData = true;
                command = this.ReadElementHeader(stream, ref elementLength);
                // Start of the parameters, just after the header; the generic skip measures from
                // here.
                dataStart = (int) stream.Position;
                switch ((CgmDecoder.CGM_COMMANDS) command)
                {
                    case CgmDecoder.CGM_COMMANDS.FONT_LIST:
                        this.ReadFontList(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.METAFILE_VERSION:
                        this.ReadMetafileVersion(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.COLOR_SELECTION_MODE:
                        this.ReadColorSelectionMode(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.BACKGROUND_COLOUR:
                        this.ReadBackgroundColor(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.VDC_EXTENT:
                        this.ReadVdcExtent(stream, (int) elementLength, ref parent);
                        break;

                    // Only clears IsPictureBody; the element's parameters are skipped as usual.
                    case CgmDecoder.CGM_COMMANDS.BEGIN_PICTURE_BODY:
                        base.IsPictureBody = false;
                        break;

                    case CgmDecoder.CGM_COMMANDS.INTERIOR_STYLE_SPECIFICATION_MODE:
                        this.ReadInteriorStyleSpecificationMode(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_AND_EDGE_TYPE_DEFINITION:
                        this.ReadLineAndEdgeTypeDefinition(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_WIDTH_SPECIFICATION_MODE:
                        this.ReadEdgeWidthSpecificationMode(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_WIDTH_SPECIFICATION_MODE:
                        this.ReadLineWidthSpecificationMode(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MARKER_SIZE_SPECIFICATION_MODE:
                        this.ReadMarkerSizeSpecificationMode(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_REPRESENTATION:
                        this.ReadLineRepresentation(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MARKER_REPRESENTATION:
                        this.ReadMarkerRepresentation(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT_REPRESENTATION:
                        this.ReadTextRepresentation(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.FILL_REPRESENTATION:
                        this.ReadFillRepresentation(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_REPRESENTATION:
                        this.ReadEdgeRepresentation(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.REAL_PRECISION:
                        this.ReadRealPrecision(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.COLOR_INDEX_PRECISION:
                        this.ReadColorIndexPrecision(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.INDEX_PRECISION:
                        this.ReadIndexPrecision(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.VDC_INTEGER_PRECISION:
                        this.ReadVdcIntegerPrecision(stream, (int) elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.VDC_REAL_PRECISION:
                        this.ReadVdcRealPrecision(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TRANSPARENT_CELL_COLOR:
                        this.ReadTransparentCellColor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.COLOR_PRECISION:
                        this.ReadColorPrecision(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MAXIMUM_COLOUR_INDEX:
                        this.ReadMaximumColorIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.VDC_TYPE:
                        this.ReadVdcType(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.INTEGER_PRECISION:
                        this.ReadIntegerPrecision(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.COLOR_MODEL:
                        this.ReadColorModel(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.METAFILE_DEFAULTS_REPLACEMENT:
                        this.ReadMetafileDefaultsReplacement(stream, elementLength, parent);
                        break;

                    // SeekToPicture rewinds and scans for the wanted picture, leaving the stream
                    // after that picture's header element; a false result stops the loop when the
                    // picture is not found.
                    case CgmDecoder.CGM_COMMANDS.BEGIN_PICTURE:
                        running = this.SeekToPicture(stream, (int) elementLength, parent);
                        skipData = false;
                        break;

                    case CgmDecoder.CGM_COMMANDS.SCALING_MODE:
                        this.ReadScalingMode(stream, (int) elementLength, ref parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.BEGIN_FIGURE:
                        this.BeginFigure(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.END_FIGURE:
                        this.EndFigure(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.COLOR_TABLE:
                        this.ReadColorTable(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.ASPECT_SOURCE_FLAGS:
                        this.ReadAspectSourceFlags(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_WIDTH:
                        this.ReadLineWidth(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_BUNDLE_INDEX:
                        this.ReadLineBundleIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_TYPE:
                        this.ReadLineType(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.LINE_COLOR:
                        this.ReadLineColor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.POLYLINE:
                        this.ReadPolyline(stream, (int) elementLength, parent, false);
                        break;

                    case CgmDecoder.CGM_COMMANDS.DISJOINT_POLYLINE:
                        this.ReadPolyline(stream, (int) elementLength, parent, true);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CONNECTING_EDGE:
                        this.ReadConnectingEdge(stream, elementLength, parent);
                        break;

                    // A clip rectangle arriving while an earlier one is active ends the nested
                    // loop started by ReadClipRectangle. Stepping back 2 bytes unreads the header,
                    // and returning lets the enclosing loop read it again with HasVdcExtent
                    // cleared and open a new viewport.
                    case CgmDecoder.CGM_COMMANDS.CLIP_RECTANGLE:
                        if (base.HasVdcExtent)
                        {
                            base.HasVdcExtent = false;
                            stream.Seek(-2L, IGSeekOrigin.CURRENT);
                            stop = true;
                        }
                        else
                        {
                            this.ReadClipRectangle(stream, elementLength, parent);
                            skipData = false;
                        }
                        break;

                    case CgmDecoder.CGM_COMMANDS.NEW_REGION:
                        this.ReadNewRegion(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT_BUNDLE_INDEX:
                        this.ReadTextBundleIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT_COLOR:
                        this.ReadTextColor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CHARACTER_HEIGHT:
                        this.ReadCharacterHeight(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT_FONT_INDEX:
                        this.ReadTextFontIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CHARACTER_SPACING:
                        this.ReadCharacterSpacing(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CHARACTER_EXPANSION_FACTOR:
                        this.ReadCharacterExpansionFactor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.RESTRICTED_TEXT_TYPE:
                        this.ReadRestrictedTextType(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT_ALIGNMENT:
                        this.ReadTextAlignment(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT_PATH:
                        this.ReadTextPath(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CHARACTER_ORIENTATION:
                        this.ReadCharacterOrientation(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TEXT:
                    case CgmDecoder.CGM_COMMANDS.RESTRICTED_TEXT:
                    case CgmDecoder.CGM_COMMANDS.APPEND_TEXT:
                        this.ReadText(stream, (int) elementLength, parent, command);
                        break;

                    case CgmDecoder.CGM_COMMANDS.PATTERN_TABLE:
                        this.ReadPatternTable(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_VISIBILITY:
                        this.ReadEdgeVisibility(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_WIDTH:
                        this.ReadEdgeWidth(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_BUNDLE_INDEX:
                        this.ReadEdgeBundleIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_TYPE:
                        this.ReadEdgeType(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.EDGE_COLOR:
                        this.ReadEdgeColor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.FILL_BUNDLE_INDEX:
                        this.ReadFillBundleIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.INTERIOR_STYLE:
                        this.ReadInteriorStyle(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.FILL_COLOR:
                        this.ReadFillColor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.HATCH_INDEX:
                        this.ReadHatchIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.POLYGON:
                        this.ReadPolygon(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.POLYGONSET:
                        this.ReadPolygonSet(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.RECTANGLE:
                        this.ReadRectangle(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CIRCLE:
                        this.ReadCircle(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CIRCULAR_ARC_3_POINT:
                    case CgmDecoder.CGM_COMMANDS.CIRCULAR_ARC_3_POINT_CLOSE:
                        this.ReadCircularArc3Point(stream, (int) elementLength, parent, command);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CIRCULAR_ARC_CENTRE:
                    case CgmDecoder.CGM_COMMANDS.CIRCULAR_ARC_CENTRE_CLOSE:
                    case CgmDecoder.CGM_COMMANDS.CIRCULAR_ARC_CENTRE_REVERSED:
                        this.ReadCircularArcCentre(stream, (int) elementLength, parent, command);
                        break;

                    case CgmDecoder.CGM_COMMANDS.ELLIPSE:
                        this.ReadEllipse(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.ELLIPTICAL_ARC:
                    case CgmDecoder.CGM_COMMANDS.ELLIPTICAL_ARC_CLOSE:
                        this.ReadEllipticalArc(stream, (int) elementLength, parent, command);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MARKER_BUNDLE_INDEX:
                        this.ReadMarkerBundleIndex(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MARKER_TYPE:
                        this.ReadMarkerType(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MARKER_SIZE:
                        this.ReadMarkerSize(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.MARKER_COLOR:
                        this.ReadMarkerColor(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.POLYMARKER:
                        this.ReadPolymarker(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.CELL_ARRAY:
                        this.ReadCellArray(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.BEGIN_TILE_ARRAY:
                        this.BeginTileArray(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.BITONAL_TILE:
                        this.ReadTile(stream, (int) elementLength, parent, command);
                        break;

                    case CgmDecoder.CGM_COMMANDS.TILE:
                        this.ReadTile(stream, (int) elementLength, parent, command);
                        break;

                    case CgmDecoder.CGM_COMMANDS.END_TILE_ARRAY:
                        this.EndTileArray(stream, elementLength, parent);
                        break;

                    // BeginSegment skips to the element's end itself and then parses the segment
                    // body recursively, so no generic skip follows.
                    case CgmDecoder.CGM_COMMANDS.BEGIN_SEGMENT:
                        this.BeginSegment(stream, elementLength, parent);
                        skipData = false;
                        break;

                    case CgmDecoder.CGM_COMMANDS.SEGMENT_DISPLAY_PRIORITY:
                        this.ReadSegmentDisplayPriority(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.COPY_SEGMENT:
                        this.CopySegment(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.POLYBEZIER:
                        this.ReadPolyBezier(stream, elementLength, parent);
                        break;

                    case CgmDecoder.CGM_COMMANDS.NON_UNIFORM_B_SPLINE:
                    case CgmDecoder.CGM_COMMANDS.NON_UNIFORM_RATIONAL_B_SPLINE:
                        this.ReadNurbs(stream, (int) elementLength, parent, command);
                        break;

                    // EndPicture places the prioritised segments and clears the picture flags
                    // before the loop stops.
                    case CgmDecoder.CGM_COMMANDS.END_PICTURE:
                        this.EndPicture(stream, elementLength, parent);
                        running = false;
                        break;

                    // Stops this level only; for END_SEGMENT that returns control to BeginSegment.
                    case CgmDecoder.CGM_COMMANDS.END_METAFILE:
                    case CgmDecoder.CGM_COMMANDS.END_SEGMENT:
                        running = false;
                        break;

                    case CgmDecoder.CGM_COMMANDS.GENERALIZED_DRAWING_PRIMITIVE:
                        break;
                }
                if (stop)
                {
                    return;
                }
                // Generic skip, also used for every id that has no case above: the 2 header bytes
                // and the padded parameter length count toward consumed.
                if (skipData)
                {
                    consumed += 2;
                    elementLength = (ushort) (elementLength + ((ushort) (elementLength % 2)));
                    // Short form: jumps to dataStart plus the padded length, however much the
                    // handler read.
                    if (elementLength < 0x1f)
                    {
                        stream.Seek((long) (dataStart + elementLength), IGSeekOrigin.BEGIN);
                        consumed += elementLength;
                    }
                    else
                    {
                        // Long form: goes back to dataStart and walks the partition words
                        // regardless of how far the handler got, then pads an odd total by one
                        // byte. Only the partition data, not the partition words, is added to
                        // consumed.
                        ushort partHeader;
                        int total = 0;
                        stream.Seek((long) dataStart, IGSeekOrigin.BEGIN);
                        do
                        {
                            partHeader = (ushort) this.ReadWord(stream);
                            int partLength = partHeader & 0x7fff;
                            stream.Seek((long) partLength, IGSeekOrigin.CURRENT);
                            total += partLength;
                        }
                        while ((partHeader & 0x8000) != 0);
                        consumed += total;
                        if ((total & 1) != 0)
                        {
                            stream.Seek(1L, IGSeekOrigin.CURRENT);
                            consumed++;
                        }
                    }
                }
                else
                {
                    // Handlers that positioned the stream report the distance moved from
                    // dataStart; the 2 header bytes are not added on this path.
                    consumed += (int) (stream.Position - dataStart);
                }
                // Only the METAFILE_DEFAULTS_REPLACEMENT recursion passes a limit. Example: limit
                // 12 ends the loop after two elements with 4 parameter bytes each, 6 bytes apiece
                // including headers.
                if ((limit >= 0) && (consumed >= limit))
                {
                    return;
                }
            }
        }

        /// <summary>
        /// Replaces the font name list. Each entry is a length byte followed by that many
        /// characters, read until length bytes have passed; a zero length byte adds no name. In the
        /// long form only the first partition word is read, so the loop is bounded by that
        /// partition's length.
        /// </summary>
        private void ReadFontList(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            byte[] buffer = new byte[0x100];
            if (base.FontNames != null)
            {
                base.FontNames = null;
                base.TextCount = 0;
            }
            long position = stream.Position;
            while ((stream.Position - position) < length)
            {
                // The count is a byte, at most 255, so the terminator written at buffer[count]
                // stays inside the 256-byte buffer.
                int count = stream.ReadByte();
                if (count != 0)
                {
                    stream.Read(buffer, 0, count);
                    buffer[count] = 0;
                    this.AddFontName(buffer);
                }
            }
        }

        /// <summary>
        /// Stores the version word in MarkerSizeMode.
        /// </summary>
        private void ReadMetafileVersion(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.MarkerSizeMode = (ushort) this.ReadWord(stream);
        }

        /// <summary>
        /// Stores the color selection mode in SegmentCount, which ReadColor, ToColorEx,
        /// FindColorIndex and ReadCellArray test: 0 means indexed colors and anything else means
        /// direct RGB. Inside a defaults replacement the colors are reset so the defaults suit the
        /// new mode.
        /// </summary>
        private void ReadColorSelectionMode(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.SegmentCount = (ushort) this.ReadWord(stream);
            if (base.IsClipping)
            {
                this.ResetColors();
            }
        }

        /// <summary>
        /// Reads background RGB components of RealPrecision bits each; they are always read, so the
        /// stream advances either way. They take effect only when no picture is open or
        /// IsPictureBody is set, and IsNewRegion is raised in both cases.
        /// </summary>
        private void ReadBackgroundColor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int red = this.ReadInteger(stream, base.RealPrecision);
            int green = this.ReadInteger(stream, base.RealPrecision);
            int blue = this.ReadInteger(stream, base.RealPrecision);
            if (!base.IsPictureOpen || base.IsPictureBody)
            {
                base.BackgroundColor.m_r = (byte) red;
                base.BackgroundColor.m_g = (byte) green;
                base.BackgroundColor.m_b = (byte) blue;
                base.BackgroundColor.m_a = 0xff;
            }
            base.IsNewRegion = true;
        }

        /// <summary>
        /// Reads four VDC values as left, top, right and bottom. Inside a defaults replacement they
        /// become the default extent. Otherwise they set the current extent, and an extent whose
        /// left exceeds right or whose top exceeds bottom gets a mirroring block.
        /// </summary>
        private void ReadVdcExtent(SeekableStream stream, int length, ref IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.vdc.extleft = this.ReadVdc(stream);
                base.DefaultAttributes.vdc.exttop = this.ReadVdc(stream);
                base.DefaultAttributes.vdc.extright = this.ReadVdc(stream);
                base.DefaultAttributes.vdc.extbottom = this.ReadVdc(stream);
                this.UpdateDefaultSizes(true);
            }
            else
            {
                base.CurrentAttributes.vdc.extleft = this.ReadVdc(stream);
                base.CurrentAttributes.vdc.exttop = this.ReadVdc(stream);
                base.CurrentAttributes.vdc.extright = this.ReadVdc(stream);
                base.CurrentAttributes.vdc.extbottom = this.ReadVdc(stream);
                // Reversed axes get a new BLOCK, scaled by -1 on each reversed axis and added
                // under parent. Example: left 1000 with right 0 mirrors x only.
                if ((base.CurrentAttributes.vdc.extleft > base.CurrentAttributes.vdc.extright) || (base.CurrentAttributes.vdc.exttop > base.CurrentAttributes.vdc.extbottom))
                {
                    IntPtr block = IntPtr.Zero;
                    IntPtr content = IntPtr.Zero;
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
                    if (base.CurrentAttributes.vdc.extleft > base.CurrentAttributes.vdc.extright)
                    {
                        NativeVectorMethods.EntScale(block, -1f, 1f, 1f, 0);
                    }
                    if (base.CurrentAttributes.vdc.exttop > base.CurrentAttributes.vdc.extbottom)
                    {
                        NativeVectorMethods.EntScale(block, 1f, -1f, 1f, 0);
                    }
                    NativeVectorMethods.BlockGetEntitycont(parent, ref content);
                    NativeVectorMethods.EntcontAddEntity(content, block);
                    // parent is the calling loop's variable, passed by reference, so every later
                    // element at this nesting level is drawn inside the mirrored block.
                    parent = block;
                }
                // Default and current line, edge, marker and text sizes are recomputed from the
                // current extent.
                this.UpdateDefaultSizes(false);
            }
        }

        /// <summary>
        /// Stores the interior style specification mode in EdgeWidthMode.
        /// </summary>
        private void ReadInteriorStyleSpecificationMode(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.EdgeWidthMode = (ushort) this.ReadWord(stream);
        }

        /// <summary>
        /// Builds a user line type from a dash list and registers it through AddLineDef, where
        /// SetLineStyle finds it for negative type numbers. Up to 16 dash lengths are scaled to
        /// span 16 bits; even-numbered dashes set bits and odd-numbered dashes leave gaps. Example:
        /// dashes 3 and 1 total 4, giving a scale of 4, so 12 bits are set and 4 are clear: 0xfff0.
        /// </summary>
        private void ReadLineAndEdgeTypeDefinition(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            // -32769 is ~0x8000, so this clears the continuation bit and leaves this partition's
            // byte count as the bound for reading dashes.
            length &= -32769;
            long position = stream.Position;
            // position is taken before the type index and repeat length, so they count toward the
            // length check.
            int index = this.ReadInteger(stream, base.VdcRealPrecision);
            float repeat = this.ReadVdc(stream);
            int[] dashes = new int[0x10];
            int count = 0;
            int total = 0;
            for (; ((stream.Position - position) < length) && (count < 0x10); count++)
            {
                int dash = this.ReadInteger(stream, base.IndexPrecision);
                // A zero dash counts as 1, so every dash contributes to the total.
                if (dash == 0)
                {
                    dash = 1;
                }
                total += dash;
                dashes[count] = dash;
            }
            float scale = 16f / total;
            ushort code = 0;
            ushort bit = 0x8000;
            for (int i = 0; i < count; i++)
            {
                // Each scaled dash gets at least one bit. Once 16 bits are used the moving bit
                // reaches 0, so extra bits from rounding have no effect.
                int bits = (int) (dashes[i] * scale);
                if (bits == 0)
                {
                    bits = 1;
                }
                for (int j = 0; j < bits; j++)
                {
                    if ((i & 1) == 0)
                    {
                        code = (ushort) (code | bit);
                    }
                    bit = (ushort) (bit >> 1);
                }
            }
            base.AddLineDef(index, repeat, code);
        }

        /// <summary>
        /// Stores the edge width specification mode in MaxColorIndex, which ApplyEdgeStyle and
        /// UpdateDefaultSizes read.
        /// </summary>
        private void ReadEdgeWidthSpecificationMode(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.MaxColorIndex = (ushort) this.ReadWord(stream);
        }

        /// <summary>
        /// Stores the line width specification mode in ColorIndexPrecision, which ReadPolyline, the
        /// arc and curve readers and UpdateDefaultSizes read.
        /// </summary>
        private void ReadLineWidthSpecificationMode(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.ColorIndexPrecision = (ushort) this.ReadWord(stream);
        }

        /// <summary>
        /// Stores the marker size specification mode in LineWidthMode, which CreateMarkerBlock and
        /// UpdateDefaultSizes read.
        /// </summary>
        private void ReadMarkerSizeSpecificationMode(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.LineWidthMode = (ushort) this.ReadWord(stream);
        }

        /// <summary>
        /// Defines line bundle bundleIndex with a type, width and color. The table grows to
        /// bundleIndex + 1 entries with existing entries copied, and LineCount becomes bundleIndex
        /// + 1. Primitives use a bundle only when their index is below that count.
        /// </summary>
        private void ReadLineRepresentation(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int bundleIndex = this.ReadInteger(stream, base.VdcRealPrecision);
            if (base.Bundles.LineCount <= bundleIndex)
            {
                CgmDecoder.BT_Line[] destinationArray = new CgmDecoder.BT_Line[bundleIndex + 1];
                if (base.Bundles.Lines != null)
                {
                    Array.Copy(base.Bundles.Lines, 0, destinationArray, 0, base.Bundles.LineCount);
                }
                base.Bundles.Lines = destinationArray;
            }
            base.Bundles.Lines[bundleIndex].type = this.ReadInteger(stream, base.VdcRealPrecision);
            base.Bundles.Lines[bundleIndex].width = this.ReadVdc(stream);
            this.ReadColor(stream, ref base.Bundles.Lines[bundleIndex].color);
            base.Bundles.LineCount = bundleIndex + 1;
        }

        /// <summary>
        /// Same table handling for marker bundles, holding the type, size and color that
        /// CreateMarkerBlock reads.
        /// </summary>
        private void ReadMarkerRepresentation(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int bundleIndex = this.ReadInteger(stream, base.VdcRealPrecision);
            if (base.Bundles.MarkerCount <= bundleIndex)
            {
                CgmDecoder.BT_Marker[] destinationArray = new CgmDecoder.BT_Marker[bundleIndex + 1];
                if (base.Bundles.Markers != null)
                {
                    Array.Copy(base.Bundles.Markers, 0, destinationArray, 0, base.Bundles.MarkerCount);
                }
                base.Bundles.Markers = destinationArray;
            }
            base.Bundles.Markers[bundleIndex].type = this.ReadInteger(stream, base.VdcRealPrecision);
            base.Bundles.Markers[bundleIndex].size = this.ReadVdc(stream);
            this.ReadColor(stream, ref base.Bundles.Markers[bundleIndex].color);
            base.Bundles.MarkerCount = bundleIndex + 1;
        }

        /// <summary>
        /// Text bundle: font index, a precision word, spacing and expansion as reals, then color;
        /// ReadText uses the font index, expansion and color.
        /// </summary>
        private void ReadTextRepresentation(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int bundleIndex = this.ReadInteger(stream, base.VdcRealPrecision);
            if (base.Bundles.TextCount <= bundleIndex)
            {
                CgmDecoder.BT_Text[] destinationArray = new CgmDecoder.BT_Text[bundleIndex + 1];
                if (base.Bundles.Texts != null)
                {
                    Array.Copy(base.Bundles.Texts, 0, destinationArray, 0, base.Bundles.TextCount);
                }
                base.Bundles.Texts = destinationArray;
            }
            base.Bundles.Texts[bundleIndex].fontindex = this.ReadInteger(stream, base.VdcRealPrecision);
            base.Bundles.Texts[bundleIndex].precision = this.ReadWord(stream);
            base.Bundles.Texts[bundleIndex].spacing = this.ReadReal(stream, base.ColorPrecision);
            base.Bundles.Texts[bundleIndex].expansion = this.ReadReal(stream, base.ColorPrecision);
            this.ReadColor(stream, ref base.Bundles.Texts[bundleIndex].color);
            base.Bundles.TextCount = bundleIndex + 1;
        }

        /// <summary>
        /// Fill bundle: interior style word, color, hatch index and pattern index; ApplyFillStyle
        /// uses all but the pattern index.
        /// </summary>
        private void ReadFillRepresentation(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int bundleIndex = this.ReadInteger(stream, base.VdcRealPrecision);
            if (base.Bundles.FillCount <= bundleIndex)
            {
                CgmDecoder.BT_Fill[] destinationArray = new CgmDecoder.BT_Fill[bundleIndex + 1];
                if (base.Bundles.Fills != null)
                {
                    Array.Copy(base.Bundles.Fills, 0, destinationArray, 0, base.Bundles.FillCount);
                }
                base.Bundles.Fills = destinationArray;
            }
            base.Bundles.Fills[bundleIndex].interiorstyle = this.ReadWord(stream);
            this.ReadColor(stream, ref base.Bundles.Fills[bundleIndex].color);
            base.Bundles.Fills[bundleIndex].hatchindex = this.ReadInteger(stream, base.VdcRealPrecision);
            base.Bundles.Fills[bundleIndex].patternindex = this.ReadInteger(stream, base.VdcRealPrecision);
            base.Bundles.FillCount = bundleIndex + 1;
        }

        /// <summary>
        /// Edge bundle: type, width and color, read by ApplyEdgeStyle.
        /// </summary>
        private void ReadEdgeRepresentation(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int bundleIndex = this.ReadInteger(stream, base.VdcRealPrecision);
            if (base.Bundles.EdgeCount <= bundleIndex)
            {
                CgmDecoder.BT_Edge[] destinationArray = new CgmDecoder.BT_Edge[bundleIndex + 1];
                if (base.Bundles.Edges != null)
                {
                    Array.Copy(base.Bundles.Edges, 0, destinationArray, 0, base.Bundles.EdgeCount);
                }
                base.Bundles.Edges = destinationArray;
            }
            base.Bundles.Edges[bundleIndex].type = this.ReadInteger(stream, base.VdcRealPrecision);
            base.Bundles.Edges[bundleIndex].width = this.ReadVdc(stream);
            this.ReadColor(stream, ref base.Bundles.Edges[bundleIndex].color);
            base.Bundles.EdgeCount = bundleIndex + 1;
        }

        /// <summary>
        /// Maps the REAL PRECISION triple (form, then two bit counts) to a ReadReal format code in
        /// ColorPrecision. Form 0 with 9 and 23 gives 0, and with 12 and 52 gives 1. Any other form
        /// with 16 and 16 gives 2, and with 32 and 32 gives 3. Unlisted combinations keep the
        /// previous code.
        /// </summary>
        private void ReadRealPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int form = (ushort) this.ReadWord(stream);
            int exponentBits = (ushort) this.ReadWord(stream);
            int fractionBits = (ushort) this.ReadWord(stream);
            if (form == 0)
            {
                if ((exponentBits == 9) && (fractionBits == 0x17))
                {
                    base.ColorPrecision = 0;
                }
                else if ((exponentBits == 12) && (fractionBits == 0x34))
                {
                    base.ColorPrecision = 1;
                }
            }
            else if ((exponentBits == 0x10) && (fractionBits == 0x10))
            {
                base.ColorPrecision = 2;
            }
            else if ((exponentBits == 0x20) && (fractionBits == 0x20))
            {
                base.ColorPrecision = 3;
            }
        }

        /// <summary>
        /// Sets the bit width of color indexes (IntegerPrecision), reading the value with the
        /// current IndexPrecision.
        /// </summary>
        private void ReadColorIndexPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.IntegerPrecision = this.ReadInteger(stream, base.IndexPrecision);
        }

        /// <summary>
        /// Sets the bit width used for index values (VdcRealPrecision).
        /// </summary>
        private void ReadIndexPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.VdcRealPrecision = this.ReadInteger(stream, base.IndexPrecision);
        }

        /// <summary>
        /// Sets the bit width of integer VDC coordinates (VdcIntegerBits).
        /// </summary>
        private void ReadVdcIntegerPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.VdcIntegerBits = this.ReadInteger(stream, base.IndexPrecision);
        }

        /// <summary>
        /// Same triple mapping as ReadRealPrecision, stored in ColorPrecisionMode for VDC reals and
        /// tile cell sizes.
        /// </summary>
        private void ReadVdcRealPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int form = (ushort) this.ReadWord(stream);
            int exponentBits = (ushort) this.ReadWord(stream);
            int fractionBits = (ushort) this.ReadWord(stream);
            if (form == 0)
            {
                if ((exponentBits == 9) && (fractionBits == 0x17))
                {
                    base.ColorPrecisionMode = 0;
                }
                else if ((exponentBits == 12) && (fractionBits == 0x34))
                {
                    base.ColorPrecisionMode = 1;
                }
            }
            else if ((exponentBits == 0x10) && (fractionBits == 0x10))
            {
                base.ColorPrecisionMode = 2;
            }
            else if ((exponentBits == 0x20) && (fractionBits == 0x20))
            {
                base.ColorPrecisionMode = 3;
            }
        }

        /// <summary>
        /// Turns a transparent color on or off. A flag word of 0 removes the color from ColorList,
        /// and any other value adds it if it is not already present. The color is read and matched
        /// in the current selection mode.
        /// </summary>
        private void ReadTransparentCellColor(SeekableStream stream, int length, IntPtr parent)
        {
            CgmDecoder.CGM_color color = new CgmDecoder.CGM_color();
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            ushort enabled = (ushort) this.ReadWord(stream);
            this.ReadColor(stream, ref color);
            int index = this.FindColorIndex(base.SegmentCount, ref color);
            if (enabled == 0)
            {
                if (index >= 0)
                {
                    this.ColorList.RemoveAt(index);
                }
            }
            else if (index < 0)
            {
                this.ColorList.Add(color);
            }
        }

        /// <summary>
        /// Sets the bits per direct color component (RealPrecision).
        /// </summary>
        private void ReadColorPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.RealPrecision = this.ReadInteger(stream, base.IndexPrecision);
        }

        /// <summary>
        /// Grows Palette to maxIndex + 1 entries when maxIndex exceeds FontCount; a smaller or
        /// equal value changes nothing. Existing entries are kept, new entries up to 255 come from
        /// DefaultPalette, and entries above 255 are zeroed. Example: FontCount 63 with maxIndex
        /// 300 keeps 0..63, fills 64..255 starting at DefaultPalette byte 192, clears 256..300, and
        /// leaves FontCount at 300.
        /// </summary>
        private void ReadMaximumColorIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int maxIndex = this.ReadInteger(stream, base.IntegerPrecision);
            if (maxIndex > base.FontCount)
            {
                ImGearRGBQuad[] destinationArray = new ImGearRGBQuad[maxIndex + 1];
                Array.Copy(base.Palette, 0, destinationArray, 0, base.FontCount + 1);
                if (base.FontCount < 0xff)
                {
                    int last = (maxIndex < 0xff) ? maxIndex : 0xff;
                    int index = base.FontCount + 1;
                    // DefaultPalette stores three bytes per entry (red, green, blue), so entry n
                    // starts at byte 3n.
                    int source = (base.FontCount + 1) * 3;
                    for (; index <= last; index++)
                    {
                        destinationArray[index].Red = CgmDecoder.DefaultPalette[source++];
                        destinationArray[index].Green = CgmDecoder.DefaultPalette[source++];
                        destinationArray[index].Blue = CgmDecoder.DefaultPalette[source++];
                    }
                    // FontCount is first raised to the last filled entry, so the clear below
                    // starts right after it.
                    base.FontCount = last;
                }
                if (base.FontCount < maxIndex)
                {
                    Array.Clear(destinationArray, base.FontCount + 1, maxIndex - base.FontCount);
                }
                base.Palette = destinationArray;
                base.FontCount = maxIndex;
            }
        }

        /// <summary>
        /// Stores the VDC type, which ReadVdc treats as integer when 0 and real otherwise, and
        /// resets the default extent and sizes to match.
        /// </summary>
        private void ReadVdcType(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.VdcType = (ushort) this.ReadWord(stream);
            this.ResetVdcExtent();
        }

        /// <summary>
        /// Sets IndexPrecision, reading the new width with the old one.
        /// </summary>
        private void ReadIntegerPrecision(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.IndexPrecision = this.ReadInteger(stream, base.IndexPrecision);
        }

        /// <summary>
        /// Stores the color model word in TextAlignment; ResetColors and ReadColorTable act only
        /// when it is 1. Inside a defaults replacement the colors are reset to match.
        /// </summary>
        private void ReadColorModel(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            base.TextAlignment = (ushort) this.ReadWord(stream);
            if (base.IsClipping)
            {
                this.ResetColors();
            }
        }

        /// <summary>
        /// Parses the nested elements of a defaults replacement with IsClipping set, which makes
        /// every attribute reader write DefaultAttributes instead of CurrentAttributes. The nested
        /// loop stops after length bytes, and the outer loop then skips the element as a whole.
        /// </summary>
        private void ReadMetafileDefaultsReplacement(SeekableStream stream, int length, IntPtr parent)
        {
            base.IsClipping = true;
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            this.ParseElements(stream, parent, length);
            // Cleared afterwards so later attribute elements go back to the current set.
            base.IsClipping = false;
        }

        /// <summary>
        /// Handles BEGIN_PICTURE: copies the defaults into the current attributes, opens the
        /// picture, rewinds over the header just read, and scans elements until the picture whose
        /// zero-based number equals SegmentIdCount has been passed. Returns false, which stops
        /// ParseElements, when an id-0 header comes first.
        /// </summary>
        private bool SeekToPicture(SeekableStream stream, int length, IntPtr parent)
        {
            base.CurrentAttributes = base.DefaultAttributes;
            // Steps back over the 2-byte header so the scan counts this element too.
            stream.Seek(-2L, IGSeekOrigin.CURRENT);
            int picture = 0;
            base.IsPictureOpen = true;
            while (true)
            {
                ushort elementLength = 0;
                ushort elementId = this.ReadElementHeader(stream, ref elementLength);
                long position = stream.Position;
                if (elementId == 0)
                {
                    return false;
                }
                elementLength = (ushort) (elementLength + ((ushort) (elementLength % 2)));
                if (elementLength < 0x1f)
                {
                    stream.Seek(position + elementLength, IGSeekOrigin.BEGIN);
                }
                else
                {
                    ushort partHeader;
                    int total = 0;
                    stream.Seek(position, IGSeekOrigin.BEGIN);
                    do
                    {
                        partHeader = (ushort) this.ReadWord(stream);
                        int partLength = partHeader & 0x7fff;
                        stream.Seek((long) partLength, IGSeekOrigin.CURRENT);
                        total += partLength;
                    }
                    while ((partHeader & 0x8000) != 0);
                    if ((total & 1) != 0)
                    {
                        stream.Seek(1L, IGSeekOrigin.CURRENT);
                    }
                }
                // Example: SegmentIdCount 1 passes the first picture header (counter 0 becomes 1)
                // and stops after the second, so parsing resumes with the elements after that
                // header.
                if (elementId == 0x60)
                {
                    if (picture == base.SegmentIdCount)
                    {
                        break;
                    }
                    picture++;
                }
            }
            return true;
        }

        /// <summary>
        /// Reads and discards the scaling mode word; parent is left unchanged.
        /// </summary>
        private void ReadScalingMode(SeekableStream stream, int length, ref IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            this.ReadWord(stream);
        }

        /// <summary>
        /// Opens a figure: a FIGURE entity with the current fill and edge styles is added under
        /// parent and stored in DeviceContext. Until EndFigure clears it, the shape and curve
        /// readers put their entities into the figure's content and apply edge styling only.
        /// </summary>
        private void BeginFigure(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.FIGURE, "", ref figure);
            this.ApplyFillStyle(figure);
            this.ApplyEdgeStyle(figure);
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            NativeVectorMethods.EntcontAddEntity(content, figure);
            base.DeviceContext = figure;
        }

        private void EndFigure(SeekableStream stream, int length, IntPtr parent)
        {
            base.DeviceContext = IntPtr.Zero;
        }

        /// <summary>
        /// Loads palette entries starting at an index when TextAlignment is 1; otherwise the
        /// element is skipped whole. The start index is read once, and each following RGB triple
        /// fills the next entry across partitions. Loading stops without error at the first index
        /// above FontCount, and IsMetafileDefault is then not set.
        /// </summary>
        private void ReadColorTable(SeekableStream stream, int length, IntPtr parent)
        {
            if (base.TextAlignment != 1)
            {
                return;
            }
            int header;
            int partLength;
            long position;
            int colorIndex = -1;
            do
            {
                if (length >= 0x1f)
                {
                    header = (ushort) this.ReadWord(stream);
                }
                else
                {
                    // Short form: the length acts as a single partition word with no continuation
                    // bit, so the loop runs once.
                    header = length;
                }
                partLength = header & 0x7fff;
                position = stream.Position;
                if (colorIndex == -1)
                {
                    colorIndex = this.ReadInteger(stream, base.IntegerPrecision);
                }
                // The start index lies inside the first partition, so it counts toward that
                // partition's length.
                while ((stream.Position - position) < partLength)
                {
                    if (colorIndex > base.FontCount)
                    {
                        return;
                    }
                    int red = this.ReadInteger(stream, base.RealPrecision);
                    int green = this.ReadInteger(stream, base.RealPrecision);
                    int blue = this.ReadInteger(stream, base.RealPrecision);
                    base.Palette[colorIndex].Red = (byte) red;
                    base.Palette[colorIndex].Green = (byte) green;
                    base.Palette[colorIndex].Blue = (byte) blue;
                    colorIndex++;
                }
            }
            while ((header & 0x8000) != 0);
            if (colorIndex != -1)
            {
                base.IsMetafileDefault = true;
            }
        }

        /// <summary>
        /// Stores aspect source flags: each word below 0x12 is taken as a flag number, and the
        /// following word becomes its value in AttributeValues, until length bytes have passed. A
        /// nonzero value makes the readers take that attribute from a bundle. Indexes used here are
        /// 0–2 for line, 3–5 for marker, 6, 8 and 10 for text, 11–13 for fill and 15–17 for edge.
        /// </summary>
        private void ReadAspectSourceFlags(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            long position = stream.Position;
            while ((stream.Position - position) < length)
            {
                ushort flag = (ushort) this.ReadWord(stream);
                if (flag < 0x12)
                {
                    base.AttributeValues[flag] = (ushort) this.ReadWord(stream);
                }
            }
        }

        /// <summary>
        /// Line width in VDC. Like the other attribute readers below, it writes DefaultAttributes
        /// inside a defaults replacement (IsClipping) and CurrentAttributes otherwise.
        /// </summary>
        private void ReadLineWidth(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.line.width = this.ReadVdc(stream);
            }
            else
            {
                base.CurrentAttributes.line.width = this.ReadVdc(stream);
            }
        }

        /// <summary>
        /// Line bundle index, read with the index width.
        /// </summary>
        private void ReadLineBundleIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.line.bundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.line.bundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Line type as SetLineStyle interprets it: 1 to 5 are built in, and negative values are
        /// user-defined.
        /// </summary>
        private void ReadLineType(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.line.type = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.line.type = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Line color in the current selection mode.
        /// </summary>
        private void ReadLineColor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                this.ReadColor(stream, ref base.DefaultAttributes.line.color);
            }
            else
            {
                this.ReadColor(stream, ref base.CurrentAttributes.line.color);
            }
        }

        /// <summary>
        /// Reads a POLYLINE or DISJOINT_POLYLINE into one POLYLINE entity, added to the open
        /// figure's content or under parent. Points are read with ReadPoint until the data runs
        /// out. Outside a figure, type, color and width follow aspect source flags 0, 2 and 1;
        /// inside a figure, edge styling is used instead.
        /// </summary>
        private void ReadPolyline(SeekableStream stream, int length, IntPtr parent, bool disjoint)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr polyline = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr vertices = IntPtr.Zero;
            ImGearVectorVertex vertex = new ImGearVectorVertex {
                m_flags = 0
            };
            vertex.m_point.m_z = 0f;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINE, "", ref polyline);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, polyline);
            // From here length holds the partition word, or the short length with bit 15 clear,
            // and ReadPoint uses it as its header. pointSize from GetColorByteCount is the byte
            // count ReadPoint checks before each coordinate.
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int count = 0;
            int pointSize = base.GetColorByteCount();
            float x = 0f;
            float y = 0f;
            NativeVectorMethods.PolylineGetVertexcont(polyline, ref vertices);
            int offset = 0;
            int index = 0;
            while (this.ReadPoint(stream, pointSize, ref length, ref offset, ref x, ref y))
            {
                vertex.m_point.m_x = x;
                vertex.m_point.m_y = y;
                NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                // Disjoint polylines hide every second vertex, so points A B C D give segments AB
                // and CD, with vertices 1 and 3 hidden.
                if (disjoint && ((count & 1) != 0))
                {
                    NativeVectorMethods.VertexcontSetHiddenEx1(vertices, index, -1);
                }
                count++;
            }
            // With no bundle, the bundle index is used as the line type, and color and width fall
            // back to the defaults.
            bool useBundle = base.Bundles.LineCount > base.CurrentAttributes.line.bundleindex;
            int type;
            if (base.AttributeValues[0] != 0)
            {
                if (useBundle)
                {
                    type = base.Bundles.Lines[base.CurrentAttributes.line.bundleindex].type;
                }
                else
                {
                    type = base.CurrentAttributes.line.bundleindex;
                }
            }
            else
            {
                type = base.CurrentAttributes.line.type;
            }
            ImGearVectorColorEx color;
            if (base.AttributeValues[2] != 0)
            {
                if (useBundle)
                {
                    color = this.ToColorEx(ref base.Bundles.Lines[base.CurrentAttributes.line.bundleindex].color);
                }
                else
                {
                    color = this.ToColorEx(ref base.DefaultAttributes.line.color);
                }
            }
            else
            {
                color = this.ToColorEx(ref base.CurrentAttributes.line.color);
            }
            float width;
            if (base.AttributeValues[1] != 0)
            {
                if (useBundle)
                {
                    width = base.Bundles.Lines[base.CurrentAttributes.line.bundleindex].width;
                }
                else
                {
                    width = base.DefaultAttributes.line.width;
                }
            }
            else
            {
                width = base.CurrentAttributes.line.width;
            }
            if (figure != IntPtr.Zero)
            {
                this.ApplyEdgeStyle(polyline);
            }
            else
            {
                this.SetLineStyle(polyline, this.ScaleWidth(base.ColorIndexPrecision, width), type);
                NativeVectorMethods.EntSetDrawcolor(polyline, ref color);
            }
        }

        /// <summary>
        /// Inside a figure, adds a CONNECTION entity with the edge style to the figure's content;
        /// outside a figure the element has no effect.
        /// </summary>
        private void ReadConnectingEdge(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr connection = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.CONNECTION, "", ref connection);
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                NativeVectorMethods.EntcontAddEntity(content, connection);
                this.ApplyEdgeStyle(connection);
            }
        }

        /// <summary>
        /// Opens a clip area: a VIEWPORT showing a new BLOCK goes under parent, with viewport and
        /// view both set to the rectangle. Following elements are then parsed into that block until
        /// the next clip rectangle or an ending element. A rectangle with zero width or height
        /// (difference below 1e-6) is replaced by the current VDC extent.
        /// </summary>
        private void ReadClipRectangle(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr viewport = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr block = IntPtr.Zero;
            ImGearVectorPoint3D min = new ImGearVectorPoint3D();
            ImGearVectorPoint3D max = new ImGearVectorPoint3D();
            min.m_z = max.m_z = 0f;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.VIEWPORT, "", ref viewport);
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
            NativeVectorMethods.ViewportSetContent(viewport, block);
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            NativeVectorMethods.EntcontAddEntity(content, viewport);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            min.m_x = this.ReadVdc(stream);
            min.m_y = this.ReadVdc(stream);
            max.m_x = this.ReadVdc(stream);
            max.m_y = this.ReadVdc(stream);
            if ((((max.m_x - min.m_x) * (max.m_x - min.m_x)) < 1E-12) || (((max.m_y - min.m_y) * (max.m_y - min.m_y)) < 1E-12))
            {
                min.m_x = base.CurrentAttributes.vdc.extleft;
                min.m_y = base.CurrentAttributes.vdc.exttop;
                max.m_x = base.CurrentAttributes.vdc.extright;
                max.m_y = base.CurrentAttributes.vdc.extbottom;
            }
            NativeVectorMethods.ViewportSetVpmin(viewport, ref min);
            NativeVectorMethods.ViewportSetVpmax(viewport, ref max);
            NativeVectorMethods.ViewportSetViewmin(viewport, ref min);
            NativeVectorMethods.ViewportSetViewmax(viewport, ref max);
            // Raised so the nested ParseElements treats the next CLIP_RECTANGLE as the end of this
            // viewport; that loop clears the flag before it returns.
            base.HasVdcExtent = true;
            this.ParseElements(stream, block, -1);
        }

        /// <summary>
        /// Inside a figure, starts the next region by passing the current region count to
        /// FigureSetRegion; outside a figure nothing happens. The shape readers make the same call
        /// around each closed shape.
        /// </summary>
        private void ReadNewRegion(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            int regionCount = 0;
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
        }

        /// <summary>
        /// Text bundle index, read with IndexPrecision, unlike the other bundle indexes.
        /// </summary>
        private void ReadTextBundleIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.bundleindex = this.ReadInteger(stream, base.IndexPrecision);
            }
            else
            {
                base.CurrentAttributes.text.bundleindex = this.ReadInteger(stream, base.IndexPrecision);
            }
        }

        /// <summary>
        /// Text color in the current selection mode.
        /// </summary>
        private void ReadTextColor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                this.ReadColor(stream, ref base.DefaultAttributes.text.color);
            }
            else
            {
                this.ReadColor(stream, ref base.CurrentAttributes.text.color);
            }
        }

        /// <summary>
        /// Character height in VDC; ReadText uses it as the font height and, multiplied by the
        /// expansion, for the width.
        /// </summary>
        private void ReadCharacterHeight(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.height = this.ReadVdc(stream);
            }
            else
            {
                base.CurrentAttributes.text.height = this.ReadVdc(stream);
            }
        }

        /// <summary>
        /// Font index, treated by ReadText as one-based into FontNames.
        /// </summary>
        private void ReadTextFontIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.font = this.ReadInteger(stream, base.IndexPrecision);
            }
            else
            {
                base.CurrentAttributes.text.font = this.ReadInteger(stream, base.IndexPrecision);
            }
        }

        /// <summary>
        /// Character spacing as a real in the ColorPrecision format.
        /// </summary>
        private void ReadCharacterSpacing(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.spacing = this.ReadReal(stream, base.ColorPrecision);
            }
            else
            {
                base.CurrentAttributes.text.spacing = this.ReadReal(stream, base.ColorPrecision);
            }
        }

        /// <summary>
        /// Expansion factor; ReadText treats values below 1e-6 as 1.
        /// </summary>
        private void ReadCharacterExpansionFactor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.expansion = this.ReadReal(stream, base.ColorPrecision);
            }
            else
            {
                base.CurrentAttributes.text.expansion = this.ReadReal(stream, base.ColorPrecision);
            }
        }

        /// <summary>
        /// Restricted text type word, by which ReadText shifts its restriction flag.
        /// </summary>
        private void ReadRestrictedTextType(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.restricttype = this.ReadWord(stream);
            }
            else
            {
                base.CurrentAttributes.text.restricttype = this.ReadWord(stream);
            }
        }

        /// <summary>
        /// Horizontal and vertical alignment words plus two continuous alignment reals; ReadText
        /// uses the reals only for horizontal value 4 and vertical value 6.
        /// </summary>
        private void ReadTextAlignment(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.alignh = (ushort) this.ReadWord(stream);
                base.DefaultAttributes.text.alignv = (ushort) this.ReadWord(stream);
                base.DefaultAttributes.text.alignhcont = this.ReadReal(stream, base.ColorPrecision);
                base.DefaultAttributes.text.alignvcont = this.ReadReal(stream, base.ColorPrecision);
            }
            else
            {
                base.CurrentAttributes.text.alignh = (ushort) this.ReadWord(stream);
                base.CurrentAttributes.text.alignv = (ushort) this.ReadWord(stream);
                base.CurrentAttributes.text.alignhcont = this.ReadReal(stream, base.ColorPrecision);
                base.CurrentAttributes.text.alignvcont = this.ReadReal(stream, base.ColorPrecision);
            }
        }

        /// <summary>
        /// Text path word; ReadText turns 0, 1, 2 and 3 into baselines of 0, π, π/2 and -π/2.
        /// </summary>
        private void ReadTextPath(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.path = (ushort) this.ReadWord(stream);
            }
            else
            {
                base.CurrentAttributes.text.path = (ushort) this.ReadWord(stream);
            }
        }

        /// <summary>
        /// Up and base vectors in VDC; ReadText derives the text rotation from the base vector and
        /// the character up angle from the up vector.
        /// </summary>
        private void ReadCharacterOrientation(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.text.orientXup = this.ReadVdc(stream);
                base.DefaultAttributes.text.orientYup = this.ReadVdc(stream);
                base.DefaultAttributes.text.orientXbase = this.ReadVdc(stream);
                base.DefaultAttributes.text.orientYbase = this.ReadVdc(stream);
            }
            else
            {
                base.CurrentAttributes.text.orientXup = this.ReadVdc(stream);
                base.CurrentAttributes.text.orientYup = this.ReadVdc(stream);
                base.CurrentAttributes.text.orientXbase = this.ReadVdc(stream);
                base.CurrentAttributes.text.orientYbase = this.ReadVdc(stream);
            }
        }

        /// <summary>
        /// Builds text from the current text attributes. Commands 0x4080 and 0x40a0 create a TEXT
        /// entity at a position read from the element, with baseline, alignment, restriction extent
        /// and rotation; 0x40c0 adds another text object to the entity held in ScratchHandle. A
        /// final flag of 0 keeps the entity in ScratchHandle for later 0x40c0 elements. Each text
        /// object then gets font, color, height, width, spacing and characters.
        /// </summary>
        private void ReadText(SeekableStream stream, int length, IntPtr parent, ushort command)
        {
            byte[] buffer = new byte[0x100];
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int fontIndex;
            bool useBundle = base.Bundles.TextCount > base.CurrentAttributes.text.bundleindex;
            float expansion;
            // Text rotation is the angle of the base vector, atan2(baseY, baseX). Example: base
            // (0, 1) gives π/2.
            float orientation = (float) Math.Atan2((double) base.CurrentAttributes.text.orientYbase, (double) base.CurrentAttributes.text.orientXbase);
            // With flag 6 set, the font index comes from the bundle; without a bundle, the bundle
            // index is used when it is within TextCount, and otherwise the default font. Every
            // branch subtracts 1 to make the index zero-based.
            if (base.AttributeValues[6] != 0)
            {
                if (useBundle)
                {
                    fontIndex = base.Bundles.Texts[base.CurrentAttributes.text.bundleindex].fontindex - 1;
                }
                else if (base.CurrentAttributes.text.bundleindex <= base.TextCount)
                {
                    fontIndex = base.CurrentAttributes.text.bundleindex - 1;
                }
                else
                {
                    fontIndex = base.DefaultAttributes.text.font - 1;
                }
            }
            else
            {
                fontIndex = base.CurrentAttributes.text.font - 1;
            }
            ImGearVectorColorEx color;
            if (base.AttributeValues[10] != 0)
            {
                if (useBundle)
                {
                    color = this.ToColorEx(ref base.Bundles.Texts[base.CurrentAttributes.text.bundleindex].color);
                }
                else
                {
                    color = this.ToColorEx(ref base.DefaultAttributes.text.color);
                }
            }
            else
            {
                color = this.ToColorEx(ref base.CurrentAttributes.text.color);
            }
            // Expansion comes from the bundle only when flag 8 is set and the bundle exists;
            // otherwise the current value is used.
            if ((base.AttributeValues[8] != 0) && useBundle)
            {
                expansion = base.Bundles.Texts[base.CurrentAttributes.text.bundleindex].expansion;
            }
            else
            {
                expansion = base.CurrentAttributes.text.expansion;
            }
            if (expansion < 1E-06)
            {
                expansion = 1f;
            }
            float baseline = 0f;
            switch (base.CurrentAttributes.text.path)
            {
                case 0:
                    baseline = 0f;
                    break;

                case 1:
                    baseline = 3.1415927f;
                    break;

                case 2:
                    baseline = 1.5707964f;
                    break;

                case 3:
                    baseline = -1.5707964f;
                    break;
            }
            int alignment = 0;
            float alignX = 0f;
            float alignY = 0f;
            float restrictX = 0f;
            float restrictY = 0f;
            float x = 0f;
            float y = 0f;
            if ((command == 0x4080) || (command == 0x40a0))
            {
                // Horizontal alignment: value 0 depends on the path, values 1 to 3 set bits 1, 2
                // and 4, and value 4 sets 0x80 with the continuous x from TEXT_ALIGNMENT.
                switch (base.CurrentAttributes.text.alignh)
                {
                    case 0:
                        switch (base.CurrentAttributes.text.path)
                        {
                            case 0:
                                alignment |= 1;
                                break;

                            case 1:
                                alignment |= 4;
                                break;

                            case 2:
                            case 3:
                                alignment |= 2;
                                break;
                        }
                        break;

                    case 1:
                        alignment |= 1;
                        break;

                    case 2:
                        alignment |= 2;
                        break;

                    case 3:
                        alignment |= 4;
                        break;

                    case 4:
                        alignment |= 0x80;
                        alignX = base.CurrentAttributes.text.alignhcont;
                        break;
                }
                // Vertical alignment: value 0 depends on the path, values 1 to 5 set bits 8, 8,
                // 0x10, 0x40 and 0x20, and value 6 sets 0x100 with the continuous y.
                switch (base.CurrentAttributes.text.alignv)
                {
                    case 0:
                        switch (base.CurrentAttributes.text.path)
                        {
                            case 0:
                            case 1:
                            case 2:
                                alignment |= 0x40;
                                break;

                            case 3:
                                alignment |= 8;
                                break;
                        }
                        break;

                    case 1:
                    case 2:
                        alignment |= 8;
                        break;

                    case 3:
                        alignment |= 0x10;
                        break;

                    case 4:
                        alignment |= 0x40;
                        break;

                    case 5:
                        alignment |= 0x20;
                        break;

                    case 6:
                        alignment |= 0x100;
                        alignY = base.CurrentAttributes.text.alignvcont;
                        break;
                }
                // 0x40a0 reads the restriction extent before the position and adds 0x200 shifted
                // by the restricted text type. Example: type 1 gives 0x400.
                if (command == 0x40a0)
                {
                    restrictX = this.ReadVdc(stream);
                    restrictY = this.ReadVdc(stream);
                    alignment |= 0x200 << base.CurrentAttributes.text.restricttype;
                }
                x = this.ReadVdc(stream);
                y = this.ReadVdc(stream);
            }
            // A final flag, then a length byte and up to 255 characters; the buffer has room for
            // the terminator at index count.
            short final = this.ReadWord(stream);
            byte count = stream.ReadByte();
            stream.Read(buffer, 0, count);
            buffer[count] = 0;
            IntPtr text = IntPtr.Zero;
            IntPtr textObject = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            ImGearVectorPoint3D position = new ImGearVectorPoint3D();
            position.m_z = 0f;
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            // Every command has read all its parameters by this point, so the stream is past the
            // characters even when 0x40c0 finds no pending text and returns.
            if (command != 0x40c0)
            {
                float cos = (float) Math.Cos((double) baseline);
                float sin = (float) Math.Sin((double) baseline);
                NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.TEXT, "", ref text);
                NativeVectorMethods.TextGetTextobj(text, 0, ref textObject);
                NativeVectorMethods.TextSetBaseline(text, baseline);
                position.m_x = x;
                position.m_y = y;
                NativeVectorMethods.EntMove(text, position.m_x, position.m_y, position.m_z, 0);
                NativeVectorMethods.TextSetAlignment(text, alignment);
                ImGearVectorPoint2D point = new ImGearVectorPoint2D {
                    m_x = alignX,
                    m_y = alignY
                };
                NativeVectorMethods.TextSetAlignpoint(text, ref point);
                // Rotates the restriction extent into the baseline frame and takes absolute
                // values. Example: baseline π/2 (cos 0, sin 1) maps (a, b) to (b, -a), stored as
                // (|b|, |a|).
                float previous = restrictX;
                restrictX = (previous * cos) + (restrictY * sin);
                restrictY = (-previous * sin) + (restrictY * cos);
                if (restrictX < 0f)
                {
                    restrictX = -restrictX;
                }
                if (restrictY < 0f)
                {
                    restrictY = -restrictY;
                }
                point.m_x = restrictX;
                point.m_y = restrictY;
                NativeVectorMethods.TextSetRestrictpoint(text, ref point);
                // A final flag of 0 keeps this entity pending so following 0x40c0 elements add
                // their text objects to it.
                if (final == 0)
                {
                    base.ScratchHandle = text;
                }
                // The rotation about z by the base vector angle is applied only when that angle is
                // not near zero.
                if (!base.IsNearZero(orientation))
                {
                    NativeVectorMethods.EntRotate(text, orientation, 0f, 0f, 1f, -1);
                }
                NativeVectorMethods.EntcontAddEntity(content, text);
            }
            else if (base.ScratchHandle != IntPtr.Zero)
            {
                text = base.ScratchHandle;
                NativeVectorMethods.TextCreateTextobj(text, -1, ref textObject);
            }
            else
            {
                return;
            }
            int weight = 400;
            string fontName;
            IntPtr font = IntPtr.Zero;
            // A valid zero-based index picks the stored name in upper case, with weight 700 when
            // it contains BOLD and 400 otherwise. Any other index falls back to Arial at weight
            // 400.
            if ((fontIndex >= 0) && (fontIndex < base.TextCount))
            {
                fontName = base.FontNames[fontIndex].ToUpper();
                if (fontName.IndexOf("BOLD") > -1)
                {
                    weight = 700;
                }
                else
                {
                    weight = 400;
                }
            }
            else
            {
                fontName = "Arial";
            }
            NativeVectorMethods.DrwngCreateFont(base.DrawingHandle, fontName, weight, 0, 0, ref font);
            NativeVectorMethods.TextobjSetFont(textObject, font);
            // The character up angle is atan2(upX, upY), measured from the y axis, plus the text
            // rotation. Example: up (0, 1) gives 0 before the rotation is added.
            NativeVectorMethods.TextobjSetCharup(textObject, ((float) Math.Atan2((double) base.CurrentAttributes.text.orientXup, (double) base.CurrentAttributes.text.orientYup)) + orientation);
            NativeVectorMethods.TextobjSetColor(textObject, color);
            NativeVectorMethods.TextobjSetFontheight(textObject, base.CurrentAttributes.text.height);
            // Width is height times expansion times the aspect that MeasureFontAspect reports for
            // this font and weight.
            NativeVectorMethods.TextobjSetFontwidth(textObject, (base.CurrentAttributes.text.height * expansion) * base.MeasureFontAspect(fontName, weight));
            NativeVectorMethods.TextobjSetCharspacing(textObject, base.CurrentAttributes.text.spacing);
            NativeVectorMethods.TextobjSetText(textObject, buffer);
            // A nonzero final flag ends the pending text, so a later 0x40c0 with nothing pending
            // is dropped.
            if (final != 0)
            {
                base.ScratchHandle = IntPtr.Zero;
            }
        }

        /// <summary>
        /// Consumes only the partition word; ParseElements skips the table data, and it has no
        /// effect.
        /// </summary>
        private void ReadPatternTable(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
        }

        /// <summary>
        /// Edge visibility word; ApplyEdgeStyle does nothing while it is 0, the InitHeader default.
        /// </summary>
        private void ReadEdgeVisibility(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.edgevisibility = (ushort) this.ReadWord(stream);
            }
            else
            {
                base.CurrentAttributes.polygon.edgevisibility = (ushort) this.ReadWord(stream);
            }
        }

        /// <summary>
        /// Edge width in VDC, scaled in ApplyEdgeStyle by the mode held in MaxColorIndex.
        /// </summary>
        private void ReadEdgeWidth(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.edgewidth = this.ReadVdc(stream);
            }
            else
            {
                base.CurrentAttributes.polygon.edgewidth = this.ReadVdc(stream);
            }
        }

        /// <summary>
        /// Edge bundle index, read with the index width.
        /// </summary>
        private void ReadEdgeBundleIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.edgebundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.polygon.edgebundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Edge type, resolved by SetLineStyle in the same way as a line type.
        /// </summary>
        private void ReadEdgeType(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.edgetype = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.polygon.edgetype = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Edge color in the current selection mode.
        /// </summary>
        private void ReadEdgeColor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                this.ReadColor(stream, ref base.DefaultAttributes.polygon.edgecolor);
            }
            else
            {
                this.ReadColor(stream, ref base.CurrentAttributes.polygon.edgecolor);
            }
        }

        /// <summary>
        /// Fill bundle index, read with the index width.
        /// </summary>
        private void ReadFillBundleIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.fillbundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.polygon.fillbundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Interior style word; ApplyFillStyle fills only for 1, 2 and 3.
        /// </summary>
        private void ReadInteriorStyle(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.interiorstyle = (ushort) this.ReadWord(stream);
            }
            else
            {
                base.CurrentAttributes.polygon.interiorstyle = (ushort) this.ReadWord(stream);
            }
        }

        /// <summary>
        /// Fill color in the current selection mode.
        /// </summary>
        private void ReadFillColor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                this.ReadColor(stream, ref base.DefaultAttributes.polygon.fillcolor);
            }
            else
            {
                this.ReadColor(stream, ref base.CurrentAttributes.polygon.fillcolor);
            }
        }

        /// <summary>
        /// Hatch index; ApplyFillStyle maps 0 to 6 to hatch patterns when the style is 3.
        /// </summary>
        private void ReadHatchIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.polygon.hatchindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.polygon.hatchindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Reads a POLYGON into a POLYLINEEX with one contour, closed by repeating the first point.
        /// Inside a figure the polygon gets its own region: a new region starts before it when the
        /// figure already holds entities, and another starts after it in every case, with edge
        /// styling only. Outside a figure it goes under parent with edge and fill styles.
        /// </summary>
        private void ReadPolygon(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr polygon = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr vertices = IntPtr.Zero;
            ImGearVectorVertex vertex = new ImGearVectorVertex();
            int regionCount = 0;
            int entityCount = 0;
            vertex.m_point.m_z = 0f;
            vertex.m_flags = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINEEX, "", ref polygon);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                // Starting a region only when entities already exist keeps the figure's first
                // shape in its initial region; the content is fetched again after switching.
                if (entityCount != 0)
                {
                    NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                    NativeVectorMethods.FigureSetRegion(figure, regionCount);
                    NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, polygon);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            NativeVectorMethods.PolylineexSetContour(polygon, 0);
            NativeVectorMethods.PolylineexGetVertexcont(polygon, ref vertices);
            int offset = 0;
            int pointSize = base.GetColorByteCount();
            float x = 0f;
            float y = 0f;
            float firstX = 0f;
            float firstY = 0f;
            int count = 0;
            int index = 0;
            while (this.ReadPoint(stream, pointSize, ref length, ref offset, ref x, ref y))
            {
                vertex.m_point.m_x = x;
                vertex.m_point.m_y = y;
                NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                if (count == 0)
                {
                    firstX = x;
                    firstY = y;
                }
                count++;
            }
            // The closing vertex is appended even when no point was read, which gives a single
            // vertex at (0, 0).
            vertex.m_point.m_x = firstX;
            vertex.m_point.m_y = firstY;
            NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
            NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
            this.ApplyEdgeStyle(polygon);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
            else
            {
                this.ApplyFillStyle(polygon);
            }
        }

        /// <summary>
        /// Reads a POLYGONSET, where each point is followed by an edge flag word, into one
        /// POLYLINEEX that can hold several contours. Flags 0 and 2 hide the edge leaving the
        /// point. Flags 2 and 3 close the current contour by repeating its first vertex and start
        /// the next contour. Region handling and styling match ReadPolygon.
        /// </summary>
        private void ReadPolygonSet(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr polygon = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr vertices = IntPtr.Zero;
            ImGearVectorVertex vertex = new ImGearVectorVertex();
            int regionCount = 0;
            int contourCount = 0;
            int vertexCount = 0;
            int entityCount = 0;
            vertex.m_flags = 0;
            vertex.m_point.m_z = 0f;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINEEX, "", ref polygon);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                if (entityCount != 0)
                {
                    NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                    NativeVectorMethods.FigureSetRegion(figure, regionCount);
                    NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, polygon);
            NativeVectorMethods.PolylineexSetContour(polygon, 0);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            NativeVectorMethods.PolylineexGetVertexcont(polygon, ref vertices);
            int offset = 0;
            int pointSize = base.GetColorByteCount();
            float x = 0f;
            float y = 0f;
            int index = 0;
            while (this.ReadPoint(stream, pointSize, ref length, ref offset, ref x, ref y))
            {
                vertex.m_point.m_x = x;
                vertex.m_point.m_y = y;
                NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                // The edge flag may start in the next partition: when fewer than 2 bytes remain,
                // they are skipped and the next partition word is read, or the loop stops if there
                // is none.
                int remaining = (length & 0x7fff) - offset;
                if (remaining < 2)
                {
                    stream.Seek((long) remaining, IGSeekOrigin.CURRENT);
                    if ((length & 0x8000) == 0)
                    {
                        break;
                    }
                    length = (ushort) this.ReadWord(stream);
                    offset = 0;
                }
                ushort edgeFlag = (ushort) this.ReadWord(stream);
                // The flag's 2 bytes count toward the partition offset, so ReadPoint's next check
                // stays correct.
                offset += 2;
                if ((edgeFlag == 0) || (edgeFlag == 2))
                {
                    NativeVectorMethods.VertexcontSetHiddenEx1(vertices, index, -1);
                }
                if ((edgeFlag == 2) || (edgeFlag == 3))
                {
                    NativeVectorMethods.VertexcontGetCount(vertices, ref vertexCount);
                    if (vertexCount != 0)
                    {
                        ImGearVectorVertex first = new ImGearVectorVertex();
                        NativeVectorMethods.VertexcontGetVertexValue(vertices, 0, ref first);
                        NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                        NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref first);
                        NativeVectorMethods.PolylineexGetContourcount(polygon, ref contourCount);
                        NativeVectorMethods.PolylineexSetContour(polygon, contourCount);
                        // After SetContour the vertex container is fetched again, so later points
                        // go into the new contour.
                        NativeVectorMethods.PolylineexGetVertexcont(polygon, ref vertices);
                    }
                }
            }
            this.ApplyEdgeStyle(polygon);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
            else
            {
                this.ApplyFillStyle(polygon);
            }
        }

        /// <summary>
        /// Reads a RECTANGLE given by two opposite corners and draws it as a closed five-vertex
        /// POLYLINE: left-top, left-bottom, right-bottom, right-top and back to the start. Region
        /// handling and styling match ReadPolygon.
        /// </summary>
        private void ReadRectangle(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr polyline = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr vertices = IntPtr.Zero;
            ImGearVectorVertex vertex = new ImGearVectorVertex();
            int regionCount = 0;
            int entityCount = 0;
            int index = 0;
            vertex.m_flags = 0;
            vertex.m_point.m_z = 0f;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.POLYLINE, "", ref polyline);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                if (entityCount != 0)
                {
                    NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                    NativeVectorMethods.FigureSetRegion(figure, regionCount);
                    NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, polyline);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            float left = this.ReadVdc(stream);
            float top = this.ReadVdc(stream);
            float right = this.ReadVdc(stream);
            float bottom = this.ReadVdc(stream);
            NativeVectorMethods.PolylineGetVertexcont(polyline, ref vertices);
            vertex.m_point.m_x = left;
            vertex.m_point.m_y = top;
            NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
            NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
            vertex.m_point.m_x = left;
            vertex.m_point.m_y = bottom;
            NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
            NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
            vertex.m_point.m_x = right;
            vertex.m_point.m_y = bottom;
            NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
            NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
            vertex.m_point.m_x = right;
            vertex.m_point.m_y = top;
            NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
            NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
            vertex.m_point.m_x = left;
            vertex.m_point.m_y = top;
            NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
            NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
            this.ApplyEdgeStyle(polyline);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
            else
            {
                this.ApplyFillStyle(polyline);
            }
        }

        /// <summary>
        /// Reads a CIRCLE given by centre and radius into an ELLIPSE moved to the centre with equal
        /// radii; region handling and styling match ReadPolygon.
        /// </summary>
        private void ReadCircle(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr ellipse = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int regionCount = 0;
            int entityCount = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.ELLIPSE, "", ref ellipse);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                if (entityCount != 0)
                {
                    NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                    NativeVectorMethods.FigureSetRegion(figure, regionCount);
                    NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, ellipse);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            ImGearVectorPoint3D center = new ImGearVectorPoint3D();
            center.m_x = this.ReadVdc(stream);
            center.m_y = this.ReadVdc(stream);
            center.m_z = 0f;
            NativeVectorMethods.EntMove(ellipse, center.m_x, center.m_y, center.m_z, 0);
            float radius = this.ReadVdc(stream);
            NativeVectorMethods.EllipseSetRadiusx(ellipse, radius);
            NativeVectorMethods.EllipseSetRadiusy(ellipse, radius);
            this.ApplyEdgeStyle(ellipse);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
            else
            {
                this.ApplyFillStyle(ellipse);
            }
        }

        /// <summary>
        /// Reads a three-point arc (start, middle, end) and finds the centre from the perpendicular
        /// bisectors of the two chords; the angles and radius follow from it, and the middle point
        /// decides direction. The closed form 0x41c0 also reads a close type and is filled outside
        /// a figure. The open form uses edge styling in a figure and the current line attributes
        /// outside one.
        /// </summary>
        private void ReadCircularArc3Point(SeekableStream stream, int length, IntPtr parent, ushort command)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr arc = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int regionCount = 0;
            int entityCount = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.ARC, "", ref arc);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                // Only the closed form starts its own region inside a figure; an open arc joins
                // the current region.
                if (command == 0x41c0)
                {
                    NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                    if (entityCount != 0)
                    {
                        NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                        NativeVectorMethods.FigureSetRegion(figure, regionCount);
                        NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                    }
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, arc);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            ImGearVectorPoint3D center = new ImGearVectorPoint3D();
            center.m_z = 0f;
            float x1 = this.ReadVdc(stream);
            float y1 = this.ReadVdc(stream);
            float x2 = this.ReadVdc(stream);
            float y2 = this.ReadVdc(stream);
            float x3 = this.ReadVdc(stream);
            float y3 = this.ReadVdc(stream);
            float slope1;
            float slope2;
            float centerX;
            float centerY;
            // For the centre y, a chord with nearly equal x is vertical, so its bisector is the
            // horizontal line through its midpoint. dx and dy here hold the x differences of the
            // two chords.
            float dx = x1 - x2;
            float dy = x2 - x3;
            if (base.IsNearZero(dx))
            {
                centerY = (y1 + y2) / 2f;
            }
            else if (base.IsNearZero(dy))
            {
                centerY = (y2 + y3) / 2f;
            }
            else
            {
                slope1 = -(y1 - y2) / (x1 - x2);
                slope2 = -(y2 - y3) / (x2 - x3);
                // Parallel chords (nearly equal slopes) have no intersecting bisectors, so the
                // first chord's midpoint is used.
                if (base.AreNearlyEqual(slope1, slope2))
                {
                    centerY = (y1 + y2) / 2f;
                }
                else
                {
                    // Intersection of the two bisectors. Example: points (1,0), (0,1), (-1,0) give
                    // slopes 1 and -1, so centreY = (-2 + 1 + 1) / 4 = 0; the x part below also
                    // gives 0, for a radius of 1.
                    centerY = (((x3 - x1) - ((y2 + y3) * slope2)) + ((y1 + y2) * slope1)) / (2f * (slope1 - slope2));
                }
            }
            // The centre x uses the same method with x and y swapped.
            dx = y1 - y2;
            dy = y2 - y3;
            if (base.IsNearZero(dx))
            {
                centerX = (x1 + x2) / 2f;
            }
            else if (base.IsNearZero(dy))
            {
                centerX = (x2 + x3) / 2f;
            }
            else
            {
                slope1 = -(x1 - x2) / (y1 - y2);
                slope2 = -(x2 - x3) / (y2 - y3);
                if (base.AreNearlyEqual(slope1, slope2))
                {
                    centerX = (x1 + x2) / 2f;
                }
                else
                {
                    centerX = (((y3 - y1) - ((x3 + x2) * slope2)) + ((x1 + x2) * slope1)) / (2f * (slope1 - slope2));
                }
            }
            center.m_x = centerX;
            center.m_y = centerY;
            NativeVectorMethods.EntMove(arc, center.m_x, center.m_y, center.m_z, 0);
            dx = x1 - centerX;
            dy = y1 - centerY;
            // Start and end angles come from CgmDecoder.GetAngleRadians applied to the vectors
            // from the centre to the first and third points.
            NativeVectorMethods.ArcSetStartangle(arc, (float) CgmDecoder.GetAngleRadians(dy, dx));
            NativeVectorMethods.ArcSetEndangle(arc, (float) CgmDecoder.GetAngleRadians(y3 - centerY, x3 - centerX));
            float radius = (float) Math.Sqrt((double) ((dx * dx) + (dy * dy)));
            NativeVectorMethods.ArcSetRadiusy(arc, radius);
            // Direction test: the middle angle is unwrapped to at least the start, and the end to
            // at least the middle, by adding 2π. A counterclockwise pass spans at most 2π, so
            // anything more means clockwise. Example: (1,0), (0,1), (-1,0) span 0 → π/2 → π,
            // counterclockwise, while the reverse order reaches 4π from π, spanning 3π, and is set
            // clockwise.
            float startAngle = (float) Math.Atan2((double) (y1 - centerY), (double) (x1 - centerX));
            float middleAngle = (float) Math.Atan2((double) (y2 - centerY), (double) (x2 - centerX));
            float endAngle = (float) Math.Atan2((double) (y3 - centerY), (double) (x3 - centerX));
            while (middleAngle < startAngle)
            {
                middleAngle += 6.2831855f;
            }
            while (endAngle < middleAngle)
            {
                endAngle += 6.2831855f;
            }
            if ((endAngle - startAngle) > 6.283185307179586)
            {
                NativeVectorMethods.ArcSetClockwise(arc, -1);
            }
            NativeVectorMethods.ArcSetRadiusx(arc, radius);
            // Closed form: close type 0 makes a pie and any other value a chord.
            if (command == 0x41c0)
            {
                ushort closeType = (ushort) this.ReadWord(stream);
                NativeVectorMethods.ArcSetClosetype(arc, (closeType == 0) ? PieCloseType : ChordCloseType);
                this.ApplyEdgeStyle(arc);
                if (figure == IntPtr.Zero)
                {
                    this.ApplyFillStyle(arc);
                }
            }
            else if (figure != IntPtr.Zero)
            {
                this.ApplyEdgeStyle(arc);
            }
            else
            {
                this.SetLineStyle(arc, this.ScaleWidth(base.ColorIndexPrecision, base.CurrentAttributes.line.width), base.CurrentAttributes.line.type);
                ImGearVectorColorEx color = this.ToColorEx(ref base.CurrentAttributes.line.color);
                NativeVectorMethods.EntSetDrawcolor(arc, ref color);
            }
            // A closed arc in a figure also starts a new region after itself.
            if ((figure != IntPtr.Zero) && (command == 0x41c0))
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
        }

        /// <summary>
        /// Reads a centre arc: the centre, start and end direction vectors, and the radius. Angles
        /// are atan2 of the vectors as given, so only their direction matters; start (1, 0) and end
        /// (0, 2) give 0 and π/2. 0x4280 makes the arc clockwise and 0x4200 also reads a close
        /// type. Inside a figure the arc gets edge styling; outside one, fill style, line style and
        /// color are applied whatever the command.
        /// </summary>
        private void ReadCircularArcCentre(SeekableStream stream, int length, IntPtr parent, ushort command)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr arc = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int regionCount = 0;
            int entityCount = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.ARC, "", ref arc);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                // Only 0x4200 starts a new region inside a figure, and only when the figure
                // already has entities.
                if (command == 0x4200)
                {
                    NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                    if (entityCount != 0)
                    {
                        NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                        NativeVectorMethods.FigureSetRegion(figure, regionCount);
                        NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                    }
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, arc);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            ImGearVectorPoint3D center = new ImGearVectorPoint3D();
            center.m_z = 0f;
            center.m_x = this.ReadVdc(stream);
            center.m_y = this.ReadVdc(stream);
            NativeVectorMethods.EntMove(arc, center.m_x, center.m_y, center.m_z, 0);
            float startX = this.ReadVdc(stream);
            float startY = this.ReadVdc(stream);
            float endX = this.ReadVdc(stream);
            float endY = this.ReadVdc(stream);
            NativeVectorMethods.ArcSetStartangle(arc, (float) Math.Atan2((double) startY, (double) startX));
            NativeVectorMethods.ArcSetEndangle(arc, (float) Math.Atan2((double) endY, (double) endX));
            float radius = this.ReadVdc(stream);
            NativeVectorMethods.ArcSetRadiusy(arc, radius);
            NativeVectorMethods.ArcSetRadiusx(arc, radius);
            if (command == 0x4280)
            {
                NativeVectorMethods.ArcSetClockwise(arc, -1);
            }
            if (command == 0x4200)
            {
                ushort closeType = (ushort) this.ReadWord(stream);
                NativeVectorMethods.ArcSetClosetype(arc, (closeType == 0) ? PieCloseType : ChordCloseType);
            }
            if (figure != IntPtr.Zero)
            {
                this.ApplyEdgeStyle(arc);
            }
            else
            {
                this.ApplyFillStyle(arc);
                this.SetLineStyle(arc, this.ScaleWidth(base.ColorIndexPrecision, base.CurrentAttributes.line.width), base.CurrentAttributes.line.type);
                ImGearVectorColorEx color = this.ToColorEx(ref base.CurrentAttributes.line.color);
                NativeVectorMethods.EntSetDrawcolor(arc, ref color);
            }
        }

        /// <summary>
        /// Reads an ELLIPSE given by its centre and the end points of two conjugate diameters, and
        /// converts them into principal radii and a rotation. With P1 and P2 the end points
        /// relative to the centre, the ellipse points are P1 cos t + P2 sin t, and the axes lie
        /// where that length is extremal.
        /// </summary>
        private void ReadEllipse(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr ellipse = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int regionCount = 0;
            int entityCount = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.ELLIPSE, "", ref ellipse);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                if (entityCount != 0)
                {
                    NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                    NativeVectorMethods.FigureSetRegion(figure, regionCount);
                    NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, ellipse);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            ImGearVectorPoint3D center = new ImGearVectorPoint3D();
            center.m_z = 0f;
            center.m_x = this.ReadVdc(stream);
            center.m_y = this.ReadVdc(stream);
            float x1 = this.ReadVdc(stream);
            float y1 = this.ReadVdc(stream);
            float x2 = this.ReadVdc(stream);
            float y2 = this.ReadVdc(stream);
            x1 -= center.m_x;
            y1 -= center.m_y;
            x2 -= center.m_x;
            y2 -= center.m_y;
            float cos1;
            float sin1;
            float cos2;
            float sin2;
            // Conjugate diameters that are already perpendicular (dot product near zero) are the
            // axes themselves, at t = 0 and t = π/2. Example: P1 (2, 0) and P2 (0, 1) give radii 2
            // and 1 and rotation 0.
            float dot = (x1 * x2) + (y1 * y2);
            if (base.IsNearZero(dot))
            {
                cos1 = 1f;
                sin1 = 0f;
                cos2 = 0f;
                sin2 = 1f;
            }
            else
            {
                // Setting the derivative of |P1 cos t + P2 sin t|² to zero gives tan² t + ratio ·
                // tan t - 1 = 0, with ratio = (|P1|² - |P2|²) / (P1·P2). Its two roots are the
                // tangents of the two axis parameters; their product is -1, so the axes are
                // perpendicular.
                float ratio = ((((x1 * x1) + (y1 * y1)) - (x2 * x2)) - (y2 * y2)) / dot;
                float root = (float) Math.Sqrt((double) (((ratio * ratio) / 4f) + 1f));
                float angle1 = (float) Math.Atan((double) ((-ratio / 2f) + root));
                float angle2 = (float) Math.Atan((double) ((-ratio / 2f) - root));
                cos2 = (float) Math.Cos((double) angle1);
                sin2 = (float) Math.Sin((double) angle1);
                cos1 = (float) Math.Cos((double) angle2);
                sin1 = (float) Math.Sin((double) angle2);
            }
            // Axis vectors at the two parameters: the first becomes radius x and sets the
            // rotation, and the second becomes radius y.
            float axis1X = (x1 * cos1) + (x2 * sin1);
            float axis1Y = (y1 * cos1) + (y2 * sin1);
            float axis2X = (x1 * cos2) + (x2 * sin2);
            float axis2Y = (y1 * cos2) + (y2 * sin2);
            NativeVectorMethods.EllipseSetRadiusx(ellipse, (float) Math.Sqrt((double) ((axis1X * axis1X) + (axis1Y * axis1Y))));
            NativeVectorMethods.EllipseSetRadiusy(ellipse, (float) Math.Sqrt((double) ((axis2X * axis2X) + (axis2Y * axis2Y))));
            float rotation = (float) Math.Atan2((double) axis1Y, (double) axis1X);
            NativeVectorMethods.EntRotate(ellipse, rotation, 0f, 0f, 1f, 0);
            NativeVectorMethods.EntMove(ellipse, center.m_x, center.m_y, center.m_z, 0);
            this.ApplyEdgeStyle(ellipse);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
            else
            {
                this.ApplyFillStyle(ellipse);
            }
        }

        /// <summary>
        /// Reads an elliptical arc from the same centre and conjugate diameter data as ReadEllipse,
        /// computed in double precision, plus start and end direction vectors. The direction comes
        /// from the turn from P1 to P2, and the start and end angles are taken relative to the
        /// ellipse rotation. Closing, region and styling rules match ReadCircularArc3Point, with
        /// 0x4260 as the closed form.
        /// </summary>
        private void ReadEllipticalArc(SeekableStream stream, int length, IntPtr parent, ushort command)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr arc = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int regionCount = 0;
            int entityCount = 0;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.ARC, "", ref arc);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                if (command == 0x4260)
                {
                    NativeVectorMethods.EntcontGetCount(content, ref entityCount);
                    if (entityCount != 0)
                    {
                        NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                        NativeVectorMethods.FigureSetRegion(figure, regionCount);
                        NativeVectorMethods.FigureGetEntitycont(figure, ref content);
                    }
                }
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, arc);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            ImGearVectorPoint3D center = new ImGearVectorPoint3D();
            center.m_z = 0f;
            center.m_x = this.ReadVdc(stream);
            center.m_y = this.ReadVdc(stream);
            float x1 = this.ReadVdc(stream);
            float y1 = this.ReadVdc(stream);
            float x2 = this.ReadVdc(stream);
            float y2 = this.ReadVdc(stream);
            x1 -= center.m_x;
            y1 -= center.m_y;
            x2 -= center.m_x;
            y2 -= center.m_y;
            double startX = this.ReadVdc(stream);
            double startY = this.ReadVdc(stream);
            double endX = this.ReadVdc(stream);
            double endY = this.ReadVdc(stream);
            double cos1;
            double sin1;
            double cos2;
            double sin2;
            double dot = (x1 * x2) + (y1 * y2);
            double angle1;
            double angle2;
            if (base.IsNearZero((float) dot))
            {
                cos1 = 1.0;
                sin1 = 0.0;
                cos2 = 0.0;
                sin2 = 1.0;
            }
            else
            {
                double ratio = ((((x1 * x1) + (y1 * y1)) - (x2 * x2)) - (y2 * y2)) / dot;
                double root = Math.Sqrt(((ratio * ratio) / 4.0) + 1.0);
                angle1 = Math.Atan((-ratio / 2.0) + root);
                angle2 = Math.Atan((-ratio / 2.0) - root);
                cos2 = Math.Cos(angle1);
                sin2 = Math.Sin(angle1);
                cos1 = Math.Cos(angle2);
                sin1 = Math.Sin(angle2);
            }
            double axis1X = (x1 * cos1) + (x2 * sin1);
            double axis1Y = (y1 * cos1) + (y2 * sin1);
            double axis2X = (x1 * cos2) + (x2 * sin2);
            double axis2Y = (y1 * cos2) + (y2 * sin2);
            NativeVectorMethods.ArcSetRadiusx(arc, (float) Math.Sqrt((axis1X * axis1X) + (axis1Y * axis1Y)));
            NativeVectorMethods.ArcSetRadiusy(arc, (float) Math.Sqrt((axis2X * axis2X) + (axis2Y * axis2Y)));
            double rotation = Math.Atan2(axis1Y, axis1X);
            NativeVectorMethods.EntRotate(arc, (float) rotation, 0f, 0f, 1f, 0);
            NativeVectorMethods.EntMove(arc, center.m_x, center.m_y, center.m_z, 0);
            angle1 = CgmDecoder.GetAngleRadians(y1, x1);
            angle2 = CgmDecoder.GetAngleRadians(y2, x2);
            double endAngle = CgmDecoder.GetAngleRadians(endY, endX);
            double startAngle = CgmDecoder.GetAngleRadians(startY, startX);
            // Clockwise when going from P1 to P2 turns clockwise: an increase of more than π or a
            // decrease of less than π. Example: P1 (1, 0) and P2 (0, -1) are set clockwise whether
            // the angles come out as 0 and 3π/2 or as 0 and -π/2.
            if (((angle2 > angle1) && ((angle2 - angle1) > 3.1415926535897931)) || ((angle2 < angle1) && ((angle1 - angle2) < 3.1415926535897931)))
            {
                NativeVectorMethods.ArcSetClockwise(arc, -1);
            }
            else
            {
                NativeVectorMethods.ArcSetClockwise(arc, 0);
            }
            // The entity is rotated, so its angles are expressed in the rotated frame by
            // subtracting the rotation.
            NativeVectorMethods.ArcSetStartangle(arc, (float) (startAngle - rotation));
            NativeVectorMethods.ArcSetEndangle(arc, (float) (endAngle - rotation));
            if (command == 0x4260)
            {
                ushort closeType = (ushort) this.ReadWord(stream);
                NativeVectorMethods.ArcSetClosetype(arc, (closeType == 0) ? PieCloseType : ChordCloseType);
                this.ApplyEdgeStyle(arc);
                if (figure == IntPtr.Zero)
                {
                    this.ApplyFillStyle(arc);
                }
            }
            else if (figure != IntPtr.Zero)
            {
                this.ApplyEdgeStyle(arc);
            }
            else
            {
                this.SetLineStyle(arc, this.ScaleWidth(base.ColorIndexPrecision, base.CurrentAttributes.line.width), base.CurrentAttributes.line.type);
                ImGearVectorColorEx color = this.ToColorEx(ref base.CurrentAttributes.line.color);
                NativeVectorMethods.EntSetDrawcolor(arc, ref color);
            }
            if ((figure != IntPtr.Zero) && (command == 0x4260))
            {
                NativeVectorMethods.FigureGetRegioncount(figure, ref regionCount);
                NativeVectorMethods.FigureSetRegion(figure, regionCount);
            }
        }

        /// <summary>
        /// Marker bundle index, read with the index width.
        /// </summary>
        private void ReadMarkerBundleIndex(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.marker.bundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.marker.bundleindex = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Marker type; CreateMarkerBlock draws types 1 to 5.
        /// </summary>
        private void ReadMarkerType(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.marker.type = this.ReadInteger(stream, base.VdcRealPrecision);
            }
            else
            {
                base.CurrentAttributes.marker.type = this.ReadInteger(stream, base.VdcRealPrecision);
            }
        }

        /// <summary>
        /// Marker size in VDC. A current size larger than the VDC width plus one is replaced by the
        /// default size. Example: a real VDC extent of 0..1 rejects sizes above 2.
        /// </summary>
        private void ReadMarkerSize(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                base.DefaultAttributes.marker.size = this.ReadVdc(stream);
                return;
            }
            base.CurrentAttributes.marker.size = this.ReadVdc(stream);
            if (base.CurrentAttributes.marker.size > ((base.CurrentAttributes.vdc.extright - base.CurrentAttributes.vdc.extleft) + 1f))
            {
                base.CurrentAttributes.marker.size = base.DefaultAttributes.marker.size;
            }
        }

        /// <summary>
        /// Marker color in the current selection mode.
        /// </summary>
        private void ReadMarkerColor(SeekableStream stream, int length, IntPtr parent)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            if (base.IsClipping)
            {
                this.ReadColor(stream, ref base.DefaultAttributes.marker.color);
            }
            else
            {
                this.ReadColor(stream, ref base.CurrentAttributes.marker.color);
            }
        }

        /// <summary>
        /// Reads a POLYMARKER. One marker block is built from the current marker attributes, and
        /// for every point a new BLOCK holding that same marker block is moved to the point and
        /// added under parent. Points are read across partitions, and an open figure is ignored.
        /// </summary>
        private void ReadPolymarker(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr marker = this.CreateMarkerBlock();
            IntPtr block = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            IntPtr blockContent = IntPtr.Zero;
            long position;
            int partLength;
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            point.m_z = 0f;
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            while (true)
            {
                position = stream.Position;
                partLength = length & 0x7fff;
                // Each point takes two VDC values. A partition ends once its byte count has been
                // read, and bit 15 of its word says whether another one follows.
                while ((stream.Position - position) < partLength)
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
                    NativeVectorMethods.BlockGetEntitycont(block, ref blockContent);
                    NativeVectorMethods.EntcontAddEntity(blockContent, marker);
                    point.m_x = this.ReadVdc(stream);
                    point.m_y = this.ReadVdc(stream);
                    NativeVectorMethods.EntMove(block, point.m_x, point.m_y, point.m_z, 0);
                    NativeVectorMethods.EntcontAddEntity(content, block);
                }
                if ((length & 0x8000) == 0)
                {
                    break;
                }
                length = (ushort) this.ReadWord(stream);
            }
        }

        /// <summary>
        /// Reads a CELL_ARRAY into a RASTER entity under parent. The three corner points P, Q and R
        /// define a parallelogram whose fourth corner is Q - (R - P). Cell colors are read packed
        /// or run-length coded across partitions, with an optional local color precision, and
        /// colors listed as transparent get alpha 0.
        /// </summary>
        private void ReadCellArray(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr raster = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            ImGearVectorColor color;
            ImGearVectorColor[] colors;
            ImGearVectorPoint3D point = new ImGearVectorPoint3D();
            point.m_z = 0f;
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.RASTER, "", ref raster);
            NativeVectorMethods.EntcontAddEntity(content, raster);
            bool hasTransparency = false;
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            long position = stream.Position;
            float x1 = this.ReadVdc(stream);
            float y1 = this.ReadVdc(stream);
            float x2 = this.ReadVdc(stream);
            float y2 = this.ReadVdc(stream);
            float x3 = this.ReadVdc(stream);
            float y3 = this.ReadVdc(stream);
            // Example: P (0, 10), Q (10, 0) and R (10, 10) give the fourth corner (0, 0). P
            // becomes the left-top, R the right-top and Q the right-bottom corner.
            float x4 = x2 - (x3 - x1);
            float y4 = y2 - (y3 - y1);
            int width = this.ReadInteger(stream, base.IndexPrecision);
            int height = this.ReadInteger(stream, base.IndexPrecision);
            // Negative sizes and a cell count that would overflow int are rejected before anything
            // is allocated.
            if ((width < 0) || (height < 0) || (((long) width * height) > int.MaxValue))
            {
                throw new Exception();
            }
            colors = new ImGearVectorColor[width * height];
            NativeVectorMethods.RasterInit(raster, width, height);
            point.m_x = x1;
            point.m_y = y1;
            NativeVectorMethods.RasterSetLefttopValueEx(raster, ref point);
            point.m_x = x3;
            point.m_y = y3;
            NativeVectorMethods.RasterSetRighttopValueEx(raster, ref point);
            point.m_x = x2;
            point.m_y = y2;
            NativeVectorMethods.RasterSetRightbottomValueEx(raster, ref point);
            point.m_x = x4;
            point.m_y = y4;
            NativeVectorMethods.RasterSetLeftbottomValueEx(raster, ref point);
            int cellCount = width * height;
            // A nonzero local precision replaces IntegerPrecision (indexed mode) or RealPrecision
            // (direct mode) for this element only; both values are restored after the cells are
            // read.
            int localPrecision = this.ReadInteger(stream, base.IndexPrecision);
            int savedRealPrecision = base.RealPrecision;
            int savedIntegerPrecision = base.IntegerPrecision;
            if (localPrecision != 0)
            {
                if (base.SegmentCount == 0)
                {
                    base.IntegerPrecision = localPrecision;
                }
                else
                {
                    base.RealPrecision = localPrecision;
                }
            }
            // Mode 0 is run-length coded, with each run a 16-bit count followed by one color; any
            // other mode gives one color per cell.
            int mode = (ushort) this.ReadWord(stream);
            int partLength = length & 0x7fff;
            // Bytes per color for the partition-boundary checks: the precision bits divided by 8,
            // and at least 1. Example: both 8 and 4 bits give 1.
            int colorBytes = (base.SegmentCount == 0) ? base.IntegerPrecision : base.RealPrecision;
            colorBytes /= 8;
            if (colorBytes < 1)
            {
                colorBytes = 1;
            }
            int runBytes = (mode == 0) ? 2 : 0;
            int runLength = 0;
            CgmDecoder.CGM_color cellColor = new CgmDecoder.CGM_color();
            int column = 0;
            int cell = 0;
            while (cell < cellCount)
            {
                int offset = (int) (stream.Position - position);
                if (runBytes != 0)
                {
                    // When too few bytes are left for a run count, the stream jumps to the end of
                    // the partition and continues in the next one, or the loop stops if none
                    // follows.
                    if (offset >= (partLength - runBytes))
                    {
                        stream.Seek(position + partLength, IGSeekOrigin.BEGIN);
                        if ((length & 0x8000) == 0)
                        {
                            break;
                        }
                        length = (ushort) this.ReadWord(stream);
                        position = stream.Position;
                        offset = 0;
                        partLength = length & 0x7fff;
                    }
                    runLength = (ushort) this.ReadWord(stream);
                }
                else
                {
                    runLength = 1;
                }
                // The same move to the next partition happens when a color no longer fits; here
                // the new partition length is padded to even.
                if (offset > (partLength - colorBytes))
                {
                    if ((length & 0x8000) == 0)
                    {
                        break;
                    }
                    length = (ushort) this.ReadWord(stream);
                    position = stream.Position;
                    partLength = length & 0x7fff;
                    partLength += partLength % 2;
                }
                this.ReadColor(stream, ref cellColor);
                // A color found in ColorList gets alpha 0 and marks the raster as having
                // transparency.
                int transparentIndex = this.FindColorIndex(base.SegmentCount, ref cellColor);
                color = this.ToColorEx(ref cellColor).m_color;
                if (transparentIndex >= 0)
                {
                    hasTransparency = true;
                    color.m_a = 0;
                }
                // A run fills runLength cells but never goes past the last cell, so an overlong
                // final run is cut short.
                for (int i = 0; (i < runLength) && (cell < cellCount); i++, cell++)
                {
                    colors[cell] = color;
                }
                column += runLength;
                // Rows end on a word boundary: after each row, an odd offset in the partition
                // skips one pad byte. Example: width 3 with packed 8-bit indexes uses 3 bytes per
                // row and skips 1.
                if (column >= width)
                {
                    column = 0;
                    offset = (int) (stream.Position - position);
                    if ((offset & 1) != 0)
                    {
                        stream.Seek(1L, IGSeekOrigin.CURRENT);
                    }
                }
            }
            // Cells not reached because the data ended keep their initial value.
            NativeVectorMethods.RasterSetDataValue(raster, colors);
            base.RealPrecision = savedRealPrecision;
            base.IntegerPrecision = savedIntegerPrecision;
            // When any cell was transparent, the raster's fill color is given alpha 0 as well.
            if (hasTransparency)
            {
                ImGearVectorColorEx transparent = new ImGearVectorColorEx();
                transparent.m_color.m_a = 0;
                NativeVectorMethods.EntSetFillcolor(raster, ref transparent);
            }
        }

        /// <summary>
        /// Opens a tile array: a BLOCK, and an INSERTION referencing it, go under parent, and the
        /// block is kept in TileArray.arrayBlock for ReadTile. The insertion is moved to the array
        /// position and rotated by the cell path direction (0, 1, 2 give 0, π/2, π; other values
        /// 3π/2), and mirrored in y when the line direction is 1. The counts, sizes and image
        /// offsets are stored for ReadTile.
        /// </summary>
        private void BeginTileArray(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr block = IntPtr.Zero;
            IntPtr insertion = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.INSERTION, "", ref insertion);
            NativeVectorMethods.InsertionSetBlockref(insertion, block);
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            NativeVectorMethods.EntcontAddEntity(content, insertion);
            base.TileArray.arrayBlock = block;
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int pointSize = base.GetColorByteCount();
            int offset = 0;
            float x = 0f;
            float y = 0f;
            this.ReadPoint(stream, pointSize, ref length, ref offset, ref x, ref y);
            NativeVectorMethods.EntMove(insertion, x, y, 0f, 0);
            ushort direction = (ushort) this.ReadWord(stream);
            float angle;
            switch (direction)
            {
                case 0:
                    angle = 0f;
                    break;

                case 1:
                    angle = 1.5707964f;
                    break;

                case 2:
                    angle = 3.1415927f;
                    break;

                default:
                    angle = 4.712389f;
                    break;
            }
            NativeVectorMethods.EntRotate(insertion, angle, 0f, 0f, 1f, -1);
            base.TileArray.lineDir = (ushort) this.ReadWord(stream);
            if (base.TileArray.lineDir == 1)
            {
                NativeVectorMethods.EntScale(insertion, 1f, -1f, 1f, -1);
            }
            base.TileArray.tilesNumPth = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.tilesNumLine = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.cellsNumPth = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.cellsNumLine = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.cellSizePth = this.ReadReal(stream, base.ColorPrecisionMode);
            base.TileArray.cellSizeLine = this.ReadReal(stream, base.ColorPrecisionMode);
            base.TileArray.imageOffsetPth = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.imageOffsetLine = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.imageNumPth = this.ReadInteger(stream, base.IndexPrecision);
            base.TileArray.imageNumLine = this.ReadInteger(stream, base.IndexPrecision);
            // Tiles are numbered from 0 in the order their elements arrive.
            base.TileArray.curTile = 0;
        }

        /// <summary>
        /// Adds one tile raster to the open tile array. The tile's row and column come from the
        /// running tile number, and edge tiles are trimmed to the image offset and extent.
        /// Fax-compressed data (codes 2, 3, 4) is decoded into a 1-bit page, and the raster is
        /// placed in the array block's cell coordinates.
        /// </summary>
        private void ReadTile(SeekableStream stream, int length, IntPtr parent, ushort command)
        {
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            // A compression code, then one index value that is read and dropped.
            int compression = this.ReadInteger(stream, base.IndexPrecision);
            this.ReadInteger(stream, base.IndexPrecision);
            // 0x4380 carries two colors, both read and dropped; the other command carries one
            // index value, also dropped.
            if (command == 0x4380)
            {
                CgmDecoder.CGM_color background = new CgmDecoder.CGM_color();
                CgmDecoder.CGM_color foreground = new CgmDecoder.CGM_color();
                this.ReadColor(stream, ref background);
                this.ReadColor(stream, ref foreground);
            }
            else
            {
                this.ReadInteger(stream, base.IndexPrecision);
            }
            int columns = base.TileArray.cellsNumPth;
            int rows = base.TileArray.cellsNumLine;
            int columnOffset = 0;
            int rowOffset = 0;
            // Tiles run along the path first. Example: with tilesNumPth 2, tile 3 is row 1, column
            // 1.
            int tileColumn = base.TileArray.curTile % base.TileArray.tilesNumPth;
            int tileRow = base.TileArray.curTile / base.TileArray.tilesNumPth;
            int totalColumns = base.TileArray.cellsNumPth * base.TileArray.tilesNumPth;
            int totalRows = base.TileArray.cellsNumLine * base.TileArray.tilesNumLine;
            // The first column starts at the image offset, and the last column drops the cells
            // beyond the image. Example: 2 tiles of 100 cells, offset 10 and image width 170 give
            // 90 cells in the first tile and 100 - (200 - 170 - 10) = 80 in the last.
            if (tileColumn == 0)
            {
                columnOffset = base.TileArray.imageOffsetPth;
                columns -= columnOffset;
            }
            if (tileColumn == (base.TileArray.tilesNumPth - 1))
            {
                columns -= (totalColumns - base.TileArray.imageNumPth) - base.TileArray.imageOffsetPth;
            }
            if (tileRow == 0)
            {
                rowOffset = base.TileArray.imageOffsetLine;
                rows -= rowOffset;
            }
            // Rows are trimmed the same way, except that any row at or beyond the last tile row
            // counts as the last.
            if (tileRow >= (base.TileArray.tilesNumLine - 1))
            {
                rows -= (totalRows - base.TileArray.imageNumLine) - base.TileArray.imageOffsetLine;
            }
            ImGearPage page = null;
            switch (compression)
            {
                case 2:
                case 3:
                case 4:
                {
                    // One byte is skipped before the fax data.
                    stream.ReadByte();
                    FaxDecoder decoder = new FaxDecoder(false, false);
                    // The page is 1 bit deep with palette entry 0 black and 1 white. Code 2 uses
                    // DecodeG4, code 3 DecodeG31d and code 4 DecodeG32d, each decoding rows lines.
                    page = new ImGearRasterPage(columns, rows, new ImGearColorSpace(GrayColorSpaceId), new int[] { 1 }, true);
                    page.DIB.Palette = new ImGearRGBQuad[2];
                    page.DIB.Palette[0].Red = 0;
                    page.DIB.Palette[0].Green = 0;
                    page.DIB.Palette[0].Blue = 0;
                    page.DIB.Palette[1].Red = 0xff;
                    page.DIB.Palette[1].Green = 0xff;
                    page.DIB.Palette[1].Blue = 0xff;
                    if (compression == 2)
                    {
                        decoder.DecodeG4(stream, 0, page.DIB, rows, 0);
                    }
                    else if (compression == 3)
                    {
                        decoder.DecodeG31d(stream, 0, page.DIB, rows, 0, true, true, false);
                    }
                    else
                    {
                        decoder.DecodeG32d(stream, 0, page.DIB, rows, 0);
                    }
                    break;
                }
                // Code 6 reads one index value and builds no image, so the raster is only sized.
                case 6:
                    this.ReadInteger(stream, base.IndexPrecision);
                    break;
            }
            IntPtr raster = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.RASTER, "", ref raster);
            NativeVectorMethods.BlockGetEntitycont(base.TileArray.arrayBlock, ref content);
            NativeVectorMethods.EntcontAddEntity(content, raster);
            // A decoded page supplies the raster's colors; every other code leaves an empty raster
            // of columns by rows.
            if (page != null)
            {
                ImGearVectorData.SetPageColors(raster, page);
            }
            else
            {
                NativeVectorMethods.RasterInit(raster, columns, rows);
            }
            ImGearVectorPoint3D leftTop = new ImGearVectorPoint3D();
            ImGearVectorPoint3D rightTop = new ImGearVectorPoint3D();
            ImGearVectorPoint3D rightBottom = new ImGearVectorPoint3D();
            ImGearVectorPoint3D leftBottom = new ImGearVectorPoint3D();
            // Corners in array-block units are cell positions divided by the cell size in each
            // direction. Example: tile column 1 with 100 cells per tile and cell size 2 starts at
            // x = 50 and spans columns / 2.
            leftTop.m_x = ((tileColumn * base.TileArray.cellsNumPth) + columnOffset) / base.TileArray.cellSizePth;
            leftTop.m_y = ((tileRow * base.TileArray.cellsNumLine) + rowOffset) / base.TileArray.cellSizeLine;
            rightTop.m_x = leftTop.m_x + (columns / base.TileArray.cellSizePth);
            rightTop.m_y = leftTop.m_y;
            leftBottom.m_x = leftTop.m_x;
            leftBottom.m_y = leftTop.m_y + (rows / base.TileArray.cellSizeLine);
            rightBottom.m_x = rightTop.m_x;
            rightBottom.m_y = leftBottom.m_y;
            NativeVectorMethods.RasterSetLefttopValue(raster, ref leftTop);
            NativeVectorMethods.RasterSetRighttopValue(raster, ref rightTop);
            NativeVectorMethods.RasterSetRightbottomValue(raster, ref rightBottom);
            NativeVectorMethods.RasterSetLeftbottomValue(raster, ref leftBottom);
            base.TileArray.curTile++;
        }

        /// <summary>
        /// Clears the block that ReadTile adds its rasters to.
        /// </summary>
        private void EndTileArray(SeekableStream stream, int length, IntPtr parent)
        {
            base.TileArray.arrayBlock = IntPtr.Zero;
        }

        /// <summary>
        /// Opens a segment: a BLOCK named after the segment is recorded in SegmentIds, the
        /// element's remaining bytes are skipped, and the elements up to END_SEGMENT are parsed
        /// into the block. The block goes under parent straight away only when IsPictureBody is set
        /// and no display priority was given inside the segment. Prioritised segments are added
        /// later by EndPicture.
        /// </summary>
        private void BeginSegment(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr block = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
            byte[] buffer = new byte[0x100];
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            // -32769 is ~0x8000, so this clears the continuation bit and then pads to even, giving
            // the byte count to skip from the start of the name.
            length &= -32769;
            length += length % 2;
            long position = stream.Position;
            int count = stream.ReadByte();
            stream.Read(buffer, 0, count);
            buffer[count] = 0;
            int segment = base.CurrentSegmentIndex;
            // SegmentIds grows in steps of 16 whenever the next slot index is a multiple of 16.
            if ((segment & 15) == 0)
            {
                CgmDecoder.CGM_seg_ID[] destinationArray = new CgmDecoder.CGM_seg_ID[segment + 0x10];
                if (segment != 0)
                {
                    Array.Copy(base.SegmentIds, 0, destinationArray, 0, segment);
                }
                base.SegmentIds = destinationArray;
            }
            base.SegmentIds[segment].alias = new string(CgmDecoder.BytesToChars(buffer));
            // An empty name gets a generated one, "Unknown segment" plus the slot number, as its
            // entity ID; the alias stays the raw name that priority and copy elements match
            // against.
            if (buffer[0] != 0)
            {
                base.SegmentIds[segment].name = new string(CgmDecoder.BytesToChars(buffer));
            }
            else
            {
                base.SegmentIds[segment].name = string.Format("Unknown segment {0}", base.CurrentSegmentIndex);
            }
            NativeVectorMethods.EntSetID(block, base.SegmentIds[segment].name);
            // -1 means no display priority; EndPicture places only segments with priority 0 or
            // more.
            base.SegmentIds[segment].priority = -1;
            base.CurrentSegmentIndex++;
            // Skips any parameters after the name before the body is parsed.
            stream.Seek(position + length, IGSeekOrigin.BEGIN);
            this.ParseElements(stream, block, -1);
            if (base.IsPictureBody && (base.SegmentIds[segment].priority == -1))
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
                NativeVectorMethods.EntcontAddEntity(content, block);
            }
        }

        /// <summary>
        /// Sets the display priority of the first segment whose alias equals the given name;
        /// unknown names are ignored. The name is a length byte and characters, followed by one
        /// skipped byte when the count is odd.
        /// </summary>
        private void ReadSegmentDisplayPriority(SeekableStream stream, int length, IntPtr parent)
        {
            byte[] buffer = new byte[0x100];
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            length &= -32769;
            length += length % 2;
            int count = stream.ReadByte();
            stream.Read(buffer, 0, count);
            buffer[count] = 0;
            if ((count % 2) != 0)
            {
                stream.Seek(1L, IGSeekOrigin.CURRENT);
            }
            int priority = this.ReadInteger(stream, base.VdcRealPrecision);
            for (int i = 0; i < base.CurrentSegmentIndex; i++)
            {
                if (new string(CgmDecoder.BytesToChars(buffer)) == base.SegmentIds[i].alias)
                {
                    base.SegmentIds[i].priority = priority;
                    return;
                }
            }
        }

        /// <summary>
        /// Copies a segment: finds the first segment whose alias matches, looks up its entity by
        /// name, and reads a 2×2 transform and an offset. The segment entity's matrix is set, it is
        /// moved by the offset, and it is wrapped in a new BLOCK added under parent. If the name or
        /// entity is not found, ParseElements skips the rest of the element.
        /// </summary>
        private void CopySegment(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr segment = IntPtr.Zero;
            IntPtr block = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int entityIndex = 0;
            byte[] buffer = new byte[0x100];
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            length &= -32769;
            length += length % 2;
            int count = stream.ReadByte();
            stream.Read(buffer, 0, count);
            buffer[count] = 0;
            int index = 0;
            for (; index < base.CurrentSegmentIndex; index++)
            {
                if (new string(CgmDecoder.BytesToChars(buffer)) == base.SegmentIds[index].alias)
                {
                    break;
                }
            }
            if ((count % 2) != 0)
            {
                stream.Seek(1L, IGSeekOrigin.CURRENT);
            }
            if (index < base.CurrentSegmentIndex)
            {
                NativeVectorMethods.DrwngFindEntityindex(base.DrawingHandle, base.SegmentIds[index].name, 0, ref entityIndex);
                NativeVectorMethods.DrwngGetEntity(base.DrawingHandle, entityIndex, ref segment);
                if (segment != IntPtr.Zero)
                {
                    ImGearVectorPoint3D offset = new ImGearVectorPoint3D {
                        m_z = 0f
                    };
                    float m00 = this.ReadReal(stream, base.ColorPrecision);
                    float m10 = this.ReadReal(stream, base.ColorPrecision);
                    float m01 = this.ReadReal(stream, base.ColorPrecision);
                    float m11 = this.ReadReal(stream, base.ColorPrecision);
                    float offsetX = this.ReadVdc(stream);
                    float offsetY = this.ReadVdc(stream);
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BLOCK, "", ref block);
                    offset.m_x = offsetX;
                    offset.m_y = offsetY;
                    float[] transform = new float[0x10];
                    float[] matrix = new float[0x10];
                    // The four reals go into the upper-left 2×2 of a column-major 4×4 (indexes 0,
                    // 1, 4, 5), with 1 on the remaining diagonal entries 10 and 15.
                    Array.Clear(transform, 0, 0x10);
                    transform[0] = m00;
                    transform[4] = m10;
                    transform[1] = m01;
                    transform[5] = m11;
                    transform[10] = transform[15] = 1f;
                    NativeVectorMethods.EntGetMatrix(segment, matrix);
                    MultiplyMatrix4x4(transform, matrix, transform);
                    NativeVectorMethods.EntSetMatrix(segment, matrix);
                    NativeVectorMethods.EntMove(segment, offset.m_x, offset.m_y, offset.m_z, 0);
                    NativeVectorMethods.BlockGetEntitycont(block, ref content);
                    NativeVectorMethods.EntcontAddEntity(content, segment);
                    NativeVectorMethods.BlockGetEntitycont(parent, ref content);
                    NativeVectorMethods.EntcontAddEntity(content, block);
                }
            }
        }

        /// <summary>
        /// Reads a POLYBEZIER. With a continuity word of 1 every four points start a new degree-3
        /// BEZIER_CURVE; otherwise all points go into one curve. Each curve is created at its first
        /// point with 10 steps. It gets edge styling inside a figure or the current line attributes
        /// outside, and goes into the figure's content or under parent.
        /// </summary>
        private void ReadPolyBezier(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr figure = base.DeviceContext;
            IntPtr curve = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            ImGearVectorPoint3D point = new ImGearVectorPoint3D {
                m_z = 0f
            };
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            int count = 0;
            int continuity = this.ReadInteger(stream, base.VdcRealPrecision);
            int pointSize = base.GetColorByteCount();
            // offset starts at the continuity value's byte count, so ReadPoint's partition check
            // accounts for it. Example: an index width of 16 gives 2 bytes.
            int offset = base.VdcRealPrecision >> 3;
            float x = 0f;
            float y = 0f;
            while (this.ReadPoint(stream, pointSize, ref length, ref offset, ref x, ref y))
            {
                // No curve is created until a point arrives, so an element with no points adds
                // nothing.
                if (count == 0)
                {
                    NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.BEZIER_CURVE, "", ref curve);
                    NativeVectorMethods.EntcontAddEntity(content, curve);
                    NativeVectorMethods.BeziercurveSetDegree(curve, 3);
                    NativeVectorMethods.BeziercurveSetStepcount(curve, 10);
                    if (figure != IntPtr.Zero)
                    {
                        this.ApplyEdgeStyle(curve);
                    }
                    else
                    {
                        this.SetLineStyle(curve, this.ScaleWidth(base.ColorIndexPrecision, base.CurrentAttributes.line.width), base.CurrentAttributes.line.type);
                        ImGearVectorColorEx color = this.ToColorEx(ref base.CurrentAttributes.line.color);
                        NativeVectorMethods.EntSetDrawcolor(curve, ref color);
                    }
                }
                point.m_x = x;
                point.m_y = y;
                NativeVectorMethods.BeziercurveAddPoint(curve, ref point);
                count++;
                // Example with continuity 1: points 1 to 4 form one curve and point 5 starts the
                // next.
                if ((continuity == 1) && (count == 4))
                {
                    count = 0;
                }
            }
        }

        /// <summary>
        /// Reads a B-spline or rational B-spline into a NURBS_CURVE. It reads the order, the point
        /// count, the control points and pointCount + order knots, then two further reals that are
        /// discarded. For 0x4320 it also reads one weight per control point, stored as the vertex
        /// WEIGHT attribute. Each list may cross partitions, and styling follows the other curve
        /// readers.
        /// </summary>
        private void ReadNurbs(SeekableStream stream, int length, IntPtr parent, ushort command)
        {
            ImGearVectorVertex vertex = new ImGearVectorVertex();
            IntPtr curve = IntPtr.Zero;
            IntPtr figure = base.DeviceContext;
            IntPtr content = IntPtr.Zero;
            IntPtr vertices = IntPtr.Zero;
            IntPtr knots = IntPtr.Zero;
            vertex.m_flags = 0;
            vertex.m_point.m_z = 0f;
            NativeVectorMethods.DrwngCreateEntity(base.DrawingHandle, ImGearVectEntities.NURBS_CURVE, "", ref curve);
            if (figure != IntPtr.Zero)
            {
                NativeVectorMethods.FigureGetEntitycont(figure, ref content);
            }
            else
            {
                NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            }
            NativeVectorMethods.EntcontAddEntity(content, curve);
            if (length >= 0x1f)
            {
                length = (ushort) this.ReadWord(stream);
            }
            long position;
            int partLength;
            int count = 0;
            int index = 0;
            int order = this.ReadInteger(stream, base.IndexPrecision);
            int pointCount = this.ReadInteger(stream, base.IndexPrecision);
            NativeVectorMethods.NurbscurveSetOrder(curve, order);
            NativeVectorMethods.NurbscurveGetVertexcont(curve, ref vertices);
            while (true)
            {
                position = stream.Position;
                partLength = length & 0x7fff;
                for (; ((stream.Position - position) < partLength) && (count < pointCount); count++)
                {
                    vertex.m_point.m_x = this.ReadVdc(stream);
                    vertex.m_point.m_y = this.ReadVdc(stream);
                    NativeVectorMethods.VertexcontCreateVertexEx1(vertices, ref index);
                    NativeVectorMethods.VertexcontSetVertexValue(vertices, index, ref vertex);
                }
                if ((count >= pointCount) || ((length & 0x8000) == 0))
                {
                    break;
                }
                length = (ushort) this.ReadWord(stream);
            }
            // Example: order 4 with 6 points gives 10 knots.
            int knotCount = pointCount + order;
            NativeVectorMethods.NurbscurveGetKnotcont(curve, ref knots);
            count = 0;
            while (true)
            {
                while (((stream.Position - position) < partLength) && (count < knotCount))
                {
                    float knot = this.ReadReal(stream, base.ColorPrecision);
                    NativeVectorMethods.DblcontAddValue(knots, knot);
                    count++;
                }
                if ((count >= pointCount) || ((length & 0x8000) == 0))
                {
                    break;
                }
                length = (ushort) this.ReadWord(stream);
                position = stream.Position;
                partLength = length & 0x7fff;
            }
            // Before each of the two discarded reals, the next partition is entered if the current
            // one is used up and another follows.
            if (((stream.Position - position) >= partLength) && ((length & 0x8000) != 0))
            {
                length = (ushort) this.ReadWord(stream);
                position = stream.Position;
                partLength = length & 0x7fff;
            }
            this.ReadReal(stream, base.ColorPrecision);
            if (((stream.Position - position) >= partLength) && ((length & 0x8000) != 0))
            {
                length = (ushort) this.ReadWord(stream);
                position = stream.Position;
                partLength = length & 0x7fff;
            }
            this.ReadReal(stream, base.ColorPrecision);
            if (command == 0x4320)
            {
                count = 0;
                while (true)
                {
                    while (((stream.Position - position) < partLength) && (count < pointCount))
                    {
                        float weight = this.ReadReal(stream, base.ColorPrecision);
                        NativeVectorMethods.VertexcontSetAttribEx1(vertices, count, ImGearVectVertexData.WEIGHT, weight);
                        count++;
                    }
                    if ((count >= pointCount) || ((length & 0x8000) == 0))
                    {
                        break;
                    }
                    length = (ushort) this.ReadWord(stream);
                    position = stream.Position;
                    partLength = length & 0x7fff;
                }
            }
            if (figure != IntPtr.Zero)
            {
                this.ApplyEdgeStyle(curve);
                return;
            }
            this.SetLineStyle(curve, this.ScaleWidth(base.ColorIndexPrecision, base.CurrentAttributes.line.width), base.CurrentAttributes.line.type);
            ImGearVectorColorEx color = this.ToColorEx(ref base.CurrentAttributes.line.color);
            NativeVectorMethods.EntSetDrawcolor(curve, ref color);
        }

        /// <summary>
        /// Adds segments that received a display priority to the picture content in descending
        /// priority, then closes the picture. Each round picks the highest priority below the
        /// previous round's priority and finds that segment's entity by name. Example: with
        /// priorities 5, 2 and 5, only the first segment at 5 and the one at 2 are added.
        /// </summary>
        private void EndPicture(SeekableStream stream, int length, IntPtr parent)
        {
            IntPtr segment = IntPtr.Zero;
            IntPtr content = IntPtr.Zero;
            int entityIndex = 0;
            // The starting bound is 0xffff: a priority must be below it and above -1 for the
            // segment to be placed.
            int upperPriority = 0xffff;
            NativeVectorMethods.BlockGetEntitycont(parent, ref content);
            while (true)
            {
                bool found = false;
                int highest = -1;
                int selected = 0;
                for (int i = 0; i < base.CurrentSegmentIndex; i++)
                {
                    if ((base.SegmentIds[i].priority > highest) && (base.SegmentIds[i].priority < upperPriority))
                    {
                        selected = i;
                        highest = base.SegmentIds[i].priority;
                        found = true;
                    }
                }
                if (!found)
                {
                    break;
                }
                segment = IntPtr.Zero;
                NativeVectorMethods.DrwngFindEntityindex(base.DrawingHandle, base.SegmentIds[selected].name, 0, ref entityIndex);
                NativeVectorMethods.DrwngGetEntity(base.DrawingHandle, entityIndex, ref segment);
                if (segment != IntPtr.Zero)
                {
                    NativeVectorMethods.EntcontAddEntity(content, segment);
                }
                upperPriority = highest;
            }
            // Both picture flags are cleared, so background colors and segment placement follow
            // the outside-picture rules again.
            base.IsPictureOpen = false;
            base.IsPictureBody = false;
        }
    }
}
