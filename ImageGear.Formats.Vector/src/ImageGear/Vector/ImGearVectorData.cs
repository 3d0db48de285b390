/*
 * Wraps one native vector-data handle from VctrMGU.dll and exposes its graphics mode, entities,
 * line and fill types, views, selection, layers, fonts, units and rendering as managed members.
 * The constructor only initializes the native library. Init must run before the other members,
 * because m_data stays IntPtr.Zero until VctrDataCreateNew fills it. Nearly every member passes
 * m_data to one GlobalsUOFVectorS entry and returns the value that call wrote through a ref
 * parameter, or the local's starting value if nothing was written. Returned native pointers are
 * wrapped in new managed objects, or become null when zero.
 */
using System;

using ImageGear.Core;
using A.YUD.Auof;

namespace ImageGear.Vector
{
    [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
    public class ImGearVectorData : IDisposable
    {
        /// <summary>
        /// This bit is tested in the page's color-space ID to choose the 4-byte path with alpha. It
        /// is also OR-ed onto IG_CSPACE_RGB to build that path's target format.
        /// </summary>
        private const int ColorSpaceAlphaFlag = 0x100;

        // handle to VectorData instance
        internal IntPtr m_data = IntPtr.Zero;

        // constructors
        public ImGearVectorData()
        {
            // Initializes the native library with an empty path on every construction. It does not
            // create the data handle; that is left to Init.
            A.YUD.VectorLibrary.Init(String.Empty);
        }

        // destructor
        ~ImGearVectorData()
        {
            // The finalizer frees the native handle through the same method as Dispose.
            Dispose(true);
        }

        // this is the real disposal method - will be called by destuctor or client code
        protected void Dispose(bool deleteData)
        {
            // Only the true branch frees anything. Afterwards m_data is zero, so a second Dispose
            // passes IntPtr.Zero to VctrDataFree.
            if (deleteData == true)
            {
                Int32 err = GlobalsUOFVectorS.VctrDataFree(m_data);
                m_data = IntPtr.Zero;
            }
        }

        // will implement IDisposable.Dispose for the client code
        public void Dispose()
        {
            Dispose(true);
            // Once the handle has been freed here, the finalizer has nothing left to do, so it is
            // suppressed.
            GC.SuppressFinalize(this);
        }

        // attach handle to new empty instance of VectorData
        public void Init()
        {
            // Any handle already attached is freed before a new one is created, so calling Init
            // twice replaces the data instead of keeping two native instances alive.
            if (m_data != IntPtr.Zero)
            {
                Int32 err = GlobalsUOFVectorS.VctrDataFree(m_data);
            }
            m_data = IntPtr.Zero;
            // VctrDataCreateNew writes the new handle into m_data through the ref parameter. If it
            // writes nothing, m_data stays zero and later calls receive a zero handle.
            Int32 err2 = GlobalsUOFVectorS.VctrDataCreateNew(ref m_data);
        }

        public ImGearVectGraphics GraphicsType
        {
            get
            {
                // AUTO is what the getter returns if the native call leaves the value unwritten.
                ImGearVectGraphics graphics = ImGearVectGraphics.AUTO;
                Int32 err = GlobalsUOFVectorS.VctrDataGetGraphics(m_data, ref graphics);
                return graphics;
            }
            set
            {
                GlobalsUOFVectorS.VctrDataSetGraphics(m_data, value);
            }
        }

        public ImGearVectorEntity GetContent()
        {
            IntPtr pEntity = IntPtr.Zero;
            // The content pointer is written through the ref parameter, and A.DMD.A builds the
            // managed entity from it. GetContent, CreateEntity and GetEntity all share that
            // conversion.
            GlobalsUOFVectorS.VctrDataGetContent(m_data, ref pEntity);

            return A.DMD.A(pEntity);
        }


        public ImGearVectorEntity CreateEntity(ImGearVectEntities entityType)
        {
            IntPtr pEntity = IntPtr.Zero;
            string uid = ""; // could be passed as a parameter if we wanted to use it
            GlobalsUOFVectorS.VctrDataCreateEntity(m_data, entityType, uid, ref pEntity);

            return A.DMD.A(pEntity);
        }

        public int FindEntityIndex(string entityId, int startIndex)
        {
            Int32 entityIndex = 0;
            // Searches for entityId from startIndex onward. The result is whatever index the
            // native call writes, or the initial 0 when it writes none, so a 0 cannot be told
            // apart from a miss here.
            GlobalsUOFVectorS.VctrDataFindEntity(m_data, entityId, (Int32)startIndex, ref entityIndex);
            return entityIndex;
        }

        public ImGearVectorEntity GetEntity(int index)
        {
            IntPtr pEntity = IntPtr.Zero;
            GlobalsUOFVectorS.VctrDataGetEntity(m_data, (Int32)index, ref pEntity);
            return A.DMD.A(pEntity);
        }


        // describes the sizes of arrays i.e.not the size of each
        // element, but how many of them there are. Each element
        // can then be queried using the index with the "Get"
        // methods. The arrays are numbered from 0 to size-1
        public Int32 LinetypeCount
        {
            get
            {
                Int32 count = 0;
                // The count is read fresh from the native data on every access and is not cached.
                Int32 err = GlobalsUOFVectorS.VctrDataGetLinetypeCount(m_data, ref count);
                return count;
            }
        }

        public Int32 FilltypeCount
        {
            get
            {
                Int32 count = 0;
                Int32 err = GlobalsUOFVectorS.VctrDataGetFilltypeCount(m_data, ref count);
                return count;
            }
        }

        public Int32 GetLinetypeIndex(int pattern, float patternLength)
        {
            Int32 index = 0;
            // A linetype is matched on its pattern and pattern length together; the same pattern
            // with a different length gives a different lookup.
            Int32 err = GlobalsUOFVectorS.VctrDataFindLinetype(m_data, (Int32)pattern, patternLength, ref index);
            return index;
        }

        public ImGearVectorLinetype GetLinetype(int index)
        {
            IntPtr pLinetype = IntPtr.Zero;
            Int32 err = GlobalsUOFVectorS.VctrDataGetLinetype(m_data, index, ref pLinetype);
            // Returns null when the native call yields no linetype, for example for an index
            // outside 0 to LinetypeCount - 1.
            if (pLinetype != IntPtr.Zero)
            {
                return new ImGearVectorLinetype(pLinetype);
            }

            return null;
        }

        public int GetFilltypeIndex(ImGearVectFillPattern pattern)
        {

            Int32 index = 0;
            Int32 err = GlobalsUOFVectorS.VctrDataFindFilltype(m_data, pattern, 0 /*dummy param*/, ref index);

            return index;
        }

        public ImGearVectorFilltype GetFilltype(int index)
        {
            IntPtr pFilltype = IntPtr.Zero;
            // Same pattern as GetLinetype: a zero pointer becomes null, and any other pointer gets
            // a new wrapper on each call.
            Int32 err = GlobalsUOFVectorS.VctrDataGetFilltype(m_data, (Int32)index, ref pFilltype);

            if (pFilltype != IntPtr.Zero)
            {
                return new ImGearVectorFilltype(pFilltype);
            }
            return null;
        }

        public int GetHatchFilltypeIndex(string hatchName)
        {
            Int32 index = 0;
            // Hatch fills are looked up by name; the result is the filltype index usable with
            // GetFilltype.
            Int32 err = GlobalsUOFVectorS.VctrDataFindHatchFilltype(m_data, hatchName, ref index);
            return index;
        }

        public int GetGradientFilltypeIndex(string gradientName)
        {
            Int32 index = 0;
            // Gradient fills are looked up by name in the same way as hatch fills.
            Int32 err = GlobalsUOFVectorS.VctrDataFindGradientFilltype(m_data, gradientName, ref index);
            return index;
        }

        public int CreateGradientFilltype(string gradientName, ImGearVectGradientType gradientType)
        {
            Int32 index = 0;
            // The native function takes the gradient type before the name, the reverse of this
            // method's parameter order; the new filltype's index comes back through the ref
            // parameter.
            Int32 err = GlobalsUOFVectorS.VctrDataCreateGradientFilltype(m_data, gradientType, gradientName, ref index);
            return index;
        }

        public Int32 ViewCount
        {
            get
            {
                Int32 count = 0;
                // The number of views; valid indexes for GetView and DeleteView run from 0 to
                // ViewCount - 1.
                Int32 err = GlobalsUOFVectorS.VctrDataGetViewCount(m_data, ref count);
                return count;
            }
        }

        public Int32 ActiveViewIndex
        {
            get
            {
                Int32 index = 0;
                // The getter returns the index the native call writes, or 0 if it writes none.
                Int32 err = GlobalsUOFVectorS.VctrDataGetActiveView(m_data, ref index);
                return index;
            }
            set
            {
                // The value is passed straight to the native data; no range check against
                // ViewCount is made here.
                Int32 err = GlobalsUOFVectorS.VctrDataSetActiveView(m_data, (Int32)value);
            }
        }

        public ImGearVectorView GetView(Int32 index)
        {
            IntPtr pView = IntPtr.Zero;
            Int32 err = GlobalsUOFVectorS.VctrDataGetView(m_data, (Int32)index, ref pView);
            // A zero view pointer becomes null, so callers must check the result before using it.
            if (pView != IntPtr.Zero)
            {
                return new ImGearVectorView(pView);
            }
            return null;
        }

        public ImGearVectGraphics GetActualGraphics(IntPtr context)
        {
            // OPENGL is the fallback returned if the native call leaves the value unwritten;
            // context is passed through unchanged as the device-context argument.
            ImGearVectGraphics graphics = ImGearVectGraphics.OPENGL;
            int err = GlobalsUOFVectorS.VctrDataGetActualGraphics(m_data, context, ref graphics);
            return graphics;
        }

        public bool Transparency
        {
            get
            {
                Int32 trans = 0;
                GlobalsUOFVectorS.VctrDataGetTransparency(m_data, ref trans);
                
                // Any nonzero native value counts as transparent, not only the -1 that the setter
                // writes.
                return (trans != 0) ? true : false;
            }
            set
            {
                GlobalsUOFVectorS.VctrDataSetTransparency(m_data, (value == true) ? -1 : 0); // TRUE=0xFFFFFFFF
            }
        }

        public ImGearVectorView CreateView()
        {
            IntPtr pView = IntPtr.Zero;
            Int32 err = GlobalsUOFVectorS.VctrDataCreateView(m_data, ref pView);
            // Creates a view in the native data and wraps its pointer, or returns null when none
            // comes back.
            if (pView != IntPtr.Zero)
            {
                return new ImGearVectorView(pView);
            }
            return null;
        }

        public void DeleteView(Int32 index)
        {
            // Views after the deleted one may shift down; an index read before this call should be
            // read again afterwards.
            Int32 err = GlobalsUOFVectorS.VctrDataDeleteView(m_data, index);
        }

        public ImGearVectorEntityCont GetSelection(int pointX, int pointY)
        {
            IntPtr pECont = IntPtr.Zero;

            // The selection at (pointX, pointY) is made first, and only then is the selection
            // container read, so the returned container is the one left by that call.
            Int32 err = GlobalsUOFVectorS.VctrDataSelectEntity(m_data, pointX, pointY);
            GlobalsUOFVectorS.VctrDataGetSelection(m_data, ref pECont);
            // When the native call yields no container pointer, the method returns null rather
            // than an empty container.
            if (pECont != IntPtr.Zero)
            {
                return new ImGearVectorEntityCont(pECont);
            }

            return null;

        }

        public ImGearVectorColor GetSelectionColor()
        {
            // The color is filled in by the native call through the ref parameter; if nothing is
            // written, it keeps its default-constructed value.
            ImGearVectorColor color = new ImGearVectorColor();
            GlobalsUOFVectorS.VctrDataGetSelectionColor(m_data, ref color);
            return color;
        }

        public void SetSelectionColor(ImGearVectorColor value)
        {
            // The color is passed by value, so later changes to the caller's copy do not reach the
            // native data.
            GlobalsUOFVectorS.VctrDataSetSelectionColor(m_data, value);
        }


        public float SelectionThickness
        {
            get
            {
                Single selParam = 0.0f;

                // The thickness is read and written as the native selection percentage, with no
                // conversion in between.
                Int32 e = GlobalsUOFVectorS.VctrDataGetSelectionPerCent(m_data, ref selParam);
                return selParam;
            }
            set
            {
                Int32 e = GlobalsUOFVectorS.VctrDataSetSelectionPerCent(m_data, value);
            }
        }

        public Int32 LayerCount
        {
            get
            {
                Int32 count = 0;
                // Valid layer indexes for GetLayer run from 0 to LayerCount - 1.
                Int32 err = GlobalsUOFVectorS.VctrDataGetLayerCount(m_data, ref count);
                return count;
            }
        }

        public ImGearVectorLayer GetLayer(Int32 index)
        {
            IntPtr pLayer = IntPtr.Zero;
            Int32 err = GlobalsUOFVectorS.VctrDataGetLayer(m_data, (Int32)index, ref pLayer);
            if (pLayer != IntPtr.Zero)
            {
                return new ImGearVectorLayer(pLayer);
            }
            return null;
        }

        public ImGearVectorLayer FindLayer(string layerName)
        {
            IntPtr pLayer = IntPtr.Zero;
            // Layers are found by name; a zero pointer, meaning no such layer, becomes null.
            Int32 err = GlobalsUOFVectorS.VctrDataFindLayer(m_data, layerName, ref pLayer);
            if (pLayer != IntPtr.Zero)
            {
                return new ImGearVectorLayer(pLayer);
            }
            return null;
        }

        public ImGearVectorLayer CreateLayer(string layerName)
        {
            IntPtr pLayer = IntPtr.Zero;
            // Returns the wrapped new layer, or null when the native call yields no pointer.
            Int32 err = GlobalsUOFVectorS.VctrDataCreateLayer(m_data, layerName, ref pLayer);
            if (pLayer != IntPtr.Zero)
            {
                return new ImGearVectorLayer(pLayer);
            }
            return null;
        }


        public Int32 FontCount
        {
            get
            {
                Int32 count = 0;
                // Valid font indexes for GetFont and the loop in GetFontIndex run from 0 to
                // FontCount - 1.
                Int32 err = GlobalsUOFVectorS.VctrDataGetFontCount(m_data, ref count);
                return count;
            }
        }

        public ImGearVectorFont CreateFont(string typeface, int weight, bool isVector)
        {
            IntPtr pFont = IntPtr.Zero;
            // The italic argument is passed as 0 here and in FindFont. isVector becomes -1 or 0 to
            // match the native integer flag.
            Int32 err = GlobalsUOFVectorS.VctrDataCreateFontParams(this.m_data, typeface, weight, 0, (isVector == true) ? -1 /*TRUE*/ : 0 /*FALSE*/, ref pFont);
            if (pFont != IntPtr.Zero)
            {
                return new ImGearVectorFont(pFont);
            }
            return null;
        }

        public ImGearVectorFont FindFont(string typeface, int weight, bool isVector)
        {
            IntPtr pFont = IntPtr.Zero;
            Int32 err = GlobalsUOFVectorS.VctrDataFindFontParams(this.m_data, typeface, weight, 0, (isVector == true) ? -1 /*TRUE*/ : 0 /*FALSE*/, ref pFont);
            if (pFont != IntPtr.Zero)
            {
                return new ImGearVectorFont(pFont);
            }
            return null;
        }

        public Int32 GetFontIndex(ImGearVectorFont font)
        {
            // FontCount is read once before the scan. The scan compares native pointers, not
            // typeface or weight, so a font matches only when it wraps the same native object. For
            // example, with three fonts and a match in slot 1 it returns 1; with no match it
            // returns -1.
            int nCount = this.FontCount;
            IntPtr pFont = IntPtr.Zero;
            for (int i = 0; i < nCount; i++)
            {
                int e = GlobalsUOFVectorS.VctrDataGetFont(this.m_data, i, ref pFont);
                if (pFont == font.m_font)
                {
                    return i;
                }
            }

            return -1;
        }

        public ImGearVectorFont GetFont(Int32 index)
        {
            IntPtr pFont = IntPtr.Zero;
            Int32 err = GlobalsUOFVectorS.VctrDataGetFont(m_data, index, ref pFont);
            if (pFont != IntPtr.Zero)
            {
                return new ImGearVectorFont(pFont);
            }
            return null;
        }

        // the units to use for horizontal/vertical coordinates.
        public ImGearVectMeasurementUnits Units
        {
            get
            {
                // The native call reports units and factor together; the getter keeps only the
                // units.
                ImGearVectMeasurementUnits units = ImGearVectMeasurementUnits.UNKNOWN;
                Double factor = 0.0;
                Int32 err = GlobalsUOFVectorS.VctrDataGetUnits(m_data, ref units, ref factor);
                return units;
            }
            set
            {
                ImGearVectMeasurementUnits units = ImGearVectMeasurementUnits.UNKNOWN;
                Double factor = 0.0;
                // The current factor is read first, so changing the units keeps the existing
                // factor; VctrDataSetUnits always takes both values.
                Int32 err = GlobalsUOFVectorS.VctrDataGetUnits(m_data, ref units, ref factor);

                Int32 err2 = GlobalsUOFVectorS.VctrDataSetUnits(m_data, value, factor);
            }
        }
        // the custom units value. (= inches * factor)
        public double UnitsFactor
        {
            get
            {
                ImGearVectMeasurementUnits units = ImGearVectMeasurementUnits.UNKNOWN;
                Double factor = 0.0;
                // The getter keeps only the factor from the combined native call.
                Int32 err = GlobalsUOFVectorS.VctrDataGetUnits(m_data, ref units, ref factor);
                return factor;
            }
            set
            {
                ImGearVectMeasurementUnits units = ImGearVectMeasurementUnits.UNKNOWN;
                Double factor = 0.0;
                // The current units are read first, so changing the factor leaves the units as
                // they were.
                Int32 err = GlobalsUOFVectorS.VctrDataGetUnits(m_data, ref units, ref factor);

                Int32 err2 = GlobalsUOFVectorS.VctrDataSetUnits(m_data, units, value);
            }
        }

        internal void InvalidateRect(int page, int layer, ref System.Drawing.Rectangle apt)
        {
            // Width and height are turned into inclusive right and bottom edges. For example, Left
            // 10, Top 20, Width 5, Height 3 becomes left 10, top 20, right 14, bottom 22.
            GlobalsUOFVectorS.RECT rect = new GlobalsUOFVectorS.RECT();
            rect.left = apt.Left;
            rect.top = apt.Top;
            rect.right = apt.Left + apt.Width - 1;
            rect.bottom = apt.Top + apt.Height - 1;

            GlobalsUOFVectorS.VctrDataInvalidateRect(m_data, page, layer, ref rect);

        }

        internal void InvalidateRowRange(int page, int rowStart, int rowEnd, int left)
        {
            // Only the page, the row range and left come from the caller; the remaining three
            // native arguments are fixed at 0, 0 and 1.
            Int32 err = GlobalsUOFVectorS.VctrDataInvalidateRowRange(m_data, page, rowStart, rowEnd, left, 0, 0, 1);
        }

        internal void ViewPosToXY(double factor, bool coordY, ref double x, ref double y)
        {
            // x and y are passed by reference, so the native call can overwrite both in place.
            // coordY becomes -1 or 0 for the native integer flag.
            Int32 err = GlobalsUOFVectorS.VctrDataViewPosToXY(m_data, factor, (coordY == true) ? -1 : 0, ref x, ref y);
        }

        internal IntPtr GetAppData()
        {
            IntPtr appData = IntPtr.Zero;
            // Returns the native application-data pointer, or IntPtr.Zero if the call writes none.
            Int32 err = GlobalsUOFVectorS.VctrDataGetAppData(m_data, ref appData);
            return appData;
        }

        internal IntPtr GetDoc()
        {
            // Unlike the other wrappers, this native function returns the pointer directly instead
            // of a status code.
            return GlobalsUOFVectorS.VctrDataGetDoc(m_data);
        }

        internal void SetDefaultPrintParams(ref A.CMD prnParams)
        {
            // The print parameters go by reference, so the native call can write into the caller's
            // struct.
            GlobalsUOFVectorS.VctrDataSetDefaultPrintParams(m_data, ref prnParams);
        }

        internal void RenderToDC(IntPtr pCanvasCopy, IntPtr ActiveDC, int iSaveActiveDC,  System.Drawing.Rectangle rcSource, System.Drawing.Rectangle rcTarget, int iView, byte bitBltSrcCopy, byte bitBltSrcPaint, byte bitBltMergePaint, bool bTransparent)
        {
            // Both RECTs take Left and Top into left and top, and Width and Height into right and
            // bottom, as given.
            GlobalsUOFVectorS.RECT rSource = new GlobalsUOFVectorS.RECT();
            rSource.left = rcSource.Left;
            rSource.top = rcSource.Top;
            rSource.right = rcSource.Width;
            rSource.bottom = rcSource.Height;

            GlobalsUOFVectorS.RECT rTarget = new GlobalsUOFVectorS.RECT();
            rTarget.left = rcTarget.Left;
            rTarget.top = rcTarget.Top;
            rTarget.right = rcTarget.Width;
            rTarget.bottom = rcTarget.Height;

            // The three raster-operation bytes are forwarded unchanged, and bTransparent becomes
            // -1 or 0.
            Int32 err = GlobalsUOFVectorS.VctrDataRenderToDC(m_data, pCanvasCopy, ActiveDC, iSaveActiveDC, ref rSource, 
                                                                          ref rTarget, iView, (bTransparent == true) ? -1 : 0, 
                                                                          bitBltSrcCopy, bitBltSrcPaint, bitBltMergePaint);
        }

        internal void RenderToRGBA(byte[] pData, int iView, int iPage, System.Drawing.Rectangle rcSource, System.Drawing.Rectangle rcTarget, int iPitch, byte bitBltSrcCopy, byte bitBltSrcPaint, byte bitBltMergePaint, bool bTransparent)
        {
            // The rectangles are packed in the same way as in RenderToDC.
            GlobalsUOFVectorS.RECT rSource = new GlobalsUOFVectorS.RECT();
            rSource.left = rcSource.Left;
            rSource.top = rcSource.Top;
            rSource.right = rcSource.Width;
            rSource.bottom = rcSource.Height;

            GlobalsUOFVectorS.RECT rTarget = new GlobalsUOFVectorS.RECT();
            rTarget.left = rcTarget.Left;
            rTarget.top = rcTarget.Top;
            rTarget.right = rcTarget.Width;
            rTarget.bottom = rcTarget.Height;

            // pData is marshalled in and out, so the native call writes pixels into the caller's
            // array; iPitch is forwarded as given.
            Int32 err = GlobalsUOFVectorS.VctrDataRenderToRGBA(m_data, pData, iView, iPage, ref rSource, ref rTarget, iPitch, (bTransparent == true) ? -1 : 0, bitBltSrcCopy, bitBltSrcPaint, bitBltMergePaint);
        }


        internal static void RenderEntDataToPage(IntPtr Entity, ImGearPage page)
        {
            // Holds one color per pixel in row-major order; a 100 by 50 page needs 5000 entries.
            ImGearVectorColor[] rgbaData = new ImGearVectorColor[page.DIB.Width * page.DIB.Height];
            // Only the page size goes to VctrPEntGetRGBA. The pixel values reach the entity later,
            // through VctrPEntSetRGBA with rgbaData.
            GlobalsUOFVectorS.VctrPEntGetRGBA(Entity, page.DIB.Width, page.DIB.Height);

            ImGearColorSpaceIDs dstSpace = page.DIB.ColorSpace.Value;
            ImGearColorSpaceIDs dstFormat;
            int pixelStride;
            // The alpha path is taken when the color-space ID has bit 0x100 set; any ID without
            // that bit converts to plain 3-byte RGB.
            if ((((int)dstSpace) & ColorSpaceAlphaFlag) != 0)
            {
                // RGB with alpha
                dstFormat = (ImGearColorSpaceIDs)((int)ImGearColorSpaceIDs.IG_CSPACE_RGB | ColorSpaceAlphaFlag);

                // Four bytes per pixel on this path, in red, green, blue, alpha order.
                pixelStride = 1 // red
                    + 1 // green
                    + 1 // blue
                    + 1 // alpha
                    ;

                // Initialize all the VectorEntity colors under the entity with a given
                // color (#00000000).  This overriding happens only if the components
                // of the entity ( all entity within if it is a group ) have undefined color
                // ( when the color has attribut col=undefined.
                ImGearVectorColorEx color = new ImGearVectorColorEx();
                color.m_color.m_a = 0; // => Hexa => #00000000
                // The color goes by reference; VctrEntColorInit runs only on the alpha path.
                GlobalsUOFVectorS.VctrEntColorInit(Entity, ref color);
            }
            else
            {
                dstFormat = ImGearColorSpaceIDs.IG_CSPACE_RGB;

                // Three bytes per pixel; the unpack loop supplies alpha itself.
                pixelStride = 1 // red
                    + 1 // green
                    + 1; // blue                
            }

            // convert the data format when rastering the vector picture
            ImGearColorSpace dstColorSpace = new ImGearColorSpace(dstFormat);

            // Builds a converter from the page's format to dstColorSpace. When the result is null,
            // the loop below is skipped and rgbaData is passed to VctrPEntSetRGBA unfilled.
            A.HR conversion = A.ER.D((ImGearRasterPage)page, dstColorSpace);

            int width = page.DIB.Width;
            // One converted row, reused for every row. A width of 100 at 4 bytes per pixel gives
            // 400 bytes.
            byte[] LineData = new byte[width * pixelStride];
            ImGearArrayRef refDst = new ImGearArrayRef(LineData, 0);

            int dibStride;

            // Only A.EI pages provide a stride. Other pages are indexed per row through F[row], so
            // their stride stays 0 and is never used.
            if (page.DIB is A.EI)
            {
                dibStride = ((A.EI)page.DIB).P();
            }
            else
            {
                dibStride = 0;
            }

            int rgbaOffset = 0;

            if (conversion != null)
            {
                // perform the convert
                for (int row = 0; row < page.DIB.Height; row++)
                {
                    int dataOffset = 0;                    
                    ImGearArrayRef refSrc;
                    if (page.DIB is A.EI)
                    {
                        // The source row starts at row * dibStride in the single buffer; for
                        // example, row 3 with a stride of 300 starts at byte 900.
                        refSrc = new ImGearArrayRef(((A.EI)page.DIB).A, row * dibStride);
                    }
                    else
                    {
                        // These pages keep one array per row, so each row starts at offset 0.
                        refSrc = new ImGearArrayRef(((A.AP)page.DIB).F[row], 0);
                    }

                    ((A.EF)conversion).K(refSrc, refDst, width);

                    // rgbaOffset is not reset between rows, so pixel x of row r lands at r * width
                    // + x.
                    for (int x = 0; x < width; x++)
                    {
                        rgbaData[rgbaOffset].m_r = LineData[dataOffset++];
                        rgbaData[rgbaOffset].m_g = LineData[dataOffset++];
                        rgbaData[rgbaOffset].m_b = LineData[dataOffset++];
                        // On the 3-byte path every pixel is made fully opaque with 255; on the
                        // 4-byte path alpha comes from the converted row.
                        if (pixelStride == 3)
                            rgbaData[rgbaOffset].m_a = (byte)255;
                        else
                            rgbaData[rgbaOffset].m_a = LineData[dataOffset++];
                        rgbaOffset++;
                    }
                }
            }

            // The filled array is handed to the entity; the status code is not checked here.
            int err = GlobalsUOFVectorS.VctrPEntSetRGBA(Entity, rgbaData);
        }         
    } // class

} // namespace

namespace A.YUD
{
    using A.YUD.Auof;

