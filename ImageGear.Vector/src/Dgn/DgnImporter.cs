/*
 * Translates a DGN element stream into entities of a native vector drawing through
 * NativeVectorMethods. ImportDrawing picks 2D or 3D from the first four bytes. ReadElements then
 * walks element headers in order and sends each one by type to a reader that consumes the display
 * header, creates a native entity, sets its geometry, colour and line type, and adds it to the
 * entity container of the block it was given. Cell headers recurse into a nested block bounded by
 * an end offset, and shared cells are linked by block name. Is3D, Palette and NestingDepth are
 * shared by all readers: Is3D fixes how many values every point and matrix read consumes, Palette
 * feeds every colour lookup, and NestingDepth bounds cell recursion. After reading, with read
 * errors swallowed, the active view's extent sets Height and a palette colour becomes the
 * background of every view.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

using ImageGear.Core;
using ImageGear.Vector;
using App.VectorInterop;
using U3D;
using SeekableStream = App.Metadata.EndianStream;

namespace Dgn
{

    //
    // DGN inner structures
    //

    internal class DgnImporter
    {
        private const float CoordinateScale = 100000.0f;
        /// <summary>
        /// Multiplier for raw 32-bit integers that ReadRotation turns into quaternion components
        /// and ReadIntMatrix turns into matrix entries; a stored 1,000,000 becomes about 4.6566.
        /// </summary>
        private const float AngleScale = 0.000004656613f;
        /// <summary>
        /// Mask for bit 31 of an element header's ZLow, which ReadLevelSymbology tests before
        /// looking at any other bit.
        /// </summary>
        private const uint HighBit = 0x80000000;
        /// <summary>
        /// Upper bound on cell headers open at once; ReadCellHeader throws when NestingDepth
        /// already equals it, so at most 64 levels of nested cells are read.
        /// </summary>
        private const int MaxNestingDepth = 64;

        /// <summary>
        /// Native drawing that every entity, block, layer, view and font is created in;
        /// ImportDrawing also takes its content block as the top-level container.
        /// </summary>
        public IntPtr DrawingHandle;
        public IntPtr CurrentHandle;
        /// <summary>
        /// Width passed to the constructor; ImportDrawing derives Height from it and the active
        /// view's aspect.
        /// </summary>
        public int Width;
        /// <summary>
        /// Starts equal to Width and is replaced in ImportDrawing by Width divided by the active
        /// view's aspect, never less than 1.
        /// </summary>
        public int Height;
        public ImGearColorSpaceIDs ColorSpace;
        /// <summary>
        /// When null every level passes. Otherwise ReadElements compares an element's level with
        /// the first four entries only, so the array needs at least four. An element matching none
        /// of them creates nothing but is still stepped over.
        /// </summary>
        public short[] LevelFilter;
        /// <summary>
        /// Set by ReadElements after it reads a colour table element; nothing here clears it.
        /// </summary>
        public bool HasColorTable;
        /// <summary>
        /// Set by ImportDrawing from the signature before any element is read. It decides whether
        /// each point has a z value, whether matrices are 2×2 or 3×3, and whether a rotation is one
        /// angle or four quaternion integers, so a wrong value shifts every later read.
        /// </summary>
        public bool Is3D;
        /// <summary>
        /// Number of cell headers whose nested elements are being read; ReadCellHeader raises it
        /// around its recursive ReadElements call and lowers it in a finally block.
        /// </summary>
        public int NestingDepth;
        /// <summary>
        /// Colour lookup used by GetColor and by the view background; the constructor fills all 256
        /// entries from DefaultColorTable and ReadColorTable overwrites entries 0 to 254.
        /// </summary>
        public ImGearRGBQuad[] Palette = new ImGearRGBQuad[256];

        /// <summary>
        /// Stores the drawing and width, makes Height equal to the width until ImportDrawing
        /// recomputes it, and loads the default palette.
        /// </summary>
        public DgnImporter(IntPtr hDrwng, int nWidth)
        {
            DrawingHandle = hDrwng;
            Width = nWidth;
            Height = nWidth;
            ColorSpace = ImGearColorSpaceIDs.RGB;
            CurrentHandle = IntPtr.Zero;

            int nDest = 0;
            int nSource = 0;
            // nSource advances by three per entry, so the 256 entries consume the 768-byte
            // DefaultColorTable exactly, each triple taken as blue, green, red; entry 1, for
            // example, reads bytes 3, 4 and 5.
            for (; nDest < 256; nDest++)
            {
                Palette[nDest].Blue = DefaultColorTable[nSource++];
                Palette[nDest].Green = DefaultColorTable[nSource++];
                Palette[nDest].Red = DefaultColorTable[nSource++];
                Palette[nDest].Reserved = 0;
            }
        }

        /// <summary>
        /// Multiplies two 4×4 matrices stored with index row + 4 × column, so result(i, j) is the
        /// sum over k of left(i, k) × right(k, j); with left the identity the result equals right.
        /// All three arrays need at least 16 elements.
        /// </summary>
        public static void MultiplyMatrix4(float[] left, float[] right, float[] result)
        {
            // temporary buffer
            // necessary to guarantee that 'result == left' or 'result == right' will work
            float[] tmpBuf = new float[16];

            for (int i = 0; i < 4; i++)
            {
                // Each of the four statements fills row i of one result column; right[4 × j + k]
                // is right(k, j), so the four lines give columns 0 to 3 in turn.
                tmpBuf[i + 4 * 0] = left[i + 4 * 0] * right[0 + 0] + left[i + 4 * 1] * right[0 + 1] + left[i + 4 * 2] * right[0 + 2] + left[i + 4 * 3] * right[0 + 3];
                tmpBuf[i + 4 * 1] = left[i + 4 * 0] * right[4 + 0] + left[i + 4 * 1] * right[4 + 1] + left[i + 4 * 2] * right[4 + 2] + left[i + 4 * 3] * right[4 + 3];
                tmpBuf[i + 4 * 2] = left[i + 4 * 0] * right[8 + 0] + left[i + 4 * 1] * right[8 + 1] + left[i + 4 * 2] * right[8 + 2] + left[i + 4 * 3] * right[8 + 3];
                tmpBuf[i + 4 * 3] = left[i + 4 * 0] * right[12 + 0] + left[i + 4 * 1] * right[12 + 1] + left[i + 4 * 2] * right[12 + 2] + left[i + 4 * 3] * right[12 + 3];
            }
            // Copying only after every entry is computed is what lets a caller pass the same array
            // as left and result, as ReadRotation and ReadSharedCellInstance do.
            Array.Copy(tmpBuf, 0, result, 0, tmpBuf.Length);
        }

        /// <summary>
        /// Reads four bytes and reports whether they equal the first four bytes of any of the five
        /// signatures; the caller's stream position is restored afterwards whether or not it
        /// matches.
        /// </summary>
        public static bool IsDgnFile(SeekableStream stream)
        {
            byte[] bSignature = new byte[4];

            long nPosition = stream.Position;
            stream.Read(bSignature, 0, 4);

            // The OLE pattern is accepted here, but GetVersion has no case for it, so such a
            // stream imports as DGN_VERSION_UNKNOWN with Is3D false.
            bool bValid = SignaturesEqual(OleSignature, bSignature, 4) ||
                          SignaturesEqual(Dgn2DSignature, bSignature, 4) ||
                          SignaturesEqual(Dgn3DSignature, bSignature, 4) ||
                          SignaturesEqual(Cell2DSignature, bSignature, 4) ||
                          SignaturesEqual(Cell3DSignature, bSignature, 4);

            // return original position
            stream.Seek(nPosition, IGSeekOrigin.BEGIN);

            return bValid;
        }

        //
        // public methods
        //
        public void ImportDrawing(SeekableStream ipStream, int npSheet, VectorOptions opWnd)
        {
            // Top-level elements are added to the drawing's content block, fetched here and passed
            // to ReadElements as the container.
            IntPtr hDrwng = IntPtr.Zero;
            NativeVectorMethods.DrwngGetContent(DrawingHandle, ref hDrwng);

            // Any exception while reading, including the cell nesting limit, is swallowed;
            // entities already added stay in the drawing and view setup still runs. ReadElements
            // is called with both limits at -1, so it has no exit of its own and stops only when
            // something throws.
            try
            {   // set up
                // GetVersion puts the stream back where it was, so the four signature bytes are
                // read again as the start of the first element header.
                DGN_VERSION dgnVer = GetVersion(ipStream);
                // Only the two 3D variants set Is3D; 2D, cell 2D and unknown versions read every
                // element as 2D.
                if (dgnVer == DGN_VERSION.DGN_VERSION_DGN1_3D ||
                    dgnVer == DGN_VERSION.DGN_VERSION_CEL1_3D)
                    Is3D = true;
                else
                    Is3D = false;

                // read & translate
                ReadElements(ipStream, hDrwng, -1, -1);
            }
            catch
            {
                // ignore errors
            }

            IntPtr hView = IntPtr.Zero;
            // Runs after reading, whether or not reading failed, and before the active view is
            // queried.
            NativeVectorMethods.GpbVectDataInit(DrawingHandle);
            NativeVectorMethods.DrwngGetActiveview(DrawingHandle, ref hView);
            // Without an active view the method throws a plain Exception after the drawing has
            // already been filled.
            if (hView != IntPtr.Zero)
            {   // active view, for fixing aspect
                // min/max box of the view
                ImGearVectorMinMax rangeBox = new ImGearVectorMinMax(); 

                NativeVectorMethods.ViewGetMinmax(hView, ref rangeBox);

                // Aspect is view width over view height; a range 200 wide and 100 high gives 2.
                float fAspect = (rangeBox.m_xmax - rangeBox.m_xmin) / (rangeBox.m_ymax - rangeBox.m_ymin);

                // Rounds to the nearest integer; with Width 800 and aspect 2, Height becomes 400.
                Height = (int)(Width / fAspect + 0.5);
                // A view range with nonzero width and zero height gives an infinite aspect, Width
                // / aspect is 0, and Height falls back to 1.
                if (Height <= 0)
                    Height = 1;

                // opWnd.b selects the background entry: zero picks palette entry 0, anything else
                // entry 255, which ReadColorTable never replaces.
                int nPalIdx = (opWnd.b == 0 ? 0 : 255) ;

                ImGearVectorColor vBackground = new ImGearVectorColor();
                int nViewCount = (int)0;

                // The colour channels come from the chosen palette entry and the background is
                // made fully opaque.
                vBackground.m_r = Palette[nPalIdx].Red;
                vBackground.m_g = Palette[nPalIdx].Green;
                vBackground.m_b = Palette[nPalIdx].Blue;
                vBackground.m_a = 255;

                NativeVectorMethods.DrwngGetViewcount(DrawingHandle, ref nViewCount);

                // Every view the drawing reports, including those created by ReadNamedViews, gets
                // the same background; hView is reused for each.
                for( int nViewIdx = (int)0; nViewIdx < nViewCount; nViewIdx++)
                {
                    NativeVectorMethods.DrwngGetView(DrawingHandle, (int)nViewIdx, ref hView);
                    NativeVectorMethods.ViewSetBkcolor(hView, vBackground);
                }
            }
            else
                throw new Exception();
        }


        //
        // private methods - main
        //

        private void ReadElements(SeekableStream ipStream, IntPtr hLayer, int npNumElems, int npMaxOffs)
        {
            // One header struct is reused for every element; ReadElementHeader overwrites all of
            // its fields on each pass.
            ElementHeader sElmHdr = new ElementHeader();
            bool bContinue = true;

            // npNumElems of -1 means no count limit, and a positive value counts down to zero.
            // npMaxOffs of zero or less means no offset limit; otherwise the loop stops once the
            // stream reaches it.
            while (npNumElems != 0 && bContinue != false)
            {
                long nStructEnd;      // end of element structure with header
                bool bUpdatePos = true;
                
                ReadElementHeader(ipStream, ref sElmHdr);
                // nStructEnd is the position right after the 28-byte header, the base for skipping
                // to the next element.
                nStructEnd = ipStream.Position;

                int ltLevel = 0;
                // With no filter ltLevel stays 0 and passes the check below; with a filter it ends
                // at the matching index, or at 4 when none of the first four entries equals the
                // level.
                if (LevelFilter != null)
                {
                    for (; ltLevel < 4; ltLevel++)
                    {
                        if (LevelFilter[ltLevel] == sElmHdr.level)
                            break;
                    }
                }

                // interpret element if it is not deleted
                // and if it is at the necessary level/range
                if (sElmHdr.deleted == 0 && ltLevel < 4)
                {
                    // Types given an empty case, like types with no case at all, create nothing;
                    // the seek below still steps over them.
                    switch (sElmHdr.ElementType)
                    {
                        case 7: break;
                        case 8: break;
                        case 9: break;
                        case 13: break;
                        case 18: break;
                        case 19: break;
                        case 20: break;
                        case (ushort)DGNENTITIES.DGN_BSPLINE_POLE: break;
                        case 22: break;
                        case 23: break;

                        // Shared cell definitions and the other two cases that clear bUpdatePos
                        // leave the stream positioned by themselves, so the generic seek is turned
                        // off for them.
                        case (ushort)DGNENTITIES.DGN_SHAREDCELL_DEF:
                            ReadSharedCellDefinition(ipStream, ref sElmHdr, hLayer);
                            bUpdatePos = false;
                            break;

                        case (ushort)DGNENTITIES.DGN_SHAREDCELL_INS:
                            ReadSharedCellInstance(ipStream, ref sElmHdr, hLayer);
                            break;

                        case (ushort)DGNENTITIES.DGN_SHAPE:
                            ReadShape(ipStream, ref sElmHdr, hLayer);
                            break;

                        // Nested elements are read by a recursive ReadElements bounded by the
                        // cell's end, so the stream already sits at or past the cell's end.
                        case (ushort)DGNENTITIES.DGN_CELLHEADER:
                            ReadCellHeader(ipStream, ref sElmHdr, hLayer);
                            bUpdatePos = false;
                            break;

                        case (ushort)DGNENTITIES.DGN_LINE_STRING:
                            ReadLineString(ipStream, ref sElmHdr, hLayer);
                            break;

                        case (ushort)DGNENTITIES.DGN_CMPLX_CHAIN:
                        case (ushort)DGNENTITIES.DGN_CMPLX_SHAPE:
                            ReadComplexElement(ipStream, ref sElmHdr, hLayer);
                            break;

                        case (ushort)DGNENTITIES.DGN_CURVE:
                            ReadCurve(ipStream, ref sElmHdr, hLayer);
                            break;

                        // ReadSurfacePoles consumes the pole, knot, weight and boundary elements
                        // after the surface header and rewinds to the first element that is not
                        // one of them.
                        case (ushort)DGNENTITIES.DGN_BSPLINE_SURFACE:
                            ReadBSplineSurface(ipStream, ref sElmHdr, hLayer);
                            bUpdatePos = false;
                            break;

                        case (ushort)DGNENTITIES.DGN_TEXT:
                            ReadText(ipStream, ref sElmHdr, hLayer);
                            break;

                        case (ushort)DGNENTITIES.Arc:
                            ReadArc(ipStream, ref sElmHdr, hLayer);
                            break;

                        case (ushort)DGNENTITIES.DGN_ELLIPSE:
                            ReadEllipse(ipStream, ref sElmHdr, hLayer);
                            break;

                        case (ushort)DGNENTITIES.DGN_LINE:
                            ReadLine(ipStream, ref sElmHdr, hLayer);
                            break;

                        // For group data the level field is reused as a sub-kind: 1 reads a colour
                        // table, 3 reads named views, and other values create nothing.
                        case (ushort)DGNENTITIES.DGN_GROUPDATA:
                            switch (sElmHdr.level)
                            {
                                case (ushort)DGNGRPDATA.DGN_GRP_NAMEDVIEW:
                                    ReadNamedViews(ipStream, ref sElmHdr, hLayer);
                                    break;
                                case (ushort)DGNGRPDATA.DGN_GRP_COLORTABLE:
                                    ReadColorTable(ipStream, ref sElmHdr, hLayer);
                                    HasColorTable = true;
                                    break;
                                default:
                                    break;
                            }
                            break;
                        case (ushort)DGNENTITIES.DGN_LEVELSYM:
                            ReadLevelSymbology(ipStream, ref sElmHdr, hLayer);
                            break;
                        default:
                            break;
                    }
                }

                // An element occupies 4 bytes plus words × 2, and nStructEnd is 28 bytes
                // (Marshal.SizeOf of ElementHeader) past its start. The next element therefore
                // starts at nStructEnd + 2 × words − 24; words of 30 gives start + 64.
                if (bUpdatePos)
                {
                    // Inside a cell the seek never goes beyond the cell's end offset, even if an
                    // element's word count reaches further.
                    if (npMaxOffs > 0 && nStructEnd + (sElmHdr.words * 2) - (int)(Marshal.SizeOf(typeof(ElementHeader))-4) > npMaxOffs)
                        ipStream.Seek(npMaxOffs, IGSeekOrigin.BEGIN);
                    else    
                        ipStream.Seek(nStructEnd + (sElmHdr.words * 2) - (int)(Marshal.SizeOf( typeof(ElementHeader))-4), IGSeekOrigin.BEGIN);
                }

                // Once the stream reaches or passes the limit, the cell's nested elements are done
                // and control returns to ReadCellHeader.
                if (npMaxOffs > 0 && npMaxOffs <= ipStream.Position)
                    bContinue = false;

                // Negative counts stay negative, so -1 keeps the count limit off.
                if (npNumElems > 0)
                    npNumElems--;
            }
        }

        // read element
        private void ReadSharedCellDefinition(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            // When ReadDisplayHeader reports a nonzero class, the method returns with the stream
            // just past the display header.
            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style


            // get rid of element headers
            short nSkipWrds;
            byte[] szname = new byte[17];

            // Word count of the rest of the definition, measured from the position recorded next;
            // the final seek jumps that many words ahead, so 200 words means 400 bytes.
            nSkipWrds = Read16Bit(ipStream);

            long nPosition = ipStream.Position;

            // The block name lies 126 bytes past the recorded position, which is 128 bytes past
            // the display header, the same offset ReadSharedCellInstance reads its name from.
            ipStream.Seek(126, IGSeekOrigin.CURRENT);
            // Sixteen name bytes fill szname; its 17th byte stays zero and is carried into the
            // string by ToChars.
            ipStream.Read(szname, 0, 16);
            string strBlockName = new String(ToChars(szname));
            if (szname.Length == 0)
                strBlockName = UnknownBlockName;

            IntPtr hSubLayer = IntPtr.Zero;

            // The block is created in the drawing but not added to any container here; shared cell
            // instances later find it by this name.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.BLOCK, strBlockName, ref hSubLayer);

            // update stream position
            ipStream.Seek(nPosition + (nSkipWrds << 1), IGSeekOrigin.BEGIN);
        }


        // read element
        private void ReadSharedCellInstance(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            // Returns before reading anything else when the display header's class is nonzero;
            // ReadElements still steps over the element.
            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style
        
            // 74-126 element orientation
            // Axis are required to transform other elements from this 'cell' into the world system 
            // EW    x component of a vector in the direction of the 
            //       element's X axis, after transformation
            // NS    y component of a vector in the direction of the 
            //       element’s Y axis, after transformation
            // Z     z component of a vector in the direction of the 
            //       element’s Z axis, after transformation

            long nPosition = ipStream.Position;

            // Skips to the name at 128 bytes past the display header, matching where
            // ReadSharedCellDefinition reads a definition's name.
            ipStream.Seek(128, IGSeekOrigin.CURRENT);
            byte[] szname = new byte[17];
            // Sixteen bytes go into a 17-byte buffer whose last byte stays zero, so the lookup
            // name has the same form as the one the definition was created with.
            ipStream.Read(szname, 0, 16);
            string strBlockName = new String(ToChars(szname));
            if (szname.Length == 0)
                strBlockName = UnknownBlockName;

            IntPtr hSubLayer = IntPtr.Zero;

            int nFlags = 0;

            // Looks the definition up by name; the index written to nFlags selects the entity
            // fetched next.
            NativeVectorMethods.DrwngFindEntityindex(DrawingHandle, strBlockName, 0, ref nFlags);

            NativeVectorMethods.DrwngGetEntity(DrawingHandle, nFlags, ref hSubLayer);


            // When no definition comes back, the instance creates nothing and ReadElements steps
            // over it.
            if (hSubLayer != IntPtr.Zero)
            {
                IntPtr pFirstChild = IntPtr.Zero;
                IntPtr pUpdateLayer = IntPtr.Zero;

                // A new unnamed BLOCK is added to hLayer's container and the shared definition is
                // placed inside it. The transform below is set on that wrapper, so the definition
                // block, which every instance with this name reuses, keeps its own matrix.
                NativeVectorMethods.BlockGetEntitycont(hLayer, ref pUpdateLayer);

                NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.BLOCK, "", ref pFirstChild);

                NativeVectorMethods.EntcontAddEntity(pUpdateLayer, pFirstChild);

                NativeVectorMethods.BlockGetEntitycont(pFirstChild, ref pUpdateLayer);

                NativeVectorMethods.EntcontAddEntity(pUpdateLayer, hSubLayer);

                // Rewinds to just after the display header, where translation, scale, matrix and
                // origin are stored ahead of the name.
                ipStream.Seek(nPosition, IGSeekOrigin.BEGIN);

                ImGearVectorPoint3D vTranslation = new ImGearVectorPoint3D();
                ImGearVectorPoint3D vScale = new ImGearVectorPoint3D();

                // Translation and scale values
                ReadIntPoint(ipStream, ref vTranslation);
                // Translation and scale are read in their stored order so that the matrix after
                // them is read from the right place.
                ReadIntPoint(ipStream, ref vScale);

                float[] marixQuat = new float[16];
                float[] marixAxis = new float[16];

                // ReadIntMatrix reads four integers in 2D or nine in 3D, each scaled by
                // AngleScale.
                ReadIntMatrix(ipStream, marixQuat);
                NativeVectorMethods.EntGetMatrix(pFirstChild, marixAxis);
                // The wrapper's current matrix is multiplied by the stored one, and the product is
                // written back into marixAxis before being set.
                MultiplyMatrix4(marixAxis, marixQuat, marixAxis);
                NativeVectorMethods.EntSetMatrix(pFirstChild, marixAxis);
           
                ImGearVectorPoint3D vOrigin = new ImGearVectorPoint3D();

                ReadIntPoint(ipStream, ref vOrigin);
                // The stored origin is applied as a move of the wrapper after its matrix is set.
                NativeVectorMethods.EntMove(pFirstChild, vOrigin.m_x, vOrigin.m_y, vOrigin.m_z, 0);
            }
        }


        /// <summary>
        /// Builds a POLYLINE from a shape element: display header, vertex count, then that many
        /// integer points, followed by colour, line type and insertion into hLayer's container.
        /// </summary>
        private void ReadShape(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;
            IntPtr hFirstChild = IntPtr.Zero;

            ImGearVectorVertex vImGVVertex = new ImGearVectorVertex();

            // Every vertex is stored with flags 0; the same vertex struct is refilled for each
            // point.
            vImGVVertex.m_flags = 0;
            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);

            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.POLYLINE, "", ref hElmLayer);

            // The count comes from the stream's own ReadInt16 and is cast to ushort, so it ranges
            // from 0 to 65535.
            ushort nVrts = (ushort)ipStream.ReadInt16();

            NativeVectorMethods.PolylineGetVertexcont(hElmLayer, ref hFirstChild);

            int nIdx = 0;

            for ( long nVrt = 0; nVrt < nVrts; nVrt++)
            {
                // Each point takes 8 bytes in 2D and 12 in 3D; in 2D m_z is not written and keeps
                // its earlier value.
                ReadIntPoint(ipStream, ref vImGVVertex.m_point);
                // The index of the new vertex comes back in nIdx and is used to set that vertex's
                // value.
                NativeVectorMethods.VertexcontCreateVertexEx1(hFirstChild, ref nIdx);
                NativeVectorMethods.VertexcontSetVertexValue(hFirstChild, nIdx, ref vImGVVertex);
            }

            // Colour and line type come from the display header's symbology; the entity is added
            // to the container last.
            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }

        // read element
        private void ReadCellHeader(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();
            // The class flag returned here is not checked, so a cell header is read whatever its
            // class.
            ReadDisplayHeader(ipStream, ref sDispHdr);

            IntPtr hUpdateLayer = IntPtr.Zero;
            IntPtr hSubLayerDef = IntPtr.Zero;

            ushort nBmpByteSize;
            byte[] szExtCellNm = new byte[7];
            ushort[] Wbty = new ushort[4];

            ImGearVectorPoint3D vConstPnt_0 = new ImGearVectorPoint3D();
            ImGearVectorPoint3D vConstPntWeights_0 = new ImGearVectorPoint3D();
            ImGearVectorPoint3D vConstPnt_1 = new ImGearVectorPoint3D();

            // Words of cell data that follow this count; together with nPos this gives the offset
            // where the cell ends.
            nBmpByteSize = (ushort)Read16Bit(ipStream);

            // nPos is the position right after the count; nested elements are read up to nPos + 2
            // × nBmpByteSize, so nPos 1000 and a count of 50 end the cell at 1100.
            int nPos = (int)ipStream.Position;

            // Two radix-50 words decode into up to six characters; C# evaluates arguments left to
            // right, so the first word read is the first argument.
            Radix50ToAscii((ushort)Read16Bit(ipStream), (ushort)Read16Bit(ipStream), szExtCellNm);
            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            // The cell becomes a BLOCK named after the decoded name and is added to hLayer's
            // container; every nested element is added inside it.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.BLOCK, new String(ToChars(szExtCellNm)), ref hSubLayerDef);
            NativeVectorMethods.EntcontAddEntity(hUpdateLayer, hSubLayerDef);


            // The remaining fixed fields are read in their stored order; the nested elements start
            // right after the last point read here.
            Read16Bit(ipStream);

            Wbty[0] = (ushort)Read16Bit(ipStream);
            Wbty[1] = (ushort)Read16Bit(ipStream);
            Wbty[2] = (ushort)Read16Bit(ipStream);
            Wbty[3] = (ushort)Read16Bit(ipStream);

            ReadIntPoint(ipStream, ref vConstPnt_0);
            ReadIntPoint(ipStream, ref vConstPntWeights_0);

            float[] matrix = new float[16];
            // ReadIntMatrix consumes four integers in 2D or nine in 3D, so the size of this part
            // depends on Is3D.
            ReadIntMatrix(ipStream, matrix);
            ReadIntPoint(ipStream, ref vConstPnt_1);
            // A cell nested 64 deep throws; ImportDrawing catches the exception, which ends
            // reading of the whole file.
            if (NestingDepth >= MaxNestingDepth)
                throw new InvalidOperationException("Cell nesting is too deep.");
            NestingDepth++;
            try
            {
                // No count limit, only the offset limit; ReadElements stops once the stream
                // reaches the cell's end.
                ReadElements(ipStream, hSubLayerDef, -1, nPos + (nBmpByteSize << 1));
            }
            finally
            {
                // The finally block restores the depth even when a nested read throws.
                NestingDepth--;
            }
        }

        // read element
        private void ReadLineString(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;
            IntPtr hFirstChild = IntPtr.Zero;

            ImGearVectorVertex vImGVVertex = new ImGearVectorVertex();

            vImGVVertex.m_flags = 0;

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            // A line string becomes a POLYLINE with one vertex per stored point.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.POLYLINE, "", ref hElmLayer);

            // Here the count is read with Read16Bit, the little-endian word reader, and cast to
            // ushort.
            ushort nVrts = (ushort)Read16Bit(ipStream); 

            NativeVectorMethods.PolylineGetVertexcont(hElmLayer, ref hFirstChild);

            // Each iteration reads 8 or 12 bytes depending on Is3D and appends one vertex with
            // flags 0.
            for (int idx = 0; idx < nVrts; idx++)
            {
                ReadIntPoint(ipStream, ref vImGVVertex.m_point);
                // iIdx is reset before each create call, which returns the new vertex's index in
                // it.
                int iIdx = 0;
                NativeVectorMethods.VertexcontCreateVertexEx1(hFirstChild, ref iIdx);
                NativeVectorMethods.VertexcontSetVertexValue(hFirstChild, iIdx, ref vImGVVertex);
            }

            // Symbology colour and line type are applied before the entity joins hLayer's
            // container.
            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }

        // read element
        private void ReadComplexElement(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            return;
        }

        // read element
        private void ReadCurve(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // Returns before reading anything when the header's complex flag is set; ReadElements
            // then steps over the element.
            if (sElmHdr.complex != 0)
                return; // no style

            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;
            IntPtr hFirstChild = IntPtr.Zero;

            ImGearVectorVertex stVertex = new ImGearVectorVertex();

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.POLYLINE, "", ref hElmLayer);


            // A signed count; zero or a negative value skips the loop and leaves a polyline with
            // no vertices.
            short nKnotCnt = Read16Bit(ipStream);

            NativeVectorMethods.PolylineGetVertexcont(hElmLayer, ref hFirstChild);

            int iIdx = 0;

            // Every stored point is read so the stream stays aligned, but only indices 2 to
            // nKnotCnt − 3 become vertices; with six points, indices 2 and 3 are kept, and with
            // four or fewer none are.
            for (int idx = 0; idx < nKnotCnt; idx++)
            {
                if (idx > 1 && idx < nKnotCnt - 2)
                {
                    ReadIntPoint(ipStream, ref stVertex.m_point);
                    NativeVectorMethods.VertexcontCreateVertexEx1(hFirstChild, ref iIdx);
                    NativeVectorMethods.VertexcontSetVertexValue(hFirstChild, iIdx, ref stVertex);
                }
                else
                    ReadIntPoint(ipStream, ref stVertex.m_point);
            }

            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }

        // read element
        private void ReadBSplineSurface(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            // Creates a NURBS_SURFACE entity; its poles and knots come from the elements that
            // follow the header.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.NURBS_SURFACE, "", ref hElmLayer);

            // Moves past a 4-byte value ahead of the curve flags.
            ReadDgnInt(ipStream);

            CurveFlags stCurveFlag = new CurveFlags();
            int nFlags = 0;

            // The low four bits give the first order field and bit 7 the closed flag.
            stCurveFlag.flags = (ushort)Read16Bit(ipStream);

            // Flag 4 is set from the closed bit; ReadSurfacePoles tests the same bit when counting
            // knots.
            if (stCurveFlag.closed != 0)
                nFlags |= 4;

            // This 16-bit value is passed as the second argument to NurbssurfaceInit; the two
            // words after it are read past.
            short nOrder1 = Read16Bit(ipStream);
            Read16Bit(ipStream);
            Read16Bit(ipStream);

            SurfaceFlags stSurfFlag = new SurfaceFlags();
            stSurfFlag.flags = (ushort)Read16Bit(ipStream);

            // Flag 8 records v_closed from the surface flags.
            if (stSurfFlag.v_closed != 0)
                nFlags |= 8;

            short nOrder2 = Read16Bit(ipStream);
            Read16Bit(ipStream);
            Read16Bit(ipStream);
            Read16Bit(ipStream);

            // The two 4-bit order fields are passed plus two, so a stored field of 2 becomes 4.
            NativeVectorMethods.NurbssurfaceInit(hElmLayer, (int)nOrder1, (int)nOrder2, stCurveFlag.order + 2, stSurfFlag.v_order + 2);
            NativeVectorMethods.NurbssurfaceSetFlags(hElmLayer, nFlags);


            // Must follow Init and SetFlags, because ReadSurfacePoles reads the orders, counts and
            // flags back from the surface.
            ReadSurfacePoles(ipStream, hElmLayer);


            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }

        // read element
        private void ReadText(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;
            IntPtr hTextObj = IntPtr.Zero;
            IntPtr hFont = IntPtr.Zero;

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            // A TEXT entity holds one text object, fetched with index 0, which receives the
            // string, size, font and colour.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.TEXT, "", ref hElmLayer);
            NativeVectorMethods.TextGetTextobj(hElmLayer, 0, ref hTextObj);

            // The stored font byte is read past; every text gets DefaultFontName below.
            ipStream.ReadByte(); // font
            // Justification code, mapped to alignment flags after the text is set.
            byte nJustification = ipStream.ReadByte();
            byte nTextLength;

            // The length multiplier is stored before the height multiplier.
            int nLengthMult = ReadDgnInt(ipStream);
            int nHeightMult = ReadDgnInt(ipStream);

            // Height is 6 × nHeightMult / 1000 / 100000 / 1.69; a multiplier of 169,000,000 gives
            // 6.
            NativeVectorMethods.TextobjSetFontheight(hTextObj, (float)(6f * nHeightMult / 1000f / 100000f / 1.69));
            NativeVectorMethods.TextobjSetFontwidth(hTextObj, (float)(4 * nLengthMult / 1000 / 100000f / 1.69));

            // Rotation comes before the origin in the stored record: one integer in 2D, four in
            // 3D.
            ReadRotation(ipStream, hElmLayer);

            ImGearVectorPoint3D vOrigin = new ImGearVectorPoint3D();
            ReadIntPoint(ipStream, ref vOrigin);
            NativeVectorMethods.EntMove(hElmLayer, vOrigin.m_x, vOrigin.m_y, vOrigin.m_z, 0);

            // The character count is one byte, so at most 255 characters; the byte after it is
            // read past.
            nTextLength = ipStream.ReadByte();
            ipStream.ReadByte();

            // One extra byte holds a terminating zero after the characters.
            byte[] szText = new byte[nTextLength + 1];
            ipStream.Read(szText, 0, (int)nTextLength);
            szText[(int)nTextLength] = 0;

            NativeVectorMethods.TextobjSetText(hTextObj, szText);

            int nAlignment = 0;

            // The nine codes 0–2, 6–8 and 12–14 combine one of 8, 16, 32, chosen by code mod 6,
            // with one of 1, 2, 4, chosen by code / 6; code 7 gives 16 | 2 = 18. Other codes leave
            // the alignment at 0.
            switch (nJustification)
            {
                case 0: nAlignment |= 9; break;
                case 1: nAlignment |= 17; break;
                case 2: nAlignment |= 33; break;
                case 6: nAlignment |= 10; break;
                case 7: nAlignment |= 18; break;
                case 8: nAlignment |= 34; break;
                case 12: nAlignment |= 12; break;
                case 13: nAlignment |= 20; break;
                case 14: nAlignment |= 36; break;
            }

            NativeVectorMethods.TextSetAlignment(hElmLayer, nAlignment);

            // A new font handle is created for every text element, at weight 400.
            NativeVectorMethods.DrwngCreateFont(DrawingHandle, DefaultFontName, 400, 0, 0, ref hFont);
            NativeVectorMethods.TextobjSetFont(hTextObj, hFont);
            NativeVectorMethods.TextobjSetColor(hTextObj, GetColor((int)sDispHdr.symb_color));

            // The entity joins the container before its box is measured and adjusted below.
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);

            // center the text in the element's range box
            ImGearVectorMinMax rangeBox = new ImGearVectorMinMax();

            // Centring happens only when the header's x and y ranges are non-empty; otherwise the
            // text stays at its stored origin.
            if (sElmHdr.XLow < sElmHdr.XHigh && sElmHdr.ylow < sElmHdr.YHigh)
            {
                // The entity's box is measured after its text, size, alignment, rotation and
                // origin move have all been applied.
                NativeVectorMethods.EntGetMinmax(hElmLayer, ref rangeBox);

                float fOffsetZ;
                // In 3D the z move is ZLow less 2^31, divided by 100000, not a difference from the
                // box.
                if (Is3D)
                    fOffsetZ = (float)((sElmHdr.ZLow - 2147483648.0) / 100000.0);
                else
                    fOffsetZ = 0f;

                // 2^31 is subtracted from the range values, so the range centre is ((low + high) /
                // 2 − 2^31) / 100000, and the move is that centre minus the box centre. With XLow
                // 2^31 + 100000 and XHigh 2^31 + 300000 the centre is 2.0, and a box from 0.5 to
                // 1.5 gives a move of 1.0.
                float fOffsetY = (float)((((double)sElmHdr.YHigh + (double)sElmHdr.ylow) / 2.0 - 2147483648.0) / 100000.0 - (rangeBox.m_ymax + rangeBox.m_ymin) / 2f);
                float fOffsetX = (float)((((double)sElmHdr.XHigh + (double)sElmHdr.XLow) / 2.0 - 2147483648.0) / 100000.0 - (rangeBox.m_xmax + rangeBox.m_xmin) / 2f);

                NativeVectorMethods.EntMove(hElmLayer, fOffsetX, fOffsetY, fOffsetZ, 0);
            }
        }

        // read element
        private void ReadArc(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;

            float dMajorAxis;
            float dMinorAxis;

            int nStartAngle;
            int nSweepAngle;

            // nDirection becomes -1 for a negative stored sweep, which later marks the arc
            // clockwise.
            int nDirection = 1;

            // Angles are integers in units of 1/360000 degree, since the conversions below divide
            // by 360000 before turning degrees into radians.
            nStartAngle = ReadDgnInt(ipStream);                
            nSweepAngle = ReadDgnInt(ipStream);

            if (nSweepAngle < 0)
            {
                nDirection = -1;
                // A negative sweep has its sign bit cleared and is negated: a stored value of
                // −2^31 + 100 becomes −100. A zero sweep is replaced by 360000.
                nSweepAngle = -(int)(nSweepAngle + 2147483648L);
            }
            else if ( nSweepAngle == 0 )
                nSweepAngle = 360000;

            // Both axes are VAX doubles of 8 bytes each.
            dMajorAxis = ReadVaxDouble(ipStream);
            dMinorAxis = ReadVaxDouble(ipStream);

            // An arc with either axis below about 1e-6 in magnitude creates no entity;
            // ReadElements skips the rest of the element.
            if (dMajorAxis * dMajorAxis < 0.000000000001 ||
                dMinorAxis * dMinorAxis < 0.000000000001 )
                return;

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.ARC, "", ref hElmLayer);

            // A start of 32,400,000 gives 90 degrees, or π/2 radians; the end angle is start plus
            // sweep converted the same way.
            NativeVectorMethods.ArcSetStartangle(hElmLayer, (float)((double)nStartAngle / 360000.0 * 3.141592653589793 / 180.0));
            NativeVectorMethods.ArcSetEndangle(hElmLayer, (float)(((double)nStartAngle + (double)nSweepAngle) / 360000.0 * 3.141592653589793 / 180.0));
            // Radii are the axes divided by 100000, the same scale the point readers use.
            NativeVectorMethods.ArcSetRadiusx(hElmLayer, (float)(dMajorAxis / 100000f));
            NativeVectorMethods.ArcSetRadiusy(hElmLayer, (float)(dMinorAxis / 100000f));

            if (nDirection < 0)
                NativeVectorMethods.ArcSetClockwise(hElmLayer, -1);

            // Rotation is read and applied before the centre point, matching their stored order.
            ReadRotation(ipStream, hElmLayer);

            ImGearVectorPoint3D vTemp = new ImGearVectorPoint3D();
            // The centre is stored as VAX doubles, two or three depending on Is3D, and is applied
            // as a move.
            ReadVaxPoint(ipStream, ref vTemp);
            NativeVectorMethods.EntMove(hElmLayer, vTemp.m_x, vTemp.m_y, vTemp.m_z, 0);

            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }

        // read element
        private void ReadEllipse(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();

            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            // An ellipse element stores two axes, a rotation and a centre, read in that order.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.ELLIPSE, "", ref hElmLayer);
        
            // Each axis divided by 100000 gives a radius; dMajorAxis is reused for the second
            // axis.
            float dMajorAxis = ReadVaxDouble(ipStream);
            NativeVectorMethods.EllipseSetRadiusx(hElmLayer, (float)(dMajorAxis / 100000f));

            dMajorAxis = ReadVaxDouble(ipStream);
            NativeVectorMethods.EllipseSetRadiusy(hElmLayer, (float)(dMajorAxis / 100000f));
  
            ReadRotation(ipStream, hElmLayer);

            ImGearVectorPoint3D vTemp = new ImGearVectorPoint3D();
            // The centre uses VAX doubles, like ReadArc, and is applied as a move after the
            // rotation.
            ReadVaxPoint(ipStream, ref vTemp);      
            NativeVectorMethods.EntMove(hElmLayer, vTemp.m_x, vTemp.m_y, vTemp.m_z, 0);

            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }

        // read element
        private void ReadLine(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();
            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            IntPtr hElmLayer = IntPtr.Zero;
            IntPtr hUpdateLayer = IntPtr.Zero;

            NativeVectorMethods.BlockGetEntitycont(hLayer, ref hUpdateLayer);
            // A line becomes an EASYLINE with two integer endpoints of 8 or 12 bytes each.
            NativeVectorMethods.DrwngCreateEntity(DrawingHandle, ImGearVectEntities.EASYLINE, "", ref hElmLayer);

            ImGearVectorPoint3D vPoint = new ImGearVectorPoint3D();

            // vPoint is filled once for the start and again for the end.
            ReadIntPoint(ipStream, ref vPoint);
            NativeVectorMethods.EasylineSetStartpoint(hElmLayer, ref vPoint);

            ReadIntPoint(ipStream, ref vPoint);
            NativeVectorMethods.EasylineSetEndpoint(hElmLayer, ref vPoint);

            ApplyColor(hElmLayer, (int)sDispHdr.symb_color);
            ApplyLineStyle(hElmLayer, ref sDispHdr);
            AddToLayer(hElmLayer, ref sElmHdr, hLayer);
        }


        // read element
        private void ReadNamedViews(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            short nViewCount;

            IntPtr hUpdateLayer = IntPtr.Zero;

            // Every named view is given the drawing's top-level content block, not hLayer.
            NativeVectorMethods.DrwngGetContent(DrawingHandle, ref hUpdateLayer);

            // Three words at the start of the group are read past.
            Read16Bit(ipStream);
            Read16Bit(ipStream);
            Read16Bit(ipStream);

            nViewCount = Read16Bit(ipStream);

            // The stored count is masked to two bits and the loop runs count + 1 times, so one to
            // four views are created; a stored 5 gives 1 and two views.
            nViewCount &= 3;

            byte[] szDispFileName = new byte[18];

            // An 18-byte name and two single bytes come before the first view record.
            ipStream.Read(szDispFileName, 0, 18);
            ipStream.ReadByte(); // bpixsz
            ipStream.ReadByte(); // reserve


            for (int ltIndex = 0; ltIndex <= nViewCount; ltIndex++)
            {
                IntPtr hElmLayer = IntPtr.Zero;
                // A new view is created in the drawing for each record.
                NativeVectorMethods.DrwngCreateView(DrawingHandle, ref hElmLayer);

                // One word and the four words of Wsym come first in each record.
                Read16Bit(ipStream);            

                short[] Wsym = new short[4];

                Wsym[0] = Read16Bit(ipStream);
                Wsym[1] = Read16Bit(ipStream);
                Wsym[2] = Read16Bit(ipStream);
                Wsym[3] = Read16Bit(ipStream);

                Point3d sOrigin = new Point3d();

                // Three integers are read even in 2D, unlike the point readers.
                sOrigin.X = ReadDgnInt(ipStream);
                sOrigin.Y = ReadDgnInt(ipStream);
                sOrigin.Z = ReadDgnInt(ipStream);

                // Divided by 100000 into the same units as element coordinates.
                double dOriginX = sOrigin.X / 100000.0;
                double dOriginY = sOrigin.Y / 100000.0;
                double dOriginZ = sOrigin.Z / 100000.0;

                // Three more integers are read past before the matrix.
                ReadDgnInt(ipStream);
                ReadDgnInt(ipStream);
                ReadDgnInt(ipStream);

                float[] matrix = new float[16];

                // Four VAX doubles in 2D or nine in 3D, placed by ReadVaxMatrix.
                ReadVaxMatrix(ipStream, matrix);

                NativeVectorMethods.ViewSetMatrix(hElmLayer, matrix);

                if (Is3D)
                {
                    // Convert the direction vector to azimuth/elevation
                    double dAzimuth = Math.Atan2(dOriginX, dOriginZ);
                    // Azimuth is atan2(x, z) and elevation atan2(−y, length); an origin of (1, 0,
                    // 1) gives azimuth π/4 and elevation 0.
                    double dRho = Math.Sqrt(dOriginX * dOriginX + dOriginY * dOriginY + dOriginZ * dOriginZ);
                    double dElevation = Math.Atan2(-dOriginY, dRho);

                    // The two rotations are applied after the stored matrix, about XZ first and
                    // then YZ.
                    NativeVectorMethods.ViewRotate(hElmLayer, (float)dAzimuth, ImGearVectDir.XZ, -1);
                    NativeVectorMethods.ViewRotate(hElmLayer, (float)dElevation, ImGearVectDir.YZ, -1);
                }

                // A scale double and an integer flag word end each record.
                ReadVaxDouble(ipStream); // fScale
                ReadDgnInt(ipStream); // nFlags

                // Each view shows the whole drawing content.
                NativeVectorMethods.ViewSetContent(hElmLayer, hUpdateLayer);
            }
        }


        /// <summary>
        /// Replaces palette entries from a colour table element: display header, one word, then
        /// byte triples.
        /// </summary>
        private void ReadColorTable(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // element's disp_hdr
            Disp_hdr sDispHdr = new Disp_hdr();
            if (ReadDisplayHeader(ipStream, ref sDispHdr))
                return; // no style

            Read16Bit(ipStream);

            // 255 triples are read, so entries 0 to 254 change and entry 255 keeps its default.
            for (int idx = 0; idx < 255; idx++)
            {
                // The stored order is red, green, blue, the reverse of DefaultColorTable's blue,
                // green, red; Reserved is left as it was.
                Palette[idx].Red   = ipStream.ReadByte();
                Palette[idx].Green = ipStream.ReadByte();
                Palette[idx].Blue  = ipStream.ReadByte();
            }
        }


        // read element
        private void ReadLevelSymbology(SeekableStream ipStream, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // Nothing happens unless bit 31 of ZLow is set; for this element type the range field
            // holds flags.
            if ((sElmHdr.ZLow & HighBit) != 0)
            {
                // Bit 17 or 18 set, or bit 16 clear, leads on: ZLow 0x80000000 creates a layer
                // with colour, 0x80010000 creates nothing, and 0x80050000 creates a layer without
                // colour.
                if ((sElmHdr.ZLow & 0x60000) != 0 ||
                    (sElmHdr.ZLow & 0x10000) == 0 )
                {
                    IntPtr hElmLayer = IntPtr.Zero;

                    // element's disp_hdr
                    Disp_hdr sDispHdr = new Disp_hdr();

                    if (ReadDisplayHeader(ipStream, ref sDispHdr))
                        return; // no style

                    // The layer is named with the level number in decimal, such as "12".
                    string strLayerName = string.Format("{0}", sElmHdr.level);
                    NativeVectorMethods.DrwngCreateLayer(DrawingHandle, strLayerName, ref hElmLayer);
                    
                    if ((sElmHdr.ZLow & 0x10000) == 0)
                    {
                        // The layer's colour comes from the display header's colour index through
                        // GetColor.
                        ImGearVectorColorEx vColor = GetColor( (int)sDispHdr.symb_color);

                        NativeVectorMethods.LayerSetDrawcolor(hElmLayer, ref vColor);
                    }
                }
            }
        }


        //
        // private methods - helpers
        //

        // b-spline surface poles, knots and weights
        private void ReadSurfacePoles(SeekableStream ipStream, IntPtr hSurface)
        {
            long nStructEnd;
            bool bContinue = true;
            int nIdx;
            int nWeightRow = 0;
            int nFlags = 0;

            Disp_hdr sDispHdr = new Disp_hdr();
            ElementHeader sElmHdr = new ElementHeader();
            ImGearVectorPoint3DEx vPole = new ImGearVectorPoint3DEx();

            int nMOrder = 0;
            int nNOrder = 0;
            int nPoleRow = 0;
            int nM = 0;
            int nN = 0;

            // The counts, orders and flags set by ReadBSplineSurface are read back from the
            // surface so that knots and weights can be sized.
            NativeVectorMethods.NurbssurfaceGetFlags(hSurface, ref nFlags);
            NativeVectorMethods.NurbssurfaceGetMorder(hSurface, ref nMOrder);
            NativeVectorMethods.NurbssurfaceGetNorder(hSurface, ref nNOrder);
            NativeVectorMethods.NurbssurfaceGetM(hSurface, ref nM);
            NativeVectorMethods.NurbssurfaceGetN(hSurface, ref nN);

            // Each pass reads one element after the surface header; the loop ends at the first
            // element of another type, or when a read throws.
            while (bContinue)
            {
                // nStructStart lets the default case put the stream back at an element that
                // belongs to whatever follows the surface.
                long nStructStart = ipStream.Position;

                ReadElementHeader(ipStream, ref sElmHdr);
                nStructEnd = ipStream.Position;

                if (sElmHdr.deleted == 0)
                {
                    switch (sElmHdr.ElementType)
                    {
                        case (ushort)DGNENTITIES.DGN_BSPLINE_POLE:
                        {
                            ReadDisplayHeader(ipStream, ref sDispHdr);
                            // Each pole element holds one row: a count and that many integer
                            // points.
                            short nPoleCount = Read16Bit(ipStream);

                            for (nIdx = 0; nIdx < nPoleCount; nIdx++)
                            {
                                ReadIntPointEx(ipStream, ref vPole);
                                // Points go to column nIdx of row nPoleRow with weight 1 from
                                // ReadIntPointEx; a later weight element replaces that weight.
                                NativeVectorMethods.NurbssurfaceSetPoint(hSurface, nIdx, nPoleRow, ref vPole);
                            }
                            // nPoleRow counts pole elements, so the k-th pole element fills row k
                            // − 1.
                            nPoleRow++;
                            break;
                        }

                        case (ushort)DGNENTITIES.DGN_BSPLINE_KNOT:
                        {
                            int nMKnots, nNKnots;
                            IntPtr hKnots = IntPtr.Zero;

                            ReadDisplayHeader(ipStream, ref sDispHdr);

                            // With flag 4 set the M direction stores nM − 1 knots, otherwise nM −
                            // nMOrder.
                            if ((nFlags & 4) != 0)
                                nMKnots = nM - 1;
                            else
                                nMKnots = nM - nMOrder;

                            // words counts the element after its first four bytes; 12 words of
                            // header and 4 of display header leave words − 16 for knots of two
                            // words each. With words 40 and 4 M knots, 8 N knots remain.
                            nNKnots = (sElmHdr.words - 16) / 2 - nMKnots;

                            // knots in M direction
                            NativeVectorMethods.NurbssurfaceGetMknotcont(hSurface, ref hKnots);

                            int nKnot;
                            int nCount = 0;

                            // Each knot container gets order zeros, then the stored knots divided
                            // by 2^31, then ones until it holds count + order values; nM 5 and
                            // nMOrder 3 on an open surface give 3 zeros, 2 stored knots and 3
                            // ones.
                            for (nIdx = 0; nIdx < nMOrder; nIdx++, nCount++)
                                NativeVectorMethods.DblcontAddValue(hKnots, 0f);

                            for (nIdx = 0; nIdx < nMKnots; nIdx++, nCount++)
                            {
                                nKnot = ReadDgnInt(ipStream);
                                // A stored 2^30 becomes 0.5.
                                NativeVectorMethods.DblcontAddValue(hKnots, (float)(nKnot / 2147483648f));
                            }

                            for (; nCount < nM + nMOrder; nCount++)
                                NativeVectorMethods.DblcontAddValue(hKnots, 1f);

                            // knots in N direction
                            NativeVectorMethods.NurbssurfaceGetNknotcont(hSurface, ref hKnots);

                            // N knots are built the same way from nNOrder, nNKnots and nN.
                            nCount = 0;

                            for (nIdx = 0; nIdx < nNOrder; nIdx++, nCount++)
                                NativeVectorMethods.DblcontAddValue(hKnots, 0f);

                            for (nIdx = 0; nIdx < nNKnots; nIdx++, nCount++)
                            {
                                nKnot = ReadDgnInt(ipStream);
                                NativeVectorMethods.DblcontAddValue(hKnots, (float)(nKnot / 2147483648f));
                            }

                            for (; nCount < nN + nNOrder; nCount++)
                                NativeVectorMethods.DblcontAddValue(hKnots, 1f);
                            break;
                        }

                        case (ushort)DGNENTITIES.DGN_BSPLINE_WEIGHT:
                        {
                            ReadDisplayHeader(ipStream, ref sDispHdr);

                            // A weight element supplies one integer per column of row nWeightRow;
                            // each point is read, given the raw integer as its weight, and written
                            // back.
                            for (nIdx = 0; nIdx < nM; nIdx++)
                            {
                                int nWeight = ReadDgnInt(ipStream);
                                NativeVectorMethods.NurbssurfaceGetPoint(hSurface, nIdx, nWeightRow, ref vPole);
                                vPole.m_w = nWeight;
                                NativeVectorMethods.NurbssurfaceSetPoint(hSurface, nIdx, nWeightRow, ref vPole);
                            }
                            // nWeightRow advances once per weight element, as nPoleRow does for
                            // poles.
                            nWeightRow++;
                            break;
                        }

                        case (ushort)DGNENTITIES.DGN_BSURF_BOUNDARY:
                        {
                            ReadDisplayHeader(ipStream, ref sDispHdr);
                            // A word is read past, then the boundary count; each boundary entry is
                            // two integers read past.
                            Read16Bit(ipStream);
                            short nBoundCount = Read16Bit(ipStream);

                            for (nIdx = 0; nIdx < nBoundCount; nIdx++)
                            {
                                ReadDgnInt(ipStream);
                                ReadDgnInt(ipStream);
                            }
                            break;
                        }

                        default:
                            // not a part of the surface
                            ipStream.Position = nStructStart;
                            bContinue = false;
                            return;
                    }

                    // Same skip arithmetic as ReadElements: nStructEnd + 2 × words − 24 is the
                    // start of the next element.
                    ipStream.Seek(nStructEnd + (sElmHdr.words * 2) - (int)(Marshal.SizeOf(typeof(ElementHeader)) - 4), IGSeekOrigin.BEGIN);
                }
            }
        }


        // version from signature
        private DGN_VERSION GetVersion(SeekableStream ipStream)
        {
            // Stays DGN_VERSION_UNKNOWN when none of the four DGN and cell signatures match; the
            // OLE signature has no case here.
            DGN_VERSION dgnVer = DGN_VERSION.DGN_VERSION_UNKNOWN;

            long nPosition = ipStream.Position;
            byte[] bSignature = new byte[4];
            ipStream.Read(bSignature, 0, 4);
            // The position is restored so the caller reads the first element from the start.
            ipStream.Position = nPosition;

            // Only the first four bytes of each six-byte signature are compared.
            if (SignaturesEqual(Dgn2DSignature, bSignature, 4))
                dgnVer = DGN_VERSION.DGN_VERSION_DGN1_2D;
            else if (SignaturesEqual(Dgn3DSignature, bSignature, 4))
                dgnVer = DGN_VERSION.DGN_VERSION_DGN1_3D;
            else if (SignaturesEqual(Cell2DSignature, bSignature, 4))
                dgnVer = DGN_VERSION.DGN_VERSION_CEL1_2D;
            else if (SignaturesEqual(Cell3DSignature, bSignature, 4))
                dgnVer = DGN_VERSION.DGN_VERSION_CEL1_3D;

            return dgnVer;
        }


        // radix-50 name to ASCII
        private void Radix50ToAscii(ushort nFirst, ushort nSecond, byte[] szName)
        {
            int nIdx;
            ushort[] nChars = new ushort[6];

            // Each word holds three base-40 digits: word / 1600, (word mod 1600) / 40, and word
            // mod 40; 1683 gives 1, 2, 3, which print as "ABC".
            nChars[0] = (ushort)(nFirst / 1600);
            nChars[1] = (ushort)((nFirst - nChars[0] * 1600) / 40);
            nChars[2] = (ushort)(nFirst - (nChars[0] * 1600 + nChars[1] * 40));
            nChars[3] = (ushort)(nSecond / 1600);
            nChars[4] = (ushort)((nSecond - nChars[3] * 1600) / 40);
            nChars[5] = (ushort)(nSecond - (nChars[3] * 1600 + nChars[4] * 40));

            // Digit 0 becomes a space, 1–26 the letters A–Z, 27 '$', 28 '.', and 30–39 the digits
            // 0–9.
            for (nIdx = 0; nIdx < 6; nIdx++)
            {
                if (nChars[nIdx] == 0)
                    szName[nIdx] = (byte)' ';
                else if (nChars[nIdx] >= 1 && nChars[nIdx] <= 26)
                    szName[nIdx] = (byte)(nChars[nIdx] + 'A' - 1);
                else if (nChars[nIdx] == 27)
                    szName[nIdx] = (byte)'$';
                else if (nChars[nIdx] == 28)
                    szName[nIdx] = (byte)'.';
                else
                {
                    // Digit 29, or any value of 40 or more, stops decoding; the terminator then
                    // goes at that position.
                    if (nChars[nIdx] < 30 || nChars[nIdx] > 39)
                        break;

                    szName[nIdx] = (byte)(nChars[nIdx] + '0' - 30);
                }
            }

            // After six decoded characters nIdx is 6, so szName needs at least seven bytes;
            // ReadCellHeader passes exactly seven.
            szName[nIdx] = 0;
        }


        // quaternion to rotation matrix
        private void QuaternionToMatrix(float[] matrix, ref IG_DGN_Quat quat)
        {
            // Scaling by 2 / squared norm gives a rotation for any nonzero quaternion; a zero
            // quaternion gets scale 0 and yields the identity.
            double dNorm = quat.X * quat.X + quat.Y * quat.Y + quat.Z * quat.Z + quat.W * quat.W;
            double dScale = dNorm > 0.0 ? 2.0 / dNorm : 0.0;

            double dXs = quat.X * dScale;
            double dYs = quat.Y * dScale;
            double dZs = quat.Z * dScale;

            double dWx = quat.W * dXs;
            double dWy = quat.W * dYs;
            double dWz = quat.W * dZs;

            double dXx = quat.X * dXs;
            double dXy = quat.X * dYs;
            double dXz = quat.X * dZs;

            double dYy = quat.Y * dYs;
            double dYz = quat.Y * dZs;
            double dZz = quat.Z * dZs;

            // The 3×3 block fills indices 0–2, 4–6 and 8–10, indices 3, 7, 11 and 12–14 are zero
            // and 15 is 1; W = 1 with X, Y, Z zero gives the identity.
            matrix[0] = (float)(1.0 - (dYy + dZz));
            matrix[4] = (float)(dXy + dWz);
            matrix[8] = (float)(dXz - dWy);
            matrix[12] = 0f;

            matrix[1] = (float)(dXy - dWz);
            matrix[5] = (float)(1.0 - (dXx + dZz));
            matrix[9] = (float)(dYz + dWx);
            matrix[13] = 0f;

            matrix[2] = (float)(dXz + dWy);
            matrix[6] = (float)(dYz - dWx);
            matrix[10] = (float)(1.0 - (dXx + dYy));
            matrix[14] = 0f;

            matrix[3] = 0f;
            matrix[7] = 0f;
            matrix[11] = 0f;
            matrix[15] = 1f;
        }


        // element rotation
        private void ReadRotation(SeekableStream ipStream, IntPtr hEntity)
        {
            // The first integer is the 2D angle, or the quaternion's W in 3D, so it is read before
            // the branch.
            int nValue = ReadDgnInt(ipStream);

            if (Is3D)
            {
                float[] matrixQuat = new float[16];
                IG_DGN_Quat quat = new IG_DGN_Quat();

                // The four integers are stored as W, X, Y, Z, and each is scaled by AngleScale.
                quat.W = nValue * AngleScale;
                nValue = ReadDgnInt(ipStream);
                quat.X = nValue * AngleScale;
                nValue = ReadDgnInt(ipStream);
                quat.Y = nValue * AngleScale;
                nValue = ReadDgnInt(ipStream);
                quat.Z = nValue * AngleScale;

                QuaternionToMatrix(matrixQuat, ref quat);

                float[] matrixEnt = new float[16];
                NativeVectorMethods.EntGetMatrix(hEntity, matrixEnt);
                // The entity's existing matrix is multiplied by the rotation, and the product is
                // written back to the entity.
                MultiplyMatrix4(matrixEnt, matrixQuat, matrixEnt);
                NativeVectorMethods.EntSetMatrix(hEntity, matrixEnt);
                return;
            }

            // In 2D the angle, in 1/360000 degree, becomes radians and the entity turns about the
            // z axis (0, 0, 1).
            NativeVectorMethods.EntRotate(hEntity, (float)(nValue / 360000.0 * 3.141592653589793 / 180.0), 0f, 0f, 1f, -1);
        }


        // interfaces
        private void AddToLayer(IntPtr hEntity, ref ElementHeader sElmHdr, IntPtr hLayer)
        {
            // interfaces
            IntPtr pHandle = IntPtr.Zero;
            // Adds the entity to the entity container of hLayer, which is the drawing content at
            // top level or the cell's block inside a cell.
            NativeVectorMethods.BlockGetEntitycont(hLayer, ref pHandle);
            NativeVectorMethods.EntcontAddEntity(pHandle, hEntity);
        }


        // attributes
        private void ApplyLineStyle(IntPtr hLayer, ref Disp_hdr sDispHdr)
        {
            float fLineWeight = (float)sDispHdr.symb_weight / 2147483648f;
            // Style codes 1 to 7 pick a 16-bit pattern; 0 leaves the pattern at 0.
            ushort niPatternSource = 0;

            // patterns
            switch (sDispHdr.symb_style)
            {
                case 1: niPatternSource = PatternStyle1; break;
                case 2: niPatternSource = PatternStyle2; break;
                case 3: niPatternSource = PatternStyle3; break;
                case 4: niPatternSource = PatternStyle4; break;
                case 5: niPatternSource = PatternStyle5; break;
                case 6: niPatternSource = PatternStyle6; break;
                case 7: niPatternSource = PatternStyle7; break;
                case 0:
                    break;
                default:
                    break;
            }

            int nCookie = 0;

            // The drawing returns a line type index for the pattern, and the entity is set to use
            // it.
            NativeVectorMethods.DrwngGetLinetypeindex(DrawingHandle, (int)niPatternSource, 0f, ref nCookie);

            NativeVectorMethods.EntSetLinetypeindex(hLayer, nCookie);

        }

        // color
        private ImGearVectorColorEx GetColor(int nColorIndex)
        {
            ImGearVectorColorEx opColor = new ImGearVectorColorEx();

            // The palette entry one past the index is used, so colour index 0 reads Palette[1];
            // the colour is opaque and its flags are -1.
            opColor.m_color.m_r = Palette[nColorIndex + 1].Red;
            opColor.m_color.m_g = Palette[nColorIndex + 1].Green;
            opColor.m_color.m_b = Palette[nColorIndex + 1].Blue;
            opColor.m_color.m_a = 255;
            opColor.m_flags = -1;

            return opColor;
        }

        /// <summary>
        /// Sets an entity's draw colour to the palette colour GetColor returns for the index.
        /// </summary>
        private void ApplyColor(IntPtr hLayer, int nColorIndex)
        {
            ImGearVectorColorEx oColor = GetColor(nColorIndex);

            NativeVectorMethods.EntSetDrawcolor(hLayer, ref oColor);
        }


        // misc
        private void Swap(ref byte p_delta, ref byte p_other)
        {
            byte p_result = p_delta;
            p_delta = p_other;
            p_other = p_result;
        }


        // read VAX 
        private float ReadVaxDouble(SeekableStream ipStream)
        {
            ushort nSign, nMantissa;
            byte bExponent;
            float fValue;
    
            // Eight stored bytes are placed in vaxDbl and rearranged bit by bit into IeeeDbl,
            // whose Value is then read as a double.
            VaxFloatBits vaxDbl = new VaxFloatBits();
            IeeeFloatBits IeeeDbl = new IeeeFloatBits();

            vaxDbl.Byte0 = ipStream.ReadByte();
            vaxDbl.Byte1 = ipStream.ReadByte();
            vaxDbl.Byte2 = ipStream.ReadByte();
            vaxDbl.Byte3 = ipStream.ReadByte();
            vaxDbl.Byte4 = ipStream.ReadByte();
            vaxDbl.Byte5 = ipStream.ReadByte();
            vaxDbl.Byte6 = ipStream.ReadByte();
            vaxDbl.Byte7 = ipStream.ReadByte();

            // When the Low and High overlays are zero the value is 0 and no conversion runs.
            if (vaxDbl.Low == 0 && vaxDbl.High == 0)
                fValue = 0.0f;
            else
            {
                // Vax -> IEEE
                Swap(ref vaxDbl.Byte0,ref vaxDbl.Byte1);
                // Each byte pair is swapped so that Byte0 holds the sign and the top bits of the
                // next field.
                Swap(ref vaxDbl.Byte2,ref vaxDbl.Byte3);
                Swap(ref vaxDbl.Byte4,ref vaxDbl.Byte5);
                Swap(ref vaxDbl.Byte6,ref vaxDbl.Byte7);

                int nSign1;
                if ((vaxDbl.Byte0 & 128) == 0)
                    nSign1 = 0;
                else
                    nSign1 = 1;

                nSign = (ushort)nSign1;
                // nMantissa takes the eight bits after the sign, seven from Byte0 and the top bit
                // of Byte1; bExponent takes bits 3 to 6 of Byte1.
                nMantissa = (ushort)(((vaxDbl.Byte0 & 127) << 1) | ((vaxDbl.Byte1 & 128) >> 7));
                bExponent = (byte)((vaxDbl.Byte1 & 120) >> 3);
                // 894 is added to that eight-bit field before packing; the sum is at most 1149, so
                // it fits in 11 bits.
                nMantissa += (894);

                // Word0 gets the sign in bit 15, the adjusted field in bits 4 to 14 and bExponent
                // in bits 0 to 3; its two bytes are then swapped.
                IeeeDbl.Word0 = (ushort)((nMantissa << 4) | bExponent | (nSign << 15));
                Swap(ref IeeeDbl.Byte0, ref IeeeDbl.Byte1);

                // Each of these six bytes takes the low three bits of one VAX byte as its top bits
                // and the top five bits of the next VAX byte as its low bits.
                IeeeDbl.Byte2 = (byte)((vaxDbl.Byte1 << 5) | (vaxDbl.Byte2 >> 3));
                IeeeDbl.Byte3 = (byte)((vaxDbl.Byte2 << 5) | (vaxDbl.Byte3 >> 3));
                IeeeDbl.Byte4 = (byte)((vaxDbl.Byte3 << 5) | (vaxDbl.Byte4 >> 3));
                IeeeDbl.Byte5 = (byte)((vaxDbl.Byte4 << 5) | (vaxDbl.Byte5 >> 3));
                IeeeDbl.Byte6 = (byte)((vaxDbl.Byte5 << 5) | (vaxDbl.Byte6 >> 3));
                IeeeDbl.Byte7 = (byte)((vaxDbl.Byte6 << 5) | (vaxDbl.Byte7 >> 3));

                // Reversing all eight bytes gives the order in which Value is read.
                Swap(ref IeeeDbl.Byte7,ref IeeeDbl.Byte0);
                Swap(ref IeeeDbl.Byte6,ref IeeeDbl.Byte1);
                Swap(ref IeeeDbl.Byte5,ref IeeeDbl.Byte2);
                Swap(ref IeeeDbl.Byte4,ref IeeeDbl.Byte3);

                // Results below 1e-6 in magnitude become 0 and others are narrowed to float; 5e-7
                // squared is 2.5e-13, so it becomes 0.
                fValue = (IeeeDbl.Value * IeeeDbl.Value < 1e-12) ? 0.0f : (float)IeeeDbl.Value;
            }

            return fValue;
        }



        // read matrix
        private void ReadVaxMatrix(SeekableStream ipStream, float[] matrix)
        {
            // Clearing first leaves every entry that is not read at zero.
            Array.Clear(matrix, 0, matrix.Length);

            int nDim = Is3D ? 3 : 2;

            // matrix[10] and matrix[15] start at 1; in 3D matrix[10] is then overwritten by a
            // stored value.
            matrix[10] = matrix[15] = 1;

            // Values fill index row × 4 + column with the column loop outside, so successive
            // doubles go to 0, 4, 8, 1, 5, 9, 2, 6, 10 in 3D and to 0, 4, 1, 5 in 2D.
            for (int nCol = 0; nCol < nDim; nCol++)
            {
                for (int nRow = 0; nRow < nDim; nRow++)
                {
                    matrix[nRow * 4 + nCol] = ReadVaxDouble(ipStream);
                }
            }
        }

        // read matrix
        private void ReadIntMatrix(SeekableStream ipStream, float[] matrix)
        {
            // Unread entries stay zero, and matrix[10] and matrix[15] start at 1.
            Array.Clear(matrix, 0, matrix.Length);

            matrix[10] = matrix[15] = 1;

            // Integers are read in the same index order as ReadVaxMatrix, 0, 4, 8, 1, 5, 9, 2, 6,
            // 10 in 3D and 0, 4, 1, 5 in 2D, each scaled by AngleScale.
            matrix[0] = (float)(ReadDgnInt(ipStream) * AngleScale);
            matrix[4] = (float)(ReadDgnInt(ipStream) * AngleScale);

            if (Is3D)
                matrix[8] = (float)(ReadDgnInt(ipStream) * AngleScale);

            matrix[1] = (float)(ReadDgnInt(ipStream) * AngleScale);
            matrix[5] = (float)(ReadDgnInt(ipStream) * AngleScale);

            if (Is3D)
            {
                matrix[9] = (float)(ReadDgnInt(ipStream) * AngleScale);
                matrix[2] = (float)(ReadDgnInt(ipStream) * AngleScale);
                matrix[6] = (float)(ReadDgnInt(ipStream) * AngleScale);
                matrix[10] = (float)(ReadDgnInt(ipStream) * AngleScale);
            }
        }

        // misc
        // read simple int    
        private int ReadDgnInt(SeekableStream ipStream)
        {
            // Builds a 32-bit value from two little-endian 16-bit words with the high word stored
            // first; the overlay gives this result on a little-endian host.
            UInt32Bytes val = new UInt32Bytes();

            // Bytes 01 00 02 00 land in Byte2, Byte3, Byte0, Byte1 and give 0x00010002, which is
            // 65538.
            val.Byte2 = ipStream.ReadByte();
            val.Byte3 = ipStream.ReadByte();
            val.Byte0 = ipStream.ReadByte();
            val.Byte1 = ipStream.ReadByte();

            // The unsigned value is cast to int, so a stored high bit yields a negative result.
            return (int)val.Dword;
        }

        // read simple short int
        private short Read16Bit(SeekableStream ipStream)
        {
            // The first stored byte becomes the low byte on a little-endian host, so bytes 34 12
            // give 0x1234.
            DGN_short val = new DGN_short();

            val.Byte0 = ipStream.ReadByte();
            val.Byte1 = ipStream.ReadByte();

            return (short)val.Word;
        }

        // points
        private int ReadVaxPoint(SeekableStream ipStream, ref ImGearVectorPoint3D opPnt)
        {
            int res = 8;
            // x

            opPnt.m_x = ReadVaxDouble(ipStream);
            // Each coordinate is a VAX double divided by 100000.
            opPnt.m_x = opPnt.m_x / 100000;
            // y

            opPnt.m_y = ReadVaxDouble(ipStream);
            opPnt.m_y = opPnt.m_y / 100000;
        
            // In 2D only x and y are read, and m_z keeps whatever the caller left in it.
            if (Is3D)
            {
                // z
                opPnt.m_z = ReadVaxDouble(ipStream);
                opPnt.m_z = opPnt.m_z / 100000;
                res += 4;
            }

            return res;
        }


        /// <summary>
        /// Reads two integers, or three in 3D, dividing each by 100000, so a stored 250000 becomes
        /// 2.5; in 2D m_z is not written.
        /// </summary>
        private int ReadIntPoint(SeekableStream ipStream, ref ImGearVectorPoint3D opPnt)
        {
            int res = 8;
            int value;   // temporary storage value/
            // x
            value = ReadDgnInt(ipStream);
            opPnt.m_x = (float)(value / 100000.0f);
            // y
            value = ReadDgnInt(ipStream);
            opPnt.m_y = (float)(value / 100000.0f);

            if (Is3D)
            {
                // z
                value = ReadDgnInt(ipStream);
                opPnt.m_z = (float)(value / 100000.0f);
            }

            return res;
        }
    

        /// <summary>
        /// Same reading as ReadIntPoint for an extended point, and also sets the weight m_w to 1.
        /// </summary>
        private int ReadIntPointEx(SeekableStream ipStream, ref ImGearVectorPoint3DEx opPnt)
        {
            int res = 8;
            int value;   // temporary storage value/
            // x
            value = ReadDgnInt(ipStream);
            opPnt.m_x = (float)(value / 100000.0f);
            // y
            value = ReadDgnInt(ipStream);
            opPnt.m_y = (float)(value / 100000.0f);

            if (Is3D)
            {
                // z
                value = ReadDgnInt(ipStream);
                opPnt.m_z = (float)(value / 100000.0f);
            }

            opPnt.m_w = 1.0f;

            return res;
        }
    

    
        /// <summary>
        /// Widens each byte to the char with the same code, 0 to 255; zero bytes are copied too, so
        /// nothing ends the string at a terminator.
        /// </summary>
        private char[] ToChars(byte[] ucsStr)
        {
            char[] pRes = new char[ucsStr.Length];
        
            for (int inIdx = 0; inIdx < ucsStr.Length; inIdx++)
            {
                pRes[inIdx] = (char)ucsStr[inIdx];
            }
        
            return pRes;
        }
    
        // read element header
        private void ReadElementHeader(SeekableStream ipStream, ref ElementHeader sElmHdr)
        {
            // Reads 28 bytes: two attribute bytes, the words count and six range integers;
            // ReadElements and ReadSurfacePoles skip by Marshal.SizeOf of this struct, so its
            // layout matters.
            byte bTemp;
            byte bTemp2;

            bTemp = ipStream.ReadByte(); // 1 byte (level+complex)
            bTemp2 = ipStream.ReadByte(); // 2 byte (type+deleted)

            // Level is the low six bits of the first byte, 0 to 63.
            sElmHdr.level = (ushort)(bTemp & 0x3f); // 0x3f = 00111111
            sElmHdr.complex = (ushort)((bTemp & 0x80) >> 8); // 0x80 = 10000000
            // Type is the low seven bits of the second byte and deleted is its top bit; a second
            // byte of 0x83 gives type 3 and deleted 1.
            sElmHdr.ElementType = (ushort)(bTemp2 & 0x7f); // 0x7f = 01111111
            sElmHdr.deleted = (ushort)((bTemp2 & 0x80) >> 7); // 0x80 = 10000000

            // words uses the little-endian word reader.
            sElmHdr.words = (ushort)Read16Bit(ipStream);
            // The range values use the word-swapped integer reader and are reinterpreted as
            // unsigned.
            sElmHdr.XLow = (uint)ReadDgnInt(ipStream);
            sElmHdr.ylow = (uint)ReadDgnInt(ipStream);
            sElmHdr.ZLow = (uint)ReadDgnInt(ipStream);
            sElmHdr.XHigh = (uint)ReadDgnInt(ipStream);
            sElmHdr.YHigh = (uint)ReadDgnInt(ipStream);
            sElmHdr.zhigh = (uint)ReadDgnInt(ipStream);

        }

        // read disp header
        private bool ReadDisplayHeader(SeekableStream ipStream, ref Disp_hdr sDispHdr)
        {
            // Four 16-bit words, 8 bytes, are read field by field; the struct's offsets play no
            // part in reading.
            sDispHdr.GroupId = (ushort)Read16Bit(ipStream);

            sDispHdr.attindx = Read16Bit(ipStream);
            sDispHdr.props = Read16Bit(ipStream);
            sDispHdr.symb = Read16Bit(ipStream);

            // Returns true when the low four bits of props are nonzero; ReadCellHeader and
            // ReadSurfacePoles ignore the result, and the other readers return without creating
            // anything.
            if (sDispHdr.props_class != 0)
                return true;

            return false;
        }

        // compare signatures
        private static bool SignaturesEqual(byte[] bPattern, byte[] bData, int nLength)
        {
            // Compares the first nLength bytes and stops at the first difference; both arrays need
            // at least nLength bytes.
            int nIdx = 0;
            for (; nIdx < nLength; nIdx++)
            {
                if (bPattern[nIdx] != bData[nIdx])
                    break;
            }

            // nIdx reaches nLength only when no byte differed.
            return nIdx == nLength;
        }


        // element types

        private static byte[] OleSignature = { 0xd0, 0xcf, 0x11, 0xe0, 0xa1, 0xb1 }; // ms file

        /// <summary>
        /// Each signature is six bytes long, but IsDgnFile and GetVersion compare only the first
        /// four.
        /// </summary>
        private static byte[] Dgn2DSignature = { 0x08, 0x09, 0xfe, 0x02, 0x01, 0x08 }; // fd2
        private static byte[] Dgn3DSignature = { 0xc8, 0x09, 0xfe, 0x02, 0x01, 0x08 }; // d3d
        private static byte[] Cell2DSignature = { 0x08, 0x05, 0x17, 0x00, 0x00, 0x00 }; // cf2 
        private static byte[] Cell3DSignature = { 0xc8, 0x05, 0x17, 0x00, 0x00, 0x00 }; // c3d

        private static string UnknownBlockName = "DGN_unknown";

        /// <summary>
        /// Every text element is created with this font at weight 400.
        /// </summary>
        private static string DefaultFontName = "Times new Roman";

        /// <summary>
        /// The digit in each name is the style code that selects it in ApplyLineStyle.
        /// </summary>
        private static ushort PatternStyle1 = 0xaaaa;
        private static ushort PatternStyle5 = 0xcccc;
        private static ushort PatternStyle2 = 0xf0f0;
        private static ushort PatternStyle3 = 0xff00;
        private static ushort PatternStyle7 = 0xff18;
        private static ushort PatternStyle4 = 0xff88;
        private static ushort PatternStyle6 = 0xff24;

        // embedded color table
        private static byte[] DefaultColorTable = { 
           0,   0,   0, 255, 255, 255,   0,   0, 255,   0, 255,   0,
           0, 255, 255,   0, 255,   0, 255,   0, 255, 255, 255,   0,
         255, 255, 255,   0,   0, 255,   0, 255,   0,   0, 255, 255,
         255,   0,   0, 255,   0, 255, 255, 255,   0, 255, 255, 255,
         255,   0, 102, 204,   0, 102, 153,  51, 102, 102,   0, 102,
          51,   0, 102,   0,   0, 102, 255, 255,  51, 204, 255, 102,
         153, 255,  51, 102, 255,  51,  51, 255,  51, 255, 204, 102,
         204, 204,  51, 153, 204,  51, 102, 204,  51,  51, 204,  51,
           0, 204,  51, 255, 153,  51, 204, 153,  51, 153, 153, 102,
         102, 153,  51,  51, 153,  51,   0, 153, 102, 255, 102,  51,
         204, 102,  51, 153, 102,  51, 102, 102,  51,  51, 102,  51,
           0, 102,  51, 255,  51,  51, 204,  51,  51, 153,  51,  51,
         102,  51,  51,  51,  51,  51,   0,  51,  51, 255,   0,  51,
         204,   0,  51, 153,   0, 102, 102,   0,  51,  51,   0,  51,
           0,   0,  51, 204, 255,  51, 153, 255,   0, 102, 255,   0,
         255, 204,  51, 204, 204,   0, 153, 204,   0, 102, 204,   0,
          51, 204,   0,   0, 204,   0, 255, 153,   0, 204, 153,   0,
         153, 153,  51, 102, 153,   0,  51, 153,   0,   0, 153,  51,
         255, 102,   0, 204, 102,   0, 153, 102,   0, 102, 102,   0,
          51, 102,   0,   0, 102,   0, 255,  51,   0, 204,  51,   0,
         153,  51,   0, 102,  51,   0,  51,  51,   0,   0,  51,   0,
         204,   0,   0, 153,   0,  51, 102,   0,   0,  51,   0,   0,
           0, 153, 153, 153,   0, 153,   0,   0, 153, 153, 153,   0,
           0, 153,   0, 153,   0,   0,  90, 255, 222, 160, 160, 160,
         136, 136, 136, 121, 121, 121, 105, 105, 105,  52,  52,  52,
          77,  77,  77,  40,  40,  40,  34,  34,  34,  28,  28,  28,
          21,  21,  21,  14,  14,  14,  89,  53,  15, 255, 255, 204,
         204, 255, 255, 204, 255, 204, 255, 204, 204, 233, 233, 233,
         227, 227, 227, 221, 221, 221, 214, 214, 214, 170, 170, 170,
         178, 178, 178, 189, 189, 189, 198, 198, 198,   0, 131, 127,
           0, 175, 175,  41, 255, 108,  51,  19,   0,  16,  41,  57,
          24,  24,  41,  82,  86, 111, 204,   0, 255, 153, 255, 255,
         102, 255, 255,  51, 255, 255, 255, 204, 255, 204, 204, 255,
         153, 204, 255, 102, 204, 255,  51, 204, 255,   0, 204, 255,
         255, 153, 255, 204, 153, 255, 153, 153, 255, 102, 153, 255,
          51, 153, 255,   0, 153, 255, 255, 102, 255, 204, 102, 255,
         153, 102, 255, 102, 102, 255,  51, 102, 255,   0, 102, 255,
         255,  51, 255, 204,  51, 255, 153,  51, 255, 102,  51, 255,
          51,  51, 255,   0,  51, 255, 153,   0, 255, 102,   0, 255,
          51,   0, 255, 255,   0, 204, 204, 255,   0, 153, 255, 204,
         102, 255, 204,  51, 255, 204,   0, 255, 204, 255, 204,   0,
         204, 204, 204, 153, 204, 204, 102, 204, 204,  51, 204, 204,
           0, 204, 204, 255, 153, 204, 204, 153, 204, 153, 153, 204,
         102, 153, 204,  51, 153, 204,   0, 153, 204, 255, 102, 204,
         204, 102, 204, 153, 102, 204, 102, 102, 204,  51, 102, 204,
           0, 102, 204, 255,  51, 204, 204,  51, 204, 153,  51, 204,
         102,  51, 204,  51,  51, 204,   0,  51, 204, 204,   0, 204,
         153,   0, 204, 102,   0, 204,  51,   0, 204,   0,   0, 204,
         255, 255, 153, 204, 255, 153, 153, 255, 153, 102, 255, 153,
          51, 255, 153,   0, 255, 153, 255, 204, 153, 204, 204, 153,
         153, 204, 153, 102, 204, 153,  51, 204, 153,   0, 204, 153,
         255, 153, 153, 204, 153, 153, 153, 153, 153, 102, 153, 153,
          51, 153, 153, 255, 102, 153, 204, 102, 153, 153, 102, 153,
         102, 102, 153,  51, 102, 153,   0, 102, 153, 255,  51, 153,
         204,  51, 153, 102,  51, 153,  51,  51, 153,   0,  51, 153,
         255,   0, 153, 204,   0, 153, 102,   0, 153,  51,   0, 153,
           0, 255,  51,  51, 255,   0, 255, 102, 102, 102, 204, 102,
         102, 255, 102,  51, 255, 102, 255, 255, 102, 204, 204, 102,
         153, 255, 102,  51, 204, 102,   0, 255, 102, 255, 153, 102,
         204, 153, 102, 153, 204, 102, 102, 153, 102,  51, 153, 102,
           0, 204, 102, 204, 102, 102, 153, 102, 102, 102, 102, 102,
          51, 102, 102,   0, 102, 102,   0,   4,  15, 197, 145,  90,
         127, 127, 127,   0, 255, 255, 128, 128,   0,   0,   0, 255,
         255, 255,   0,   0, 255,   0, 255,   0,   0, 255, 255, 255
        };

        // internal structures
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct ElementHeader
        {
            /// <summary>
            /// attrib packs the level, complex flag, type and deleted flag and is written only
            /// through the properties below; the fields span 28 bytes, which the skip arithmetic
            /// relies on.
            /// </summary>
            [FieldOffset( 0)] public ushort attrib;
            /// <summary>
            /// Count of 16-bit words in the element after its first four bytes.
            /// </summary>
            [FieldOffset( 2)] public ushort words;
            /// <summary>
            /// The range fields feed text centring through XLow, XHigh, ylow and YHigh, while ZLow
            /// also carries the flags ReadLevelSymbology tests.
            /// </summary>
            [FieldOffset( 4)] public uint XLow;
            [FieldOffset( 8)] public uint ylow;
            [FieldOffset(12)] public uint ZLow;
            [FieldOffset(16)] public uint XHigh;
            [FieldOffset(20)] public uint YHigh;
            [FieldOffset(24)] public uint zhigh;

            /// <summary>
            /// level uses bits 0–5 of attrib, complex bit 7, ElementType bits 8–14 and deleted bit
            /// 15; each setter masks its value to the field width, so a level of 70 is stored as 6.
            /// </summary>
            public ushort level       { get { return (ushort)(0x3f & attrib); } set { attrib = (ushort)((0xffc0 & attrib) | (0x3f & value)); } }
            public ushort complex     { get { return (ushort)((0x0080 & attrib) >> 7); } set { attrib = (ushort)((0xff7f & attrib) | ((0x1 & value) << 7)); } }
            public ushort ElementType { get { return (ushort)((0x7f00 & attrib) >> 8); } set { attrib = (ushort)((0x80ff & attrib) | ((0x7f & value) << 8)); } }
            public ushort deleted     { get { return (ushort)((0x8000 & attrib) >> 15); } set { attrib = (ushort)((0x7fff & attrib) | ((0x1 & value) << 15)); } }
        };

        /// <summary>
        /// Display header words as ReadDisplayHeader reads them; bytes 6–7 belong to no field, and
        /// the accessors split props and symb into bit fields.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct Disp_hdr
        {
            [FieldOffset(0)] public ushort GroupId;

            [FieldOffset(2)] public short attindx;
            [FieldOffset(4)] public short props;
            [FieldOffset(8)] public short symb;
            [FieldOffset(10)] public short padding;

            /// <summary>
            /// props_class is bits 0–3 of props and is tested by ReadDisplayHeader; props_res is
            /// bits 4–7, and the remaining accessors are single bits from 8 upward.
            /// </summary>
            public uint props_class     { get { return 0x000f & (uint)props;           } set { props = (short)((0xfff0 & props) | (0x000f & value)); } }
            public uint props_res       { get { return (0x00f0 & (uint)props) >> 4;    } set { props = (short)((0xff0f & props) | ((0x000f & value) << 4)); } }
            public uint props_locked    { get { return (0x0100 & (uint)props) >> 8;    } set { props = (short)((0xfeff & props) | ((0x0001 & value) << 8)); } }
            public uint props_new       { get { return (0x0200 & (uint)props) >> 9;    } set { props = (short)((0xfdff & props) | ((0x0001 & value) << 9)); } }
            public uint props_modified  { get { return (0x0400 & (uint)props) >> 10;   } set { props = (short)((0xfbff & props) | ((0x0001 & value) << 10)); } }
            public uint props_attr      { get { return (0x0800 & (uint)props) >> 11;   } set { props = (short)((0xf7ff & props) | ((0x0001 & value) << 11)); } }
            public uint props_view_indep{ get { return (0x1000 & (uint)props) >> 12;   } set { props = (short)((0xefff & props) | ((0x0001 & value) << 12)); } }
            public uint props_planar    { get { return (0x2000 & (uint)props) >> 13;   } set { props = (short)((0xdfff & props) | ((0x0001 & value) << 13)); } }
            public uint props_nonsnap   { get { return (0x4000 & (uint)props) >> 14;   } set { props = (short)((0xbfff & props) | ((0x0001 & value) << 14)); } }
            public uint props_hole      { get { return (0x8000 & (uint)props) >> 15;   } set { props = (short)((0x7fff & props) | ((0x0001 & value) << 15)); } }

            /// <summary>
            /// symb_style is bits 0–2, so 0 to 7; symb_weight is bits 3–7; symb_color is bits 8–15,
            /// so 0 to 255. A symb of 0x0512 gives colour 5, weight 2 and style 2.
            /// </summary>
            public uint symb_style      { get { return 0x0007 & (uint)symb;         } set { symb = (short)((0xfff8 & symb) | (0x0007 & value)); } }
            public uint symb_weight     { get { return (0x00f8 & (uint)symb) >> 3;  } set { symb = (short)((0xff07 & symb) | ((0x001f & value) << 3)); } }
            public uint symb_color      { get { return (0xff00 & (uint)symb) >> 8;  } set { symb = (short)((0x00ff & symb) | ((0x00ff & value) << 8)); } }
        };

        /// <summary>
        /// Sixteen one-bit accessors over flags, from fast_curve in bit 0 to Default in bit 15.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct Viewflags
        {
            [FieldOffset(0)] public ushort flags;

            public ushort fast_curve    { get { return (ushort)(0x0001 & flags); }      set { flags = (ushort)((0xfffe & flags) | (0x0001 & value)); } }
            public ushort fast_text     { get { return (ushort)((0x0002 & flags) >> 1); } set { flags = (ushort)((0xfffd & flags) | ((0x0001 & value) << 1)); } }
            public ushort fast_font     { get { return (ushort)((0x0004 & flags) >> 2); } set { flags = (ushort)((0xfffb & flags) | ((0x0001 & value) << 2)); } }
            public ushort line_wghts    { get { return (ushort)((0x0008 & flags) >> 3); } set { flags = (ushort)((0xfff7 & flags) | ((0x0001 & value) << 3)); } }
            public ushort patterns      { get { return (ushort)((0x0010 & flags) >> 4); } set { flags = (ushort)((0xffef & flags) | ((0x0001 & value) << 4)); } }
            public ushort text_nodes    { get { return (ushort)((0x0020 & flags) >> 5); } set { flags = (ushort)((0xffdf & flags) | ((0x0001 & value) << 5)); } }
            public ushort ed_fields     { get { return (ushort)((0x0040 & flags) >> 6); } set { flags = (ushort)((0xffbf & flags) | ((0x0001 & value) << 6)); } }
            public ushort on_off        { get { return (ushort)((0x0080 & flags) >> 7); } set { flags = (ushort)((0xff7f & flags) | ((0x0001 & value) << 7)); } }
            public ushort delay         { get { return (ushort)((0x0100 & flags) >> 8); } set { flags = (ushort)((0xfeff & flags) | ((0x0001 & value) << 8)); } }
            public ushort Grid          { get { return (ushort)((0x0200 & flags) >> 9); } set { flags = (ushort)((0xfdff & flags) | ((0x0001 & value) << 9)); } }
            public ushort lev_symb      { get { return (ushort)((0x0400 & flags) >>10); } set { flags = (ushort)((0xfbff & flags) | ((0x0001 & value) << 10)); } }
            public ushort point         { get { return (ushort)((0x0800 & flags) >>11); } set { flags = (ushort)((0xf7ff & flags) | ((0x0001 & value) << 11)); } }
            public ushort constructs    { get { return (ushort)((0x1000 & flags) >>12); } set { flags = (ushort)((0xefff & flags) | ((0x0001 & value) << 12)); } }
            public ushort dimens        { get { return (ushort)((0x2000 & flags) >>13); } set { flags = (ushort)((0xdfff & flags) | ((0x0001 & value) << 13)); } }
            public ushort fast_cell     { get { return (ushort)((0x4000 & flags) >>14); } set { flags = (ushort)((0xbfff & flags) | ((0x0001 & value) << 14)); } }
            public ushort Default       { get { return (ushort)((0x8000 & flags) >>15); } set { flags = (ushort)((0x7fff & flags) | ((0x0001 & value) << 15)); } }
        };

        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct CurveFlags
        {
            [FieldOffset(0)] public ushort flags;

            /// <summary>
            /// order is bits 0–3 and closed is bit 7, the two fields ReadBSplineSurface reads;
            /// curve_type is the high byte.
            /// </summary>
            public ushort order         { get { return (ushort)(0x000f & flags); }      set { flags = (ushort)((0xfff0 & flags) | (0x000f & value)); } }
            public ushort curve_display { get { return (ushort)((0x0010 & flags) >> 4); } set { flags = (ushort)((0xffef & flags) | ((0x0001 & value) << 1)); } }
            public ushort poly_display  { get { return (ushort)((0x0020 & flags) >> 5); } set { flags = (ushort)((0xffdf & flags) | ((0x0001 & value) << 5)); } }
            public ushort rational      { get { return (ushort)((0x0040 & flags) >> 6); } set { flags = (ushort)((0xffbf & flags) | ((0x0001 & value) << 6)); } }
            public ushort closed        { get { return (ushort)((0x0080 & flags) >> 7); } set { flags = (ushort)((0xff7f & flags) | ((0x0001 & value) << 7)); } }
            public ushort curve_type    { get { return (ushort)((0xff00 & flags) >> 8); } set { flags = (ushort)((0x00ff & flags) | ((0x00ff & value) << 8)); } }
        };

        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct SurfaceFlags
        {
            [FieldOffset(0)] public ushort flags;

            /// <summary>
            /// v_order in bits 0–3 and v_closed in bit 7 give the second direction's order and
            /// closed flag for ReadBSplineSurface.
            /// </summary>
            public ushort v_order       { get { return (ushort)(0x000f & flags); }      set { flags = (ushort)((0xfff0 & flags) | (0x000f & value)); } }
            public ushort reserved1     { get { return (ushort)((0x0030 & flags) >> 4); } set { flags = (ushort)((0xffcf & flags) | ((0x0003 & value) << 4)); } }
            public ushort arcSpacing    { get { return (ushort)((0x0040 & flags) >> 6); } set { flags = (ushort)((0xffbf & flags) | ((0x0001 & value) << 6)); } }
            public ushort v_closed      { get { return (ushort)((0x0080 & flags) >> 7); } set { flags = (ushort)((0xff7f & flags) | ((0x0001 & value) << 7)); } }
            public ushort reserved2     { get { return (ushort)((0xff00 & flags) >> 8); } set { flags = (ushort)((0x00ff & flags) | ((0x00ff & value) << 8)); } }
        };


        //
        // internal constants
        //

        private enum DGNENTITIES
        {
            /// <summary>
            /// Values match the seven-bit type field of the element header; ReadElements switches
            /// on these names and also on bare numbers that have no name here.
            /// </summary>
            DGN_LIBCELLHEADER    = 1, // 0x01
            DGN_CELLHEADER       = 2, // 0x02
            DGN_LINE             = 3, // 0x03
            DGN_LINE_STRING      = 4, // 0x04
            DGN_GROUPDATA        = 5, // 0x05
            DGN_SHAPE            = 6, // 0x06
            DGN_LEVELSYM         =10, // 0x0a
            DGN_CURVE            =11, // 0x0b
            DGN_CMPLX_CHAIN      =12, // 0x0c - each linestring/curve in a chain has line header
            DGN_CMPLX_SHAPE      =14, // 0x0e
            DGN_ELLIPSE          =15, // 0x0f
            Arc                  =16, // 0x10
            DGN_TEXT             =17, // 0x11
            DGN_BSPLINE_POLE     =21, // 0x15
            DGN_BSPLINE_SURFACE  =24, // 0x18
            DGN_BSURF_BOUNDARY   =25, // 0x19
            DGN_BSPLINE_KNOT     =26, // 0x1a
            DGN_BSPLINE_CURVE    =27, // 0x1b
            DGN_BSPLINE_WEIGHT   =28, // 0x1c
            DGN_SHAREDCELL_DEF   =34, // 0x22
            DGN_SHAREDCELL_INS   =35, // 0x23
        };

        /// <summary>
        /// Sub-kinds of group data, matched against the header's level field rather than its type.
        /// </summary>
        private enum DGNGRPDATA
        {
            DGN_GRP_COLORTABLE = 1,
            DGN_GRP_NAMEDVIEW = 3,
            DGN_GRP_REFFILE = 9,
        }



        /// <summary>
        /// GetVersion yields UNKNOWN or one of the four signature-based values; ImportDrawing
        /// treats the two 3D ones as 3D.
        /// </summary>
        private enum DGN_VERSION
        {
            DGN_VERSION_UNKNOWN   = 0,
            DGN_VERSION_DGN1_2D   = 1,
            DGN_VERSION_DGN1_3D   = 2,
            DGN_VERSION_DGN2      = 3,
            DGN_VERSION_CEL1_2D   = 4,
            DGN_VERSION_CEL1_3D   = 5
        }


        //
        // internal structres
        //
    
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct UInt32Bytes
        {
            /// <summary>
            /// Dword shares storage with the four bytes, so its value depends on the host's byte
            /// order; ReadDgnInt fills the bytes and then reads Dword.
            /// </summary>
            [FieldOffset(0)] public uint Dword;
            [FieldOffset(0)] public byte Byte0;
            [FieldOffset(1)] public byte Byte1;
            [FieldOffset(2)] public byte Byte2;
            [FieldOffset(3)] public byte Byte3;
        };

        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct DGN_short
        {
            /// <summary>
            /// Word overlays Byte0 and Byte1 in the same way for Read16Bit.
            /// </summary>
            [FieldOffset(0)] public ushort Word;
            [FieldOffset(0)] public byte Byte0;
            [FieldOffset(1)] public byte Byte1;
        };

        /// <summary>
        /// Quaternion components as doubles; ReadRotation fills W from the first stored integer and
        /// X, Y, Z from the next three.
        /// </summary>
        private struct IG_DGN_Quat
        {
            public double X;
            public double Y;
            public double Z;
            public double W;
        }

        /// <summary>
        /// Raw integer view origin, before ReadNamedViews divides it by 100000.
        /// </summary>
        private struct Point3d
        {
            public int X;
            public int Y;
            public int Z;
        }

        /// <summary>
        /// The bytes, words and Value share the same eight bytes, so writing bytes and then reading
        /// Value reinterprets them as a double in host byte order.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct IeeeFloatBits
        {
            [FieldOffset(0)] public byte Byte0;
            [FieldOffset(1)] public byte Byte1;
            [FieldOffset(2)] public byte Byte2;
            [FieldOffset(3)] public byte Byte3;
            [FieldOffset(4)] public byte Byte4;
            [FieldOffset(5)] public byte Byte5;
            [FieldOffset(6)] public byte Byte6;
            [FieldOffset(7)] public byte Byte7;
            [FieldOffset(0)] public ushort Word0;
            [FieldOffset(2)] public ushort Word1;
            [FieldOffset(4)] public ushort Word2;
            [FieldOffset(6)] public ushort Word3;
            [FieldOffset(0)] public double Value;
        };

        /// <summary>
        /// Holds the eight stored VAX bytes; Low, High and Value overlay them from offset 0.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        private struct VaxFloatBits
        {
            [FieldOffset(0)] public byte Byte0;
            [FieldOffset(1)] public byte Byte1;
            [FieldOffset(2)] public byte Byte2;
            [FieldOffset(3)] public byte Byte3;
            [FieldOffset(4)] public byte Byte4;
            [FieldOffset(5)] public byte Byte5;
            [FieldOffset(6)] public byte Byte6;
            [FieldOffset(7)] public byte Byte7;
            [FieldOffset(0)] public Int32 Low;
            [FieldOffset(0)] public Int32 High;
            [FieldOffset(0)] public double Value;
        };
    }
}
