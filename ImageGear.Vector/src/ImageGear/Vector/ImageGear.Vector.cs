using System;
using System.Drawing;
using App.VectorInterop;
using ImageGear.Core;
using U3D;
using App.Metadata;
using ColorConversion;

namespace ImageGear.Vector
{
    /// <summary>
    /// The <b>ImGearVectorData</b> class is used for working with vector data.
    /// </summary>
    [System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
    public class ImGearVectorData : IDisposable
    {
        /// <summary>
        /// The constructor never creates the native drawing, so this handle stays zero until Init
        /// is called. Every other member passes it straight to the native layer.
        /// </summary>
        internal System.IntPtr NativeHandle = System.IntPtr.Zero;

        /// <summary>
        /// A constructor.
        /// </summary>
        public ImGearVectorData()
        {
            NativeVectorMethods.NativeLibraryInfo.LoadFromDirectory("");
        }

        /// <summary>
        /// A destructor. It frees allocated structures $AT_DATA.
        /// </summary>
        ~ImGearVectorData()
        {
            Release(true);
        }

        /// <summary>
        /// Leak prevention.
        /// </summary>
        /// <param name="disposing">If parameter is True, the pointer 
        /// to the AT_DATA structure will be freed.</param>
        protected void Release(bool disposing)
        {
            if (disposing)
            {
                NativeVectorMethods.DataDestroy(NativeHandle);
                // Zeroing after destroy means a second Dispose, or a later finalizer run, passes a
                // zero handle instead of one already freed.
                NativeHandle = IntPtr.Zero;
            }
        }

        /// <summary>
        /// The Dispose method performs the same functions as a Close method.
        /// </summary>
        public void Dispose()
        {
            Release(true);
            // The native data is already released at this point, so the finalizer is not needed
            // for this instance.
            System.GC.SuppressFinalize(this);			
        }
       
        // AT_DATA structure

        /// <summary>
        /// This method reinitializes $AT_DATA structure to empty drawing, without any entities, etc.
        /// </summary>
        public void Init()
        {
            // The existing drawing is destroyed before a new one is created, so repeated Init
            // calls do not keep older native drawings alive.
            if (NativeHandle != System.IntPtr.Zero)
                NativeVectorMethods.DataDestroy(NativeHandle);

            // The handle is zeroed before DataCreate, so it stays zero if creation writes nothing.
            NativeHandle = IntPtr.Zero;
            NativeVectorMethods.DataCreate(ref NativeHandle);
        }

        /// <summary>
        /// This property encapsulates type of the graphics module used for drawing a current $AT_DATA structure.
        /// Default graphics type is <b>ImGearVectGraphics.AUTO</b>.
        /// </summary>
        public ImGearVectGraphics GraphicsType
        {
            get
            {
                ImGearVectGraphics type = ImGearVectGraphics.AUTO;
                // AUTO is returned if the native call leaves the value unwritten.
                NativeVectorMethods.DrwngGetGraphics(NativeHandle, ref type);
                return type;
            }

            set
            {
                NativeVectorMethods.DrwngSetGraphics(NativeHandle, value);
            }
        }

        // entities
        /// <summary>
        /// Method returns an instance of <b>ImGearVectorEntity</b> class, which contains vector data about vector drawing.
        /// </summary>
        /// <returns>Returns an instance of <b>ImGearVectorEntity</b> class, which contains vector data about vector drawing.</returns>
        public ImGearVectorEntity GetContent()
        {
            System.IntPtr ret = IntPtr.Zero;
            NativeVectorMethods.DrwngGetContent(NativeHandle, ref ret);
            return NativeHelper.CreateEntity(ret);
        }

        /// <summary>
        /// Method allocates new entity in the current vector drawing.
        /// </summary>
        /// <param name="entityType">Entity type.</param>
        /// <returns>Returns an instance of <b>ImGearVectorEntity</b> class.</returns>
        public ImGearVectorEntity CreateEntity(ImGearVectEntities entityType)
        {
            System.IntPtr ret = IntPtr.Zero;
            string id = "";
            NativeVectorMethods.DrwngCreateEntity(NativeHandle, entityType, id, ref ret);
            return NativeHelper.CreateEntity(ret);
        }

        /// <summary>
        /// Method finds index of the entity with specified ID.
        /// </summary>
        /// <param name="entityId">Entity ID to be found.</param>
        /// <param name="startIndex">Index to start searching from.</param>
        /// <returns>If the entity with the specified ID is found, then method returns its index, else returns -1.</returns>
        public int FindEntityIndex(string entityId, int startIndex)
        {
            // The native call writes the result. The value 0 is only an initial placeholder, and
            // the not-found value comes from the native side.
            int pos = 0;
            NativeVectorMethods.DrwngFindEntityindex(NativeHandle, entityId, startIndex, ref pos);
            return pos;
        }

        /// <summary>
        /// Method creates a container that contains references to the specified entity.
        /// </summary>
        /// <param name="index">An index of the entity, which you need to receive.</param>
        /// <returns>If index is correct then returns an instance of <b>ImGearVectorEntity</b> class.</returns>
        public ImGearVectorEntity GetEntity(int index)
        {
            System.IntPtr entity = IntPtr.Zero;
            NativeVectorMethods.DrwngGetEntity(NativeHandle, index, ref entity);
            return NativeHelper.CreateEntity(entity);
        }

        // linetypes and filltypes

        /// <summary>
        /// This property encapsulates number of different linetypes in the vector drawing.
        /// </summary>
        public int LinetypeCount
        {
            get
            {
                int ret = 0;
                NativeVectorMethods.DrwngGetLinetypecount(NativeHandle, ref ret);
                return ret;
            }
        }

        /// <summary>
        /// This property encapsulates number of different filltypes in the vector drawing.
        /// </summary>
        public int FilltypeCount
        {
            get
            {
                int ret = 0;
                NativeVectorMethods.DrwngGetFilltypecount(NativeHandle, ref ret);
                return ret;
            }
        }

        /// <summary>
        /// This method finds index of the linetype with the specified pattern and pattern length.
        /// </summary>
        /// <param name="pattern">Linetype pattern. There are one of the predefined 
        /// pattern, or mask that contains the combination of flags from the <b>ImGearVectLinetypePattern</b> enumeration.</param>
        /// <param name="patternLength">Pattern length in the Inches. This length is really the length of one pattern period.</param>
        /// <returns>If operation succeeds, then returns an index of the linetype. Otherwise method returns -1.</returns>
        public int GetLinetypeIndex(int pattern, float patternLength)
        {
            int pos = 0;
            NativeVectorMethods.DrwngGetLinetypeindex(NativeHandle, pattern, patternLength, ref pos);
            return pos;
        }

        /// <summary>
        /// This method returns linetype with the specific index.
        /// </summary>
        /// <param name="index">Index of the linetype. This value should be nonnegative and less than 
        /// number of the enumerated linetypes. This value is a return value from other methods of <b>ImGearVectorData</b>
        /// class, e.g. <b>GetLinetypeIndex</b> static method.</param>
        /// <returns>Returns instance of <b>ImGearVectorLinetype</b> class.</returns>
        public ImGearVectorLinetype GetLinetype(int index)
        {
            System.IntPtr linetype = IntPtr.Zero;
            NativeVectorMethods.DrwngGetLinetype(NativeHandle, index, ref linetype);
            // A zero native pointer is turned into null rather than wrapped, for example for an
            // index out of range. The other Get/Find/Create methods that check for zero follow the
            // same rule.
            if (linetype == System.IntPtr.Zero)
                return null;
            return new ImGearVectorLinetype(linetype);
        }

        /// <summary>
        /// This method finds index of the filltype with the specified fill pattern.
        /// </summary>
        /// <param name="pattern">There are one of the predefined 
        /// pattern, or mask that contains the combination of flags from the <b>ImGearVectFilltypePattern</b> enumeration.</param>
        /// <returns>If operation succeeds, then returns an index of the found filltype. Otherwise method returns -1.</returns>
        public int GetFilltypeIndex(ImGearVectFillPattern pattern)
        {
            int pos = 0;
            NativeVectorMethods.DrwngGetFilltypeindex(NativeHandle, pattern, 0, ref pos);
            return pos;
        }

        /// <summary>
        /// This method returns filltype with the specific index.
        /// </summary>
        /// <param name="index">Index of the filltype. This value should be nonnegative and less than 
        /// number of the enumerated filltypes. This value is a return value from other methods of <b>ImGearVectorData</b>
        /// class, e.g. <b>GetFilltypeIndex</b> static method.</param>
        /// <remarks>Returned instance of <b>ImGearVectorFilltype</b> class can be of different type depends on the filltype 
        /// index. If you need to distinguish filltypes more precisely, then you could test <b>FilltypeInfo</b> property.</remarks>
        /// <returns>Returns instance of <b>ImGearVectorFilltype</b> class.</returns>
        public ImGearVectorFilltype GetFilltype(int index)
        {
            System.IntPtr filltype = IntPtr.Zero;
            NativeVectorMethods.DrwngGetFilltype(NativeHandle, index, ref filltype);
            if (filltype == System.IntPtr.Zero)
                return null;
            return new ImGearVectorFilltype(filltype);
        }

        /// <summary>
        /// This method finds hatch filltype by its name.
        /// </summary>
        /// <param name="hatchName">The name of the hatch filltype.</param>
        /// <returns>Returns index of the found hatch filltype.</returns>
        public int GetHatchFilltypeIndex(string hatchName)
        {
            int pos = 0;
            NativeVectorMethods.DrwngGetHatchfilltypeindex(NativeHandle, hatchName, ref pos);
            return pos;
        }

        /// <summary>
        /// This method finds gradient filltype by its name.
        /// </summary>
        /// <param name="gradientName">The name of the gradient filltype.</param>
        /// <returns>Returns index of the found gradient filltype.</returns>
        public int GetGradientFilltypeIndex(string gradientName)
        {
            int pos = 0;
            NativeVectorMethods.DrwngGetGradientfilltype(NativeHandle, gradientName, ref pos);
            return pos;
        }

        /// <summary>
        /// This method creates new gradient filltype with the specified parameters.
        /// </summary>
        /// <param name="gradientName">The name of the new gradient filltype.</param>
        /// <param name="gradientType">Gradient type, one of the <b>ImGearVectGradientType</b> enumeration.</param>
        /// <returns>Returns index of the created gradient filltype.</returns>
        public int CreateGradientFilltype(string gradientName, ImGearVectGradientType gradientType)
        {
            int pos = 0;
            NativeVectorMethods.DrwngCreateGradientfilltype(NativeHandle, gradientType, gradientName, ref pos);
            return pos;
        }

        // Views

        /// <summary>
        /// This property encapsulates the number of views in the current vector drawing.
        /// </summary>
        public int ViewCount
        {
            get
            {
                int ret = 0;
                NativeVectorMethods.DrwngGetViewcount(NativeHandle, ref ret);
                return ret;
            }
        }

        /// <summary>
        /// This property encapsulates index of the active view from views collection.
        /// </summary>
        public int ActiveViewIndex
        {
            get
            {
                int ret = 0;
                NativeVectorMethods.DrwngGetActiveviewindex(NativeHandle, ref ret);
                return ret;
            }

            set
            {
                NativeVectorMethods.DrwngSetActiveview(NativeHandle, value);
            }
        }

        /// <summary>
        /// This method returns view with the specific index.
        /// </summary>
        /// <param name="index">Index of the view. This value should be nonnegative and less than number of that views.</param>
        /// <returns>Returns instance of <b>ImGearVectorView</b> class, if operation succeeds.
        /// Otherwise method returns null.</returns>
        public ImGearVectorView GetView(int index)
        {
            System.IntPtr view = IntPtr.Zero;
            NativeVectorMethods.DrwngGetView(NativeHandle, index, ref view);
            if (view == System.IntPtr.Zero)
                return null;
            return new ImGearVectorView(view);
        }

        /// <summary>
        /// This method returns actual graphics type that was used for drawing vector data with the specified context.
        /// </summary>
        /// <param name="context">Specified context to draw on. Please, see v_drawing.cs sample.</param>
        /// <returns>Returns actual graphics type used for drawing.</returns>
        public ImGearVectGraphics GetActualGraphics(System.IntPtr context)
        {
            // OPENGL is the value returned if the native call leaves the result unwritten.
            ImGearVectGraphics ret = ImGearVectGraphics.OPENGL;
            NativeVectorMethods.DrwngGetActualGraphics(NativeHandle, context, ref ret);
            return ret;
        }

        /// <summary>
        /// This property encapsulates the transparency mode for object drawing.
        /// </summary>
        public bool Transparency
        {
            get
            {
                int transp = 0;
                NativeVectorMethods.DrwngGetTransparency(NativeHandle, ref transp);
                // Any nonzero native value counts as transparent, not just the -1 that the setter
                // writes.
                return transp != 0;
            }

            set
            {
                // True is sent as -1 (all bits set) and false as 0. The getter treats any nonzero
                // value as true, so both conventions read back the same.
                NativeVectorMethods.DrwngSetTransparency(NativeHandle, value ? -1 : 0);
            }
        }

        /// <summary>
        /// This method creates and initializes new view.
        /// </summary>
        /// <returns>Returns an instance of created <b>ImGearVectorView</b> class.</returns>
        public ImGearVectorView CreateView()
        {
            System.IntPtr ret = IntPtr.Zero;
            NativeVectorMethods.DrwngCreateView(NativeHandle, ref ret);
            // Creation failure is reported as null, not as an exception.
            if (ret == System.IntPtr.Zero)
                return null;
            return new ImGearVectorView(ret);
        }

        /// <summary>
        /// This method deletes specified view.
        /// </summary>
        /// <param name="index">Index of the view to delete.</param>
        public void DeleteView(int index)
        {
            NativeVectorMethods.DrwngDeleteView(NativeHandle, index);
        }

        // selection
        /// <summary>
        /// This method searches all entities at the specified point, selects the last found and returns it.
        /// Returned entity is selected and its dependent entities are also selected. Also "Digital Surveying Map"
        /// style is set to the selected entity and its dependent entities.
        /// </summary>
        /// <param name="pointX">An x coordinate of the point in the world coordinate system.</param>
        /// <param name="pointY">A y coordinate of the point in the world coordinate system.</param>
        /// <returns>Returns an instance of <b>ImGearVectorEntityCont</b> class.</returns>
        public ImGearVectorEntityCont GetSelection(int pointX, int pointY)
        {
            System.IntPtr ret = IntPtr.Zero;
            // The order matters: FindSelection marks the entity under the point, and only then
            // does GetSelection read that selection back. Reversing the calls would return the
            // previous selection.
            NativeVectorMethods.DrwngFindSelection(NativeHandle, pointX, pointY);
            NativeVectorMethods.DrwngGetSelection(NativeHandle, ref ret);
            if (ret == System.IntPtr.Zero)
                return null;
            return new ImGearVectorEntityCont(ret);
        }

        /// <summary>
        /// This method returns selection color for vector drawing.
        /// </summary>
        /// <returns>Returns the selection color.</returns>
        public ImGearVectorColor GetSelectionColor()
        {
            // The colour starts at its default value and is overwritten by the native call.
            ImGearVectorColor color = new ImGearVectorColor();
            NativeVectorMethods.DrwngGetSelectionColor(NativeHandle, ref color);
            return color;                
        }

        /// <summary>
        /// This method sets selection color for vector drawing.
        /// </summary>
        /// <param name="value">New selection color.</param>
        public void SetSelectionColor(ImGearVectorColor value)
        {
            NativeVectorMethods.DrwngSetSelectionColor(NativeHandle, value);                
        }
        
        /// <summary>
        /// This property encapsulates selection thickness.
        /// </summary>
        public float SelectionThickness
        {
            get
            {
                float ret = 0;
                NativeVectorMethods.DrwngGetSelectionThickness(NativeHandle, ref ret);
                return ret;
            }

            set
            {
                NativeVectorMethods.DrwngSetSelectionThickness(NativeHandle, value);
            }

        }

        // layers

        /// <summary>
        /// This property encapsulates number of the layers in the current vector drawing.
        /// </summary>
        public int LayerCount
        {
            get
            {
                int ret = 0;
                NativeVectorMethods.DrwngGetLayercount(NativeHandle, ref ret);
                return ret;
            }
        }

        /// <summary>
        /// This method returns instance of <b>ImGearVectorLayer</b> class that represents the layer with the specified index.
        /// </summary>
        /// <param name="index">An index of the layer, which you need to get. It should be nonnegative and less than number of the layers.</param>
        /// <returns>Returns instance of <b>ImGearVectorLayer</b> class.</returns>
        public ImGearVectorLayer GetLayer(int index)
        {
            System.IntPtr layer = IntPtr.Zero;
            NativeVectorMethods.DrwngGetLayer(NativeHandle, index, ref layer);
            if (layer == System.IntPtr.Zero)
                return null;
            return new ImGearVectorLayer(layer);
        }

        /// <summary>
        /// This method finds instance of <b>ImGearVectorLayer</b> class that represents layer 
        /// with the specified name.
        /// </summary>
        /// <param name="layerName">The name of the layer to be found.</param>
        /// <returns>Returns instance of <b>ImGearVectorLayer</b> class. 
        /// If there is no layer with the specified name, then method returns null.</returns>
        public ImGearVectorLayer FindLayer(string layerName)
        {
            System.IntPtr layer = IntPtr.Zero;
            NativeVectorMethods.DrwngFindLayer(NativeHandle, layerName, ref layer);
            if (layer == System.IntPtr.Zero)
                return null;
            return new ImGearVectorLayer(layer);
        }

        /// <summary>
        /// This method creates new layer in the current vector drawing.
        /// </summary>
        /// <param name="layerName">Name of the layer to be created. 
        /// It should exists or be filled with some sort of the unique value.</param>
        /// <returns>Returns instance of <b>ImGearVectorLayer</b> class. 
        /// If the layer with the specified name already exists, then the method tryies to create new layer with the '-N' suffix,
        /// where N is some integer value. If method failed finding unique value (N - max free integer in the defalt parameter case), 
        /// or theredsome other error occured, it returns null.</returns>
        public ImGearVectorLayer CreateLayer(string layerName)
        {
            System.IntPtr layer = IntPtr.Zero;
            NativeVectorMethods.DrwngCreateLayer(NativeHandle, layerName, ref layer);
            // A null result covers both a native failure and a failure to find a unique suffixed
            // name.
            if (layer == System.IntPtr.Zero)
                return null;
            return new ImGearVectorLayer(layer);
        }

        // fonts

        /// <summary>
        /// This property encapsulates the number of the fonts in the current vector drawing.
        /// </summary>
        public int FontCount
        {
            get
            {
                int ret = 0;
                NativeVectorMethods.DrwngGetFontcount(NativeHandle, ref ret);
                return ret;
            }

        }

        /// <summary>
        /// This method creates new font in the current vector drawing.
        /// </summary>
        /// <param name="typeface">The typeface of the font to be created. 
        /// It should exists or be filled with some sort of the unique value.</param>
        /// <param name="weight">The weight of the font to be created</param>
        /// <param name="isVector">Font type: Vector or Stroke. Please, see the <b>GetFont</b> virtual method.</param>
        /// <returns>Returns instance of <b>ImGearVectorFont</b> class. If operation succeeds.
        /// Otherwise returns null. E.g. fonts already exists, or some other error occured.</returns>
        public ImGearVectorFont CreateFont(string typeface, Int32 weight, bool isVector)
        {
            System.IntPtr ret = IntPtr.Zero;
            // The vector/stroke flag uses the same -1/0 encoding as the other boolean arguments
            // passed to the native layer.
            NativeVectorMethods.DrwngCreateFont(NativeHandle, typeface, weight, 0, isVector ? -1 : 0, ref ret);
            if (ret == System.IntPtr.Zero)
                return null;
            return new ImGearVectorFont(ret);
        }

        /// <summary>
        /// This method finds instance of <b>ImGearVectorFont</b> class that represents font 
        /// with the specified typeface and weight.
        /// </summary>
        /// <param name="typeface">Type face of the font. E.g. "Arial".</param>
        /// <param name="weight">Weight of the font. E.g. can be one of the <b>ImGearVectFontWeight</b> values.</param>
        /// <param name="isVector">Font type: Vector or Stroke. Please, see the <b>GetFont</b> virtual method.</param>
        /// <returns>Returns an instance of <b>ImGearVectorFont</b> class.</returns>
        public ImGearVectorFont FindFont(string typeface, Int32 weight, bool isVector)
        {
            System.IntPtr ret = IntPtr.Zero;
            // The same -1/0 flag encoding as in CreateFont, so a font is found only with the same
            // vector/stroke kind it was created with.
            NativeVectorMethods.DrwngDetectFont(NativeHandle, typeface, weight, 0, isVector ? -1 : 0, ref ret);
            if (ret == System.IntPtr.Zero)
                return null;
            return new ImGearVectorFont(ret);
        }

        /// <summary>
        /// This method returns index of the specified font.
        /// </summary>
        /// <param name="font">Specified font, whose index should be returned.</param>
        /// <returns>Returns index of the specified font.</returns>
        public int GetFontIndex(ImGearVectorFont font)
        {
            int count = 0;
            IntPtr f = IntPtr.Zero;
            
            // The fonts are scanned linearly, comparing native pointers rather than typefaces. An
            // equal-looking font that wraps a different native object does not match, and the
            // result is -1 when no pointer matches.
            NativeVectorMethods.DrwngGetFontcount(NativeHandle, ref count);
            for (int i = 0; i < count; i++)
            {
                NativeVectorMethods.DrwngGetFont(NativeHandle, i, ref f);
                // The font argument is dereferenced here without a null check, but only when the
                // drawing has at least one font.
                if (f == font.nativeHandle)
                    return i;
            }
            return -1;
        }

        /// <summary>
        /// This method returns instance of <b>ImGearVectorFont</b> class that represents the font 
        /// with the specified index.
        /// </summary>
        /// <param name="index">An index of the font, which you need to get.</param>
        /// <returns>Returns instance of <b>ImGearVectorFont</b> class.</returns>
        public ImGearVectorFont GetFont(int index)
        {
            System.IntPtr font = IntPtr.Zero;
            NativeVectorMethods.DrwngGetFont(NativeHandle, index, ref font);
            if (font == System.IntPtr.Zero)
                return null;
            return new ImGearVectorFont(font);
        }

        // units

        /// <summary>
        /// This property encapsulates standard (predefined) units that are used to measure distances in the current vector drawing.
        /// </summary>
        public ImGearVectMeasurementUnits Units
        {
            get
            {
                ImGearVectMeasurementUnits m_Type = ImGearVectMeasurementUnits.UNKNOWN;
                double unitsFactor = 0;
                // The native call returns both values together, and this getter discards the
                // factor.
                NativeVectorMethods.DrwngGetUnits(NativeHandle, ref m_Type, ref unitsFactor);
                return m_Type;
            }

            set
            {
                ImGearVectMeasurementUnits m_Type = ImGearVectMeasurementUnits.UNKNOWN;
                double unitsFactor = 0;
                // The current factor is read first and passed back, so setting Units changes only
                // the unit type and keeps the existing factor.
                NativeVectorMethods.DrwngGetUnits(NativeHandle, ref m_Type, ref unitsFactor);
                NativeVectorMethods.DrwngSetUnits(NativeHandle, value, unitsFactor);
            }
        }        

        /// <summary>
        /// This property encapsulates units factor for the current vector drawing.
        /// </summary>
        public double UnitsFactor
        {
            get
            {
                ImGearVectMeasurementUnits m_Type = ImGearVectMeasurementUnits.UNKNOWN;
                double unitsFactor = 0;
                // The unit type comes back from the same call and is discarded here.
                NativeVectorMethods.DrwngGetUnits(NativeHandle, ref m_Type, ref unitsFactor);
                return unitsFactor;
            }

            set
            {
                ImGearVectMeasurementUnits m_Type = ImGearVectMeasurementUnits.UNKNOWN;
                double unitsFactor = 0;
                // The current unit type is read first and passed back, so setting UnitsFactor
                // changes only the factor and keeps the unit type.
                NativeVectorMethods.DrwngGetUnits(NativeHandle, ref m_Type, ref unitsFactor);
                NativeVectorMethods.DrwngSetUnits(NativeHandle, m_Type, value);
            }
        }

        
        /// <summary>
        /// This method crops vector data to the specified rectangle.
        /// </summary>
        /// <param name="sourceRect">Rectangle to crop to.</param>
        /// <exception cref="ErrorException">This exception is always thrown when a function fails due to fault conditions. 
        /// Throws when the QUICKVECTOR library structures have not been built and are corrupt.</exception>
        internal void SetRectangle(int nDeviceContext, int dwRop, ref Rectangle sourceRect)
        {
            NativeVectorMethods.AT_RECT srcRect = default(NativeVectorMethods.AT_RECT);
            // The rectangle fields are pointer-sized, so each int edge is widened to IntPtr before
            // the native call.
            srcRect.left = (IntPtr)sourceRect.Left;
            srcRect.top = (IntPtr)sourceRect.Top;
            // Right and bottom are inclusive edges, so one is subtracted from each. For example,
            // Left 10 and Width 100 give right 109, not 110.
            srcRect.right = (IntPtr)(sourceRect.Left + sourceRect.Width - 1);
            srcRect.bottom = (IntPtr)(sourceRect.Top + sourceRect.Height - 1);

            NativeVectorMethods.GprVectDataCrop(NativeHandle, nDeviceContext, dwRop, ref srcRect);            
        }

        /// <summary>
        /// This method resizes vector data.
        /// </summary>        
        /// <param name="width">Width of the vector bitmap.</param>
        /// <param name="height">Height of the vector bitmap.</param>
        /// <param name="colorSpace">Pixel bitmap color space: ImGearVectColorSpace.</param>        
        /// <param name="viewIndex">Index of the view to draw.</param>
        /// <exception cref="ErrorException">This exception is always thrown when a function fails due to fault conditions. 
        /// Throws when the QUICKVECTOR library structures have not been built and are corrupt.</exception>
        internal void SetExtent(int width, int height, int colorSpace, int viewIndex)
        {
            NativeVectorMethods.GprVectDataResize(NativeHandle, width, height, colorSpace, viewIndex,
                0, 0, 1);
        }


        /// <summary>
        /// This method returns virtual to real conversion factor.
        /// </summary>
        /// <param name="factor">Scale factor for width and height calculation.</param>
        /// <param name="isWidth">Can be True if desiredVirtual parameter is width, or False if it is height.</param>
        /// <param name="desiredVirtual">Width or height.</param>
        /// <param name="desiredReal">Resulting real width or height.</param>
        /// <exception cref="ErrorException">This exception is always thrown when a function fails due to fault conditions. 
        /// Throws when the QUICKVECTOR library structures have not been built and are corrupt.</exception>
        internal void ConvertCoordinates(double factor, bool isWidth, ref double desiredVirtual, ref double desiredReal)
        {
            // The isWidth flag is encoded as -1 for width and 0 for height.
            NativeVectorMethods.GprVectDataRotate(NativeHandle, factor, isWidth ? -1 : 0, ref desiredVirtual, ref desiredReal);
        }

        /// <summary>
        /// This method returns a copy of the native vector data.
        /// </summary>
        /// <returns>A pointer to the copied data.</returns>
        internal IntPtr GetHandle()
        {
            IntPtr ret = IntPtr.Zero;
            // This returns a separate native copy. Dispose on this instance destroys only
            // NativeHandle, never the returned pointer.
            NativeVectorMethods.DataCopy(NativeHandle, ref ret);
            return ret;
        }

        /// <summary>
        /// This method returns a pointer to the palette of the vector data.
        /// </summary>
        /// <returns>A pointer is returned if the call is successful; otherwise NULL is returned.</returns>
        internal IntPtr GetStatus()
        {
            return NativeVectorMethods.GpbVectPaletteGet(NativeHandle);

        }


        /// <summary>
        /// This method used for obtaining information about a device-independent bitmap (DIB).
        /// </summary>
        /// <param name="dibInfo">Contains information about a DIB.</param>		
        internal void FillDibInfo(ref IGVectDIBINFO dibInfo)
        {
            NativeVectorMethods.OsVectDataToDibEx(NativeHandle, ref dibInfo);
        }

        /// <summary>
        /// This method draws the current vector drawing that resides in this instance of the <b>ImGearVectorData</b> class 
        /// into the specified pixel buffer.
        /// </summary>
        /// <param name="bmpInfo">Pointer to the bitmap information.</param>
        /// <param name="bmpData">Pointer to a buffer into which to draw the bitmap.</param>
        /// <param name="bmpDataOffset">Offset in the bitmap buffer.</param>
        /// <param name="viewRect">The rectangle in the view that is the drawing's outside boundary.</param>
        /// <param name="srcRect">The rectangle in the pixel buffer to which the view is mapped.</param>
        /// <param name="viewIndex">The view that is to be drawn. This view must reside in the instance of the <b>ImGearVectorData</b> class.</param>
        /// <exception cref="ErrorException">This exception is always thrown when a function fails due to fault conditions. 
        /// Throws when the QUICKVECTOR library structures have not been built and are corrupt.</exception>
        internal void DrawImage(IntPtr bmpInfo, IntPtr bmpData, int bmpDataOffset, Rectangle viewRect, Rectangle srcRect, int viewIndex,
            byte defaultRed, byte defaultGreen, byte defaultBlue, bool isFlipped)
        {
            // Unlike SetRectangle, this native structure takes an origin plus width and height, so
            // no inclusive-edge adjustment is made.
            NativeVectorMethods.AT_RECTANGLE viewRectangle;
            viewRectangle.x = (IntPtr)viewRect.Left;
            viewRectangle.y = (IntPtr)viewRect.Top;
            viewRectangle.width = (IntPtr)viewRect.Width;
            viewRectangle.height = (IntPtr)viewRect.Height;

            NativeVectorMethods.AT_RECTANGLE pixelBufferRect;
            pixelBufferRect.x = (IntPtr)srcRect.Left;
            pixelBufferRect.y = (IntPtr)srcRect.Top;
            pixelBufferRect.width = (IntPtr)srcRect.Width;
            pixelBufferRect.height = (IntPtr)srcRect.Height;

            // The isFlipped flag is sent as -1 or 0. The default colour bytes are passed through
            // unchanged.
            NativeVectorMethods.GpbVectDataDraw(NativeHandle, bmpInfo, bmpData, bmpDataOffset, ref viewRectangle, ref pixelBufferRect,
                viewIndex, isFlipped ? -1 : 0,
                defaultRed, defaultGreen, defaultBlue);
        }


        /// <summary>
        /// This overload draws into a managed byte array that holds both the bitmap header and the
        /// pixel data, each located by its own offset.
        /// </summary>
        internal void DrawImage(byte[] bmpData, int bmpInfoOffset, int bmpDataOffset, Rectangle viewRect, Rectangle srcRect, int viewIndex,
            byte defaultRed, byte defaultGreen, byte defaultBlue, bool isFlipped)
        {
            NativeVectorMethods.AT_RECTANGLE viewRectangle;
            viewRectangle.x = (IntPtr)viewRect.Left;
            viewRectangle.y = (IntPtr)viewRect.Top;
            viewRectangle.width = (IntPtr)viewRect.Width;
            viewRectangle.height = (IntPtr)viewRect.Height;

            NativeVectorMethods.AT_RECTANGLE pixelBufferRect;
            pixelBufferRect.x = (IntPtr)srcRect.Left;
            pixelBufferRect.y = (IntPtr)srcRect.Top;
            pixelBufferRect.width = (IntPtr)srcRect.Width;
            pixelBufferRect.height = (IntPtr)srcRect.Height;

            NativeVectorMethods.GpbVectDataDrawToBuffer(NativeHandle, bmpData, bmpInfoOffset, bmpDataOffset, ref viewRectangle, ref pixelBufferRect,
                viewIndex, isFlipped ? -1 : 0,
                defaultRed, defaultGreen, defaultBlue);
        }
        
        /// <summary>
        /// This fills the raster entity ras with one colour per pixel of the page, converted to
        /// 8-bit RGB or ARGB.
        /// </summary>
        internal static void SetPageColors(System.IntPtr ras, ImGearPage raster)
        {
            // The buffer holds one colour per pixel, in row-major order. For example, a 640 x 480
            // page gives 307200 entries.
            ImGearVectorColor[] buf = new ImGearVectorColor[raster.DIB.Width * raster.DIB.Height];
            // The raster is sized to the page before its data is set, so RasterSetDataValue
            // receives exactly width * height colours.
            NativeVectorMethods.RasterInit(ras, raster.DIB.Width, raster.DIB.Height);
            ImGearColorSpaceIDs srcSpaceId = raster.DIB.ColorSpace.Value;

            ImGearColorSpaceIDs dstSpaceId;
            int dstNumChans;
            // Any colour space carrying the Alpha flag is converted to RGBA, which keeps
            // the alpha channel. All others go to R8G8B8.
            if ((srcSpaceId & ImGearColorSpaceIDs.Alpha) != ImGearColorSpaceIDs.NONE)
            {
                dstSpaceId = ImGearColorSpaceIDs.RGBA;
                dstNumChans = 4;

                ImGearVectorColorEx colorEx = new ImGearVectorColorEx();
                // For pages with alpha, the raster's fill colour is given alpha 0.
                colorEx.m_color.m_a = 0;
                NativeVectorMethods.EntSetFillcolor(ras, ref colorEx);
            }
            else
            {
                dstSpaceId = ImGearColorSpaceIDs.RGB;
                dstNumChans = 3;
            }

            ColorTransform transform = null;
            ImGearColorSpace dstSpace = new ImGearColorSpace(dstSpaceId);
            transform = ColorConversionFactory.CreatePageTransform((ImGearRasterPage)raster, dstSpace);

            int width = raster.DIB.Width;
            // This holds one converted scanline at 3 or 4 bytes per pixel. For example, width 640
            // in RGB gives 1920 bytes. It is reused for every row.
            byte[] buffer = new byte[width * dstNumChans];
            ImGearArrayRef scanLine = new ImGearArrayRef(buffer, 0);
            int rowBytes;
            // A row stride is needed only for contiguous buffers, where all rows share one array.
            // Scanline buffers keep one array per row, and rowBytes is unused for them.
            if (raster.DIB is ArrayDIB)
                rowBytes = ((ArrayDIB)raster.DIB).GetRowStride();
            else
                rowBytes = 0;
            // The index is not reset per row, so pixels continue row after row through buf.
            int index = 0;      
 
            // When no transform is produced, the loop is skipped and buf is passed on with every
            // entry at its default value.
            if (transform != null)
            {                
                for (int row = 0; row < raster.DIB.Height; row++)
                {               
                   int iBuffer = 0;
                    ImGearArrayRef bitmapScanLine;
                    if (raster.DIB is ArrayDIB)
                        bitmapScanLine = new ImGearArrayRef(((ArrayDIB)raster.DIB).Pixels, row * rowBytes);
                    else
                        bitmapScanLine = raster.DIB.GetRaster(row);
                    transform.Transform(bitmapScanLine, scanLine, width);

                    for (int col = 0; col < width; col++)
                    {
                        // Converted bytes are read in R, G, B order, with A fourth only for the
                        // 4-channel layout, matching the two destination spaces chosen above.
                        buf[index].m_r = buffer[iBuffer++];
                        buf[index].m_g = buffer[iBuffer++];
                        buf[index].m_b = buffer[iBuffer++];
                        // Three-channel pages have no alpha, so each pixel is stored fully opaque
                        // (255).
                        buf[index].m_a = dstNumChans == 3 ? (byte)255 : buffer[iBuffer++];
                        ++index;
                    }
                }
            }

            // The colours are passed to the raster only after every row has been filled.
            NativeVectorMethods.RasterSetDataValue(ras, buf);
        }
    }

    /// <summary>
    /// This class allows to check if the 3D visualization applying conditions are met on the source
    /// documents or not.
    /// </summary>
    public sealed class ImGear3DVisualizationVerifier
    {
        /// <summary>
        /// These are the only channel bit depths accepted. Membership is tested with Array.IndexOf.
        /// </summary>
        private int[] m_supported3DVisualizationBitDepths = { 8, 16, 32 };

        internal ImGear3DVisualizationVerifier()
        {
        }

        /// <summary>
        /// This method checks if conditions are met in order for document content to be visualized 
        /// in the 3D by the <see cref="ImGearRasterOperation.GenerateIsosurface"/> method or not.
        /// The conditions are as follows:
        /// <list type="number">
        /// <item><description>The source document must not be <see langword="Null"/> - the provided reference to the source document object must be correct.</description></item>
        /// <item><description>The source document must contain more than one image - otherwise the data to visualize is not present.</description></item>
        /// <item><description>Source document's images must all have the same width and height.</description></item>
        /// <item><description>The source document's images must all be having the same color space.</description></item>
        /// <item><description>The source document's images must all be having the same channels'/planes' bit depth.</description></item>
        /// <item><description>The source document's images' channels'/planes' bit depth must be 8-, 16- or 32-bit.</description></item>
        /// </list>
        /// Do not hesitate to call this method prior the <see cref="ImGearRasterOperation.GenerateIsosurface"/> in order to quickly check whether or
        /// not your source document satisfies 3D visualization applying conditions.
        /// </summary>
        /// <param name="document">Source document for 3D visualization.</param>
        /// <returns>Returns <see cref="bool"/> value depending upon whether or
        /// not source document satisfies 3D visualization applying conditions.</returns>
        public bool CanApplyGenerateIsosurface(ImGearDocument document)
        {
            // The checks run in this order because each later check relies on the earlier ones.
            // Null must be ruled out before Pages is read, and more than one page must be
            // confirmed before the helpers read Pages[0] and loop from page 1.
            if (!IsDocumentPresent(document))
            {
                // Each failure raises a warning and returns false rather than throwing, so the
                // first failing condition is the only one reported.
                ImGearWarning.Warning(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "igDocument is null!");
                return false;                
            }

            if (!HasMultiplePages(document))
            {
                ImGearWarning.Warning(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Not enough slices for 3D image visualization!");
                return false;                
            }

            if (!HasUniformDimensions(document))
            {
                // The colour space and bit depth mismatches below also use VALUES_ARE_INCOMPATIBLE
                // as their code. Only the message tells them apart.
                ImGearWarning.Warning(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "All the slices for 3D visualization must have the same dimension!");
                return false;
            }

            if (!HasUniformColorSpace(document))
            {
                ImGearWarning.Warning(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "All the slices for 3D visualization must have the same color space!");
                return false;
            }

            if (!HasUniformBitDepth(document))
            {
                ImGearWarning.Warning(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "All the slices for 3D visualization must have the same bit depth!");
                return false;
            }


            // This runs after the uniformity check, so testing the first page's depth covers every
            // page.
            if (!IsBitDepthSupported(document))
            {
                ImGearWarning.Warning(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported bit depth for 3D visualization!");
                return false;
            }

            return true;
        }

        /// <summary>
        /// This method checks if the source document is <see langword="null"/> or not.
        /// </summary>
        /// <param name="document">The source document to verify its Null-ability.</param>
        /// <returns>Returns true if the source document is not <see langword="Null"/>; otherwise <see langword="false"/> is returned.</returns>
        internal bool IsDocumentPresent(ImGearDocument document)
        {
            // Returns false only for a null reference. The document's contents are not inspected.
            return document is null ? false : true;
        }

        /// <summary>
        /// This method checks if the source document contains more than one image or not.
        /// </summary>
        /// <param name="document">Source document to check whether it contains the data for 3D visualization or not.</param>
        /// <returns>Returns true if source document contains more than a one image; otherwise false is returned.</returns>
        internal bool HasMultiplePages(ImGearDocument document)
        {
            // Exactly one page fails as well, so a single slice is rejected along with an empty
            // document.
            return document.Pages.Count > 1 ? true : false;
        }

        /// <summary>
        /// This method checks if the source document's images are having equal width and height.
        /// </summary>
        /// <param name="document">Document whose images should contain the same dimensions.</param>
        /// <returns>Returns true if all the source document's images contain the same dimensions; otherwise false is returned.</returns>
        internal bool HasUniformDimensions(ImGearDocument document)
        {
            // This requires at least one page, because Pages[0] is read without a check.
            // CanApplyGenerateIsosurface guarantees this by testing the page count first.
            int firstImgWidth = document.Pages[0].DIB.Width;
            int firstImgHeight = document.Pages[0].DIB.Height;

            int documentImgWidth, documentImgHeight;
            // Every page is compared with the first one, starting from index 1. The loop stops at
            // the first mismatch.
            for (int i = 1; i < document.Pages.Count; i++)
            {
                documentImgWidth = document.Pages[i].DIB.Width;
                documentImgHeight = document.Pages[i].DIB.Height;

                if (documentImgWidth != firstImgWidth || documentImgHeight != firstImgHeight)
                    return false;
            }

            return true;
        }

        /// <summary>
        /// This method checks if source document's images contain the same color spaces.
        /// </summary>
        /// <param name="document">Source document whose images must all have the same color space.</param>
        /// <returns>Returns true if all the source document's images contain the same color space; false is returned otherwise.</returns>
        internal bool HasUniformColorSpace(ImGearDocument document)
        {
            ImGearColorSpace firstColorSpace = document.Pages[0].DIB.ColorSpace;

            ImGearColorSpace docImageColorSpace;
            for (int i=1; i<document.Pages.Count; i++)
            {
                docImageColorSpace = document.Pages[i].DIB.ColorSpace;

                // The colour space IDs are compared, not the ImGearColorSpace objects themselves,
                // so separate instances with the same ID count as equal.
                if (docImageColorSpace.Value != firstColorSpace.Value)
                    return false;
            }

            return true;
        }

        /// <summary>
        /// This method checks if source document's images are having same bit depths.
        /// </summary>
        /// <param name="document">Source document whose images must contain the same bit depth.</param>
        /// <returns>Returns true if all the source document's images contain the same bit depth; false is returned otherwise.</returns>
        internal bool HasUniformBitDepth(ImGearDocument document)
        {
            // This compares bits per channel, not total bits per pixel. For example, 8-bit RGB and
            // 8-bit gray both count as 8.
            int firstBitDepth = document.Pages[0].DIB.BitsPerChannel;

            int documentImgBitDepth;
            for (int i = 1; i < document.Pages.Count; i++)
            {
                documentImgBitDepth = document.Pages[i].DIB.BitsPerChannel;

                if (documentImgBitDepth != firstBitDepth)
                    return false;
            }

            return true;
        }

        /// <summary>
        /// This method checks if the bit depth of the images from source document are within
        /// [8, 16, 32].
        /// </summary>
        /// <param name="document">Source document whose images' bit depth should be checked.</param>
        /// <returns>Returns true if the bit depth from all the images match [8, 16, 32]; otherwise false is returned.</returns>
        internal bool IsBitDepthSupported(ImGearDocument document)
        {
            // This reads Pages[0] before any check, so it assumes the document is non-null and has
            // a page.
            int firstBitDepth = document.Pages[0].DIB.BitsPerChannel;
            
            // Uniformity is checked again here, so this method gives the right answer when called
            // on its own. Only the shared depth then needs to be in the supported list.
            if (HasUniformBitDepth(document))
                if (Array.IndexOf(m_supported3DVisualizationBitDepths, firstBitDepth) != -1)
                    return true;

            return false;
        }
    }
}