    /// <summary>
    /// Declares the native library's initializer, which the ImGearVectorData constructor calls with
    /// an empty path.
    /// </summary>
    internal class VectorLibrary
    {
        /// <summary>
        /// The path is marshalled as a UTF-16 string pointer, and the export is bound by its exact
        /// name vctrmgu_Init.
        /// </summary>
        [System.Security.SuppressUnmanagedCodeSecurity]
        [System.Runtime.InteropServices.DllImport("VctrMGU.dll", EntryPoint = "vctrmgu_Init")]
        public static extern void Init([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)] System.String sPath);
    }
}

namespace A.YUD.Auof
{
    using System.Security;
    using System.Runtime.InteropServices;
    using ImageGear.Vector;
    
    /// <summary>
    /// Declares the entry points of VctrMGU.dll. All imports after vctrmgu_Init use StdCall with
    /// ExactSpelling, so the export name must match EntryPoint without any A or W suffix. They also
    /// turn off best-fit character mapping. Every string is passed as LPWStr, native handles travel
    /// as IntPtr, and most functions return an int status while writing results through ref
    /// parameters.
    /// </summary>
    [SuppressUnmanagedCodeSecurity]
    internal class GlobalsUOFVectorS
    {
        /// <summary>
        /// Without an EntryPoint, the method name itself is used as the export name; this is the
        /// same export that VectorLibrary.Init binds.
        /// </summary>
        [DllImport(@"VctrMGU.dll")]
        public static extern void vctrmgu_Init([In][MarshalAsAttribute(UnmanagedType.LPWStr)] string sPath);

        /// <summary>
        /// The new handle comes back through the ref parameter; ImGearVectorData.Init stores it
        /// directly in m_data.
        /// </summary>
        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataCreateNew", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataCreateNew(ref IntPtr pData);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFree", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFree(IntPtr pData);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetGraphics", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetGraphics(IntPtr pData, ref ImGearVectGraphics pGrahics);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetGraphics", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetGraphics(IntPtr pData, ImGearVectGraphics graphics);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetContent", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetContent(IntPtr pData, ref IntPtr ppContents);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataCreateEntity", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataCreateEntity(IntPtr pData, ImGearVectEntities entityType, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pUID, ref IntPtr ppEntityData );

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindEntity", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindEntity(IntPtr pData, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pUID, Int32 iStartPlace, ref Int32 pEntityIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetEntity", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetEntity(IntPtr pData, Int32 iEntityIndex, ref IntPtr ppEntityData);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetEntities", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetEntities(IntPtr pData, Int32 iPage, Double fDpiX, Double fDpiY, Double dMinPixArea, Int32 iTextMode, ref Int32 pdwFontPolicy, Double dTextMinSize, Double dTextMaxSize, Double dTextSizeRatio, ref IntPtr ppECont);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetLinetypeCount", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetLinetypeCount(IntPtr pData, ref Int32 pCount);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetFilltypeCount", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetFilltypeCount(IntPtr pData, ref Int32 pCount);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindLinetype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindLinetype(IntPtr pData, Int32 pattern, Single patternLength, ref Int32 pIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetLinetype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetLinetype(IntPtr pData, Int32 iIndex, ref IntPtr ppLinetype);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindFilltype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindFilltype(IntPtr pData, ImGearVectFillPattern Itype, Int32 lParam, ref Int32 pIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetFilltype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetFilltype(IntPtr pData, Int32 iIndex, ref IntPtr ppFilltype);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindHatchFilltype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindHatchFilltype(IntPtr pData, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pFillName, ref Int32 pIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindGradientFilltype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindGradientFilltype(IntPtr pData, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pGradientName, ref Int32 pIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataCreateGradientFilltype", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataCreateGradientFilltype(IntPtr pData, ImGearVectGradientType gradientType, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pName, ref Int32 pIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetViewCount", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetViewCount(IntPtr pData, ref Int32 pCount);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetActiveView", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetActiveView(IntPtr pData, ref Int32 pView);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetActiveView", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetActiveView(IntPtr pData, Int32 iView);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetView", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetView(IntPtr pData, Int32 iIndex, ref IntPtr ppView);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetActualGraphics", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetActualGraphics(IntPtr pData, IntPtr hDC, ref ImGearVectGraphics pGraphics);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetTransparency", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetTransparency(IntPtr pData, ref Int32 pfTransparent);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetTransparency", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetTransparency(IntPtr pData, Int32 fTransparent);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataCreateView", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataCreateView(IntPtr pData, ref IntPtr ppView);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataDeleteView", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataDeleteView(IntPtr pData, Int32 iIndex);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSelectEntity", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSelectEntity(IntPtr pData, Int32 x, Int32 y);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetSelection", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetSelection(IntPtr pData, ref IntPtr ppECont);

        /// <summary>
        /// The color struct is filled through the ref parameter, which is why GetSelectionColor
        /// passes a local by reference.
        /// </summary>
        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetSelectionColor", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetSelectionColor(IntPtr pData, ref ImGearVectorColor pColor);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetSelectionColor", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetSelectionColor(IntPtr pData, ImGearVectorColor pColor);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetSelectionPerCent", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetSelectionPerCent(IntPtr pData, ref float pfPrcnt);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetSelectionPerCent", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetSelectionPerCent(IntPtr pData, float fPrcnt);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetLayerCount", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetLayerCount(IntPtr pData, ref Int32 pCount);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetLayer", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetLayer(IntPtr pData, Int32 iLayerIndex, ref IntPtr ppLayer);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindLayer", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindLayer(IntPtr pData, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pName, ref IntPtr ppLayer);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataCreateLayer", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataCreateLayer(IntPtr pData, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string pName, ref IntPtr ppLayer);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataCreateFontParams", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataCreateFontParams(IntPtr pData, [In][MarshalAsAttribute(UnmanagedType.LPWStr)] string lpszFaceName, Int32 iWeight, Int32 bItalic, Int32 fVectorFont, ref IntPtr ppFont);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataFindFontParams", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataFindFontParams(IntPtr pData,[In][MarshalAsAttribute(UnmanagedType.LPWStr)] string lpszFaceName, Int32 iWeight, Int32 bItalic, Int32 fVectorFont, ref IntPtr ppFont);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetFontCount", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetFontCount(IntPtr pData, ref Int32 count);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetFont", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetFont(IntPtr pData, Int32 iIndex, ref IntPtr ppFont);

        /// <summary>
        /// The rectangle is passed by reference as the 16-byte RECT declared below.
        /// </summary>
        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataInvalidateRect", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataInvalidateRect(IntPtr pData, Int32 iPage, Int32 iLayer, ref RECT pRect);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataInvalidateRowRange", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataInvalidateRowRange(IntPtr pData, Int32 Page, Int32 RowStart, Int32 RowEnd, Int32 Left, Int32 Right, Int32 Top, Int32 Bottom);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetUnits", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetUnits(IntPtr pData, ref ImGearVectMeasurementUnits pUnits, ref Double pUnitsFactor);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetUnits", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetUnits(IntPtr pData, ImGearVectMeasurementUnits units, Double units_factor);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataViewPosToXY", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataViewPosToXY(IntPtr pData, Double fZoomFactor, Int32 bCoordY, ref Double ApplCoord, ref Double ActiveCoord);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetAppData", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataGetAppData(IntPtr pData, ref IntPtr ppAppData);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataGetDoc", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern IntPtr VctrDataGetDoc(IntPtr pData);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataSetDefaultPrintParams", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataSetDefaultPrintParams(IntPtr pData, ref A.CMD pPrnParams);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataRenderToDC", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataRenderToDC(IntPtr pData, IntPtr pCanvasCopy, IntPtr hDC, Int32 iSaveDC, ref RECT rcSource, ref RECT rcTarget, Int32 iView, Int32 bTransparent, Byte bitBltSrcCopy, Byte bitBltSrcPaint, Byte bitBltMergePaint);

        /// <summary>
        /// The byte array is marshalled in and out, so the caller's buffer receives the rendered
        /// pixels.
        /// </summary>
        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrDataRenderToRGBA", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrDataRenderToRGBA(IntPtr pData, [In] [Out] byte[] pData2, Int32 iView, Int32 iPage, ref RECT pSource, ref RECT pTarget, Int32 iPitch, Int32 bTransparent, Byte bitBltSrcCopy, Byte bitBltSrcPaint, Byte bitBltMergePaint);

        /// <summary>
        /// Takes only the entity and a size; no pixel buffer crosses in this call.
        /// </summary>
        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrPEntGetRGBA", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrPEntGetRGBA(IntPtr pEnt, Int32 iWidth, Int32 iHeight);

        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrEntColorInit", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrEntColorInit(IntPtr pEnt, ref ImGearVectorColorEx pColor);

        /// <summary>
        /// The color array is marshalled in and out, so the native side can both read the pixels
        /// and write back into the managed array.
        /// </summary>
        [DllImport(@"VctrMGU.dll", EntryPoint = "VctrPEntSetRGBA", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, BestFitMapping = false)]
        public static extern int VctrPEntSetRGBA(IntPtr pEnt, [In][Out] ImGearVectorColor[] pArray);

        /// <summary>
        /// The fields are 32-bit, so the struct is 16 bytes in both 32-bit and 64-bit processes.
        /// Values are set directly from int.
        /// </summary>
        public struct RECT
        {
            public Int32 left;
            public Int32 top;
            public Int32 right;
            public Int32 bottom;
        }
    }
}
