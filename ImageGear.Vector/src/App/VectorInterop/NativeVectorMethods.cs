/*
 * Binds the native vector library igvect17nu.dll through platform invoke, so managed code can
 * create, read and change vector drawings, views, layers, entities, line and fill styles, and can
 * render, crop, resize or rotate whole vector data blocks. Most bindings take an opaque native
 * handle first, return an int status, and hand results back through ref parameters or
 * caller-allocated arrays. A handle read from one call, such as a drawing's view, layer or entity,
 * is the first argument of the matching group of calls. Two nested structs give the rectangle
 * layouts the drawing and cropping calls expect.
 */
using System;
using System.Runtime.InteropServices;
using ImageGear.Vector;
namespace App.VectorInterop
{
	/// <summary>
	/// Holds only static members, since extern methods bound with DllImport must be static. Because
	/// the class is internal, its public externs are reachable only where the class itself is
	/// visible, the same reach as the members marked internal. No attribute sets CallingConvention,
	/// CharSet or SetLastError. Every call therefore uses the platform default convention and ANSI
	/// string handling, and Marshal.GetLastWin32Error says nothing about these calls.
	/// </summary>
	internal class NativeVectorMethods
	{
		internal static string EncodedKeyData = "0x0024000004800000940000000602000000240000525341310004000001000100275C6AE73413300F6F73A757852733C443BF1D400E09A1B97F7A8A175239C94159DBE4DFBCAC1607EA817A1FFA610E51F54115ED714E816D45918A29D3B6DF1302A1D48E0459D170D5E09C39280D6B3558DC0BA33DDC51E4E86CE26ABE8CF935B742979590A621AABF8444D81D377CA103298CF9C5447DB8A67884BA21E564C4";
		/// <summary>
		/// Built by a static field initializer from the same file name each DllImport uses and the
		/// core version string, so the loader and the bindings name one library. With no static
		/// constructor, the runtime may run this initializer at any time before the first read of a
		/// static field here. Calling an extern method alone does not ensure it has run.
		/// </summary>
		internal static App.Metadata.LibraryLoader NativeLibraryInfo = new App.Metadata.LibraryLoader("igvect17nu.dll", ImageGear.Core.ImGearVersion.VersionString);
		/// <summary>
		/// Each DllImport attribute repeats the file name as its own literal instead of reading
		/// this constant. Editing the constant alone therefore changes neither which library the
		/// bindings load nor the name given to NativeLibraryInfo, so every occurrence has to change
		/// together.
		/// </summary>
		internal const string LibraryName = "igvect17nu.dll";
		/// <summary>
		/// The handle arrives through the ref argument, while the int result carries only the call
		/// status. ref marshals in both directions, so the caller's incoming value is passed to
		/// native code as well. The data handle written here is the data argument of DataCopy,
		/// DataDestroy, OsVectDataToDibEx and every GPb_ and GPr_ binding in this class.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_data_create")]
		public static extern int DataCreate(ref IntPtr data);
		/// <summary>
		/// The source handle goes in by value and the new one is written through copy. After the
		/// call the caller holds two separate handles and must track each one, for example when
		/// passing them to DataDestroy.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_data_copy")]
		public static extern int DataCopy(IntPtr data, ref IntPtr copy);
		/// <summary>
		/// The handle is passed by value, so the caller's IntPtr keeps its old value after the
		/// call. Nothing here clears it, and any later call given the same value passes it to
		/// native code unchanged.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_data_destroy")]
		public static extern int DataDestroy(IntPtr data);
		/// <summary>
		/// The dblcont bindings move each element as a 32-bit float in both directions and address
		/// elements by int index. The count read here is what a caller iterates against before
		/// calling get, set, insert or remove with an index.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_get_count")]
		public static extern int DblcontGetCount(IntPtr container, ref int count);
		/// <summary>
		/// Takes no index, unlike DblcontInsertValue, so the position of the new value is chosen by
		/// native code.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_add_value")]
		public static extern int DblcontAddValue(IntPtr container, float value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_insert_value")]
		public static extern int DblcontInsertValue(IntPtr container, int index, float value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_get_value")]
		public static extern int DblcontGetValue(IntPtr container, int index, ref float value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_set_value")]
		public static extern int DblcontSetValue(IntPtr container, int index, float value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_remove_value")]
		public static extern int DblcontRemoveValue(IntPtr container, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_dblcont_clear")]
		public static extern int DblcontClear(IntPtr container);
		/// <summary>
		/// The caller allocates buffer and passes its length in bufferSize. A byte array is
		/// blittable, so the marshaler pins it, and bytes written by native code appear in the
		/// managed array with no copy back. The binding hands back raw bytes only, and turning them
		/// into a string is left to the caller. GradientGetName, LayerGetName, EntGetID,
		/// BlockGetName, TextobjGetText, RasterGetFilename and ViewGetName follow the same
		/// buffer-and-size form.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_get_typeface")]
		public static extern int FontGetTypeface(IntPtr font, [MarshalAs(UnmanagedType.LPArray)] byte[] buffer, int bufferSize);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_get_weight")]
		public static extern int FontGetWeight(IntPtr font, ref int weight);
		/// <summary>
		/// Boolean properties such as isVector and isItalic travel as int, not bool, so callers
		/// convert them on both sides. DrwngCreateFont and DrwngDetectFont take weight, isVector
		/// and isItalic as the same three ints when a font is made or looked up.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_is_vector")]
		public static extern int FontIsVector(IntPtr font, ref int isVector);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_is_italic")]
		public static extern int FontIsItalic(IntPtr font, ref int isItalic);
		/// <summary>
		/// Writes a glyph handle for the given index. FontGetGlyphcount reports the count a caller
		/// iterates against, and FontSetGlyphcount changes that count.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_get_glyph")]
		public static extern int FontGetGlyph(IntPtr font, int index, ref IntPtr glyph);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_get_glyphcount")]
		public static extern int FontGetGlyphcount(IntPtr font, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_font_set_glyphcount")]
		public static extern int FontSetGlyphcount(IntPtr font, int count);
		/// <summary>
		/// The axis is an ImGearVectDir value, which marshals as its underlying integer.
		/// RotationAddAngleEx instead takes any axis as three separate floats, and both take the
		/// angle as a float.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_rotation_add_angle")]
		public static extern int RotationAddAngle(IntPtr rotation, ImGearVectDir direction, float angle);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_rotation_add_angle_ex")]
		public static extern int RotationAddAngleEx(IntPtr rotation, float angle, float axisX, float axisY, float axisZ);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_rotation_get_angle")]
		public static extern int RotationGetAngle(IntPtr rotation, ImGearVectDir direction, ref float angle);
		/// <summary>
		/// Rotation matrices cross as a flat float array passed as a pointer with no length
		/// argument. The caller must allocate as many elements as native code reads or writes,
		/// because a shorter array leaves native code working past its end. The get variant writes
		/// straight into the pinned caller array. The gradient, entity and view matrix calls use
		/// the same form.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_rotation_add_matrix")]
		public static extern int RotationAddMatrix(IntPtr rotation, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_rotation_get_matrix")]
		public static extern int RotationGetMatrix(IntPtr rotation, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_rotation_set_matrix")]
		public static extern int RotationSetMatrix(IntPtr rotation, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		/// <summary>
		/// The int pattern read here and the float length from LinetypeGetPatternlen are the same
		/// pair DrwngGetLinetypeindex takes to find a line type's index in a drawing.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_linetype_get_pattern")]
		public static extern int LinetypeGetPattern(IntPtr linetype, ref int pattern);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_linetype_get_patternlen")]
		public static extern int LinetypeGetPatternlen(IntPtr linetype, ref float length);
		/// <summary>
		/// The pattern enum and the int material read by these getters match the two arguments of
		/// DrwngGetFilltypeindex. The hatch and gradient getters below return sub-handles instead,
		/// which are the first argument of the Hatch and Gradient bindings.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_filltype_get_pattern")]
		public static extern int FilltypeGetPattern(IntPtr filltype, ref ImGearVectFillPattern pattern);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_filltype_get_material")]
		public static extern int FilltypeGetMaterial(IntPtr filltype, ref int material);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_filltype_get_vecthatch")]
		public static extern int FilltypeGetVecthatch(IntPtr filltype, ref IntPtr hatch);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_filltype_get_gradient")]
		public static extern int FilltypeGetGradient(IntPtr filltype, ref IntPtr gradient);
		/// <summary>
		/// The Ex1 hatchline calls exchange points as a 2D struct by reference. The getters
		/// overwrite the caller's struct, and the setters pass a pointer to it instead of a copy.
		/// The managed struct's field layout must match the native one for both directions.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_get_basepoint_ex1")]
		public static extern int HatchlineGetBasepointEx1(IntPtr hatchline, ref ImGearVectorPoint2D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_set_basepoint_ex1")]
		public static extern int HatchlineSetBasepointEx1(IntPtr hatchline, ref ImGearVectorPoint2D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_get_offset_ex1")]
		public static extern int HatchlineGetOffsetEx1(IntPtr hatchline, ref ImGearVectorPoint2D offset);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_set_offset_ex1")]
		public static extern int HatchlineSetOffsetEx1(IntPtr hatchline, ref ImGearVectorPoint2D offset);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_get_lineangle")]
		public static extern int HatchlineGetLineangle(IntPtr hatchline, ref float angle);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_set_lineangle")]
		public static extern int HatchlineSetLineangle(IntPtr hatchline, float angle);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatchline_get_pattern")]
		public static extern int HatchlineGetPattern(IntPtr hatchline, ref IntPtr pattern);
		/// <summary>
		/// A new line's handle is written directly by HatchCreateLine, while HatchGetLine and
		/// HatchDeleteLine address lines by int index against the count read here. Line handles
		/// from either call are the first argument of the Hatchline bindings above.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatch_get_linecount")]
		public static extern int HatchGetLinecount(IntPtr hatch, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatch_create_line")]
		public static extern int HatchCreateLine(IntPtr hatch, ref IntPtr line);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatch_get_line")]
		public static extern int HatchGetLine(IntPtr hatch, int index, ref IntPtr line);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_hatch_delete_line")]
		public static extern int HatchDeleteLine(IntPtr hatch, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_type")]
		public static extern int GradientGetType(IntPtr gradient, ref ImGearVectGradientType type);
		/// <summary>
		/// Declared without MarshalAs, unlike FontGetTypeface. A byte[] parameter marshals as a
		/// pointer to its first element by default, so the two declarations pass the buffer the
		/// same way.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_name")]
		public static extern int GradientGetName(IntPtr gradient, byte[] buffer, int bufferSize);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_stopcount")]
		public static extern int GradientGetStopcount(IntPtr gradient, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_spreadmethod")]
		public static extern int GradientGetSpreadmethod(IntPtr gradient, ref ImGearVectGradientSpreadMethod method);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_set_spreadmethod")]
		public static extern int GradientSetSpreadmethod(IntPtr gradient, ImGearVectGradientSpreadMethod method);
		/// <summary>
		/// The gradient transform uses the same flat float array form as the rotation matrix calls:
		/// no length argument, and the caller's array must be sized to what native code reads or
		/// writes.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_matrix")]
		public static extern int GradientGetMatrix(IntPtr gradient, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_set_matrix")]
		public static extern int GradientSetMatrix(IntPtr gradient, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		/// <summary>
		/// The color struct is passed by value here, as in GradientSetStopcolor and
		/// TextobjSetColor, so a copy goes into the call. EntSetDrawcolor and the layer color
		/// setters take it by ref, which passes a pointer. Each form has to match its native
		/// parameter, and swapping one for the other changes what native code receives.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_add_stop")]
		public static extern int GradientAddStop(IntPtr gradient, float offset, ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_remove_stop")]
		public static extern int GradientRemoveStop(IntPtr gradient, int index);
		/// <summary>
		/// Stops are addressed by int index against the count from GradientGetStopcount. Offset and
		/// color are read and written separately, so changing both for one stop takes two calls.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_stopoffset")]
		public static extern int GradientGetStopoffset(IntPtr gradient, int index, ref float offset);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_set_stopoffset")]
		public static extern int GradientSetStopoffset(IntPtr gradient, int index, float offset);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_get_stopcolor")]
		public static extern int GradientGetStopcolor(IntPtr gradient, int index, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_set_stopcolor")]
		public static extern int GradientSetStopcolor(IntPtr gradient, int index, ImGearVectorColorEx color);
		/// <summary>
		/// All three outputs are written through ref. The matching setter takes start and end by
		/// value, so getter and setter do not share one calling form for the same points.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_linear_get_vector")]
		public static extern int GradientLinearGetVector(IntPtr gradient, ref ImGearVectorPoint3D start, ref ImGearVectorPoint3D end, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_linear_set_vector")]
		public static extern int GradientLinearSetVector(IntPtr gradient, ImGearVectorPoint3D start, ImGearVectorPoint3D end, int flags);
		/// <summary>
		/// Works like the linear form, with a center, a focus point and a float radius in place of
		/// start and end. The getter again fills everything through ref, and the setter passes
		/// values by copy.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_radial_get_vector")]
		public static extern int GradientRadialGetVector(IntPtr gradient, ref ImGearVectorPoint3D center, ref ImGearVectorPoint3D focus, ref float radius, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_gradient_radial_set_vector")]
		public static extern int GradientRadialSetVector(IntPtr gradient, ImGearVectorPoint3D center, ImGearVectorPoint3D focus, float radius, int flags);
		/// <summary>
		/// The count goes in directly. The container handle comes from calls that write one, such
		/// as PolylineGetVertexcont, PolylineexGetVertexcont or NurbscurveGetVertexcont.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_init")]
		public static extern int VertexcontInit(IntPtr container, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_create_vertex")]
		public static extern int VertexcontCreateVertex(IntPtr container, ref ImGearVectorVertex vertex);
		/// <summary>
		/// Writes the address of the vertex in native storage, not a copy. Reading or changing it
		/// then takes Marshal methods on that pointer. VertexcontGetVertexValue and
		/// VertexcontSetVertexValue copy the struct instead.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_get_vertex")]
		public static extern int VertexcontGetVertex(IntPtr container, int index, ref IntPtr vertex);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_get_count")]
		public static extern int VertexcontGetCount(IntPtr container, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_clear")]
		public static extern int VertexcontClearAll(IntPtr container);
		/// <summary>
		/// The attribute selector is passed by ref here, so native code can write to it as well as
		/// to value. The setter passes the selector by value.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_get_attrib_ex1")]
		public static extern int VertexcontGetAttribEx1(IntPtr container, int index, ref ImGearVectVertexData data, ref float value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_set_attrib_ex1")]
		public static extern int VertexcontSetAttribEx1(IntPtr container, int index, ImGearVectVertexData data, float value);
		/// <summary>
		/// Identifies the vertex by a struct reference. VertexcontGetHiddenEx1 and
		/// VertexcontSetHiddenEx1 identify it by int index instead, and all four carry the hidden
		/// flag as int.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_get_hidden")]
		public static extern int VertexcontGetHidden(IntPtr container, ref ImGearVectorVertex vertex, ref int hidden);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_set_hidden")]
		public static extern int VertexcontSetHidden(IntPtr container, ref ImGearVectorVertex vertex, int hidden);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_name")]
		public static extern int LayerGetName(IntPtr layer, byte[] buffer, int bufferSize);
		/// <summary>
		/// Strings going in are marshaled as LPStr, a null-terminated ANSI copy made for the call.
		/// Characters outside the system ANSI code page may not survive. Names coming back use
		/// caller-allocated byte buffers instead of strings.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_name")]
		public static extern int LayerSetName(IntPtr layer, [MarshalAs(UnmanagedType.LPStr)] string name);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_hidden")]
		public static extern int LayerGetHidden(IntPtr layer, ref int hidden);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_hidden")]
		public static extern int LayerSetHidden(IntPtr layer, int hidden);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_attribflags")]
		public static extern int LayerGetAttribflags(IntPtr layer, ref int flags);
		/// <summary>
		/// The get form writes an existing attribute's handle and the create form writes a new one.
		/// Both pick the attribute with an ImGearVectAttrib value and mirror EntGetAttrib and
		/// EntCreateAttrib for entities.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_attrib")]
		public static extern int LayerGetAttrib(IntPtr layer, ImGearVectAttrib attrib, ref IntPtr value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_create_attrib")]
		public static extern int LayerCreateAttrib(IntPtr layer, ImGearVectAttrib attrib, ref IntPtr value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_remove_attrib")]
		public static extern int LayerRemoveAttrib(IntPtr layer, ImGearVectAttrib attrib);
		/// <summary>
		/// The layer handle is passed by value, and no index comes back. LayercontGetCount
		/// afterwards gives the count the index-based get and remove calls work against.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layercont_add_layer")]
		public static extern int LayercontAddLayer(IntPtr container, IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layercont_get_layer")]
		public static extern int LayercontGetLayer(IntPtr container, int index, ref IntPtr layer);
		/// <summary>
		/// Takes the name as a raw pointer, unlike DrwngFindLayer, which marshals a .NET string.
		/// The caller must supply unmanaged text it allocated itself, for example with
		/// Marshal.StringToHGlobalAnsi, and free it afterwards, because the marshaler does nothing
		/// with this argument.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layercont_find_layer")]
		public static extern int LayercontFindLayer(IntPtr container, IntPtr name, ref IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layercont_remove_layer")]
		public static extern int LayercontRemoveLayer(IntPtr container, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layercont_get_count")]
		public static extern int LayercontGetCount(IntPtr container, ref int count);
		/// <summary>
		/// Light handles come from ViewGetLight with an index into the view's lights, and
		/// ViewGetMaxLights reports how many there are. The enabled state crosses as int.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_enabled")]
		public static extern int LightSetEnabled(IntPtr light, int enabled);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_enabled")]
		public static extern int LightGetEnabled(IntPtr light, ref int enabled);
		/// <summary>
		/// Position, direction and the three color terms each move as a float array with no length
		/// argument. The getters write into the caller's pinned array, so each array must be
		/// allocated at the size native code uses.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_position")]
		public static extern int LightSetPosition(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] position);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_position")]
		public static extern int LightGetPosition(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] position);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_direction")]
		public static extern int LightSetDirection(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] direction);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_direction")]
		public static extern int LightGetDirection(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] direction);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_ambient")]
		public static extern int LightSetAmbient(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_ambient")]
		public static extern int LightGetAmbient(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_diffuse")]
		public static extern int LightSetDiffuse(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_diffuse")]
		public static extern int LightGetDiffuse(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_specular")]
		public static extern int LightSetSpecular(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_specular")]
		public static extern int LightGetSpecular(IntPtr light, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_exponent")]
		public static extern int LightSetExponent(IntPtr light, float exponent);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_exponent")]
		public static extern int LightGetExponent(IntPtr light, ref float exponent);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_cutoff")]
		public static extern int LightSetCutoff(IntPtr light, float cutoff);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_cutoff")]
		public static extern int LightGetCutoff(IntPtr light, ref float cutoff);
		/// <summary>
		/// Attenuation is three separate floats, constant, linear and quadratic, set in one call
		/// and read back together through three ref arguments.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_set_attenuation")]
		public static extern int LightSetAttenuation(IntPtr light, float constant, float linear, float quadratic);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_light_get_attenuation")]
		public static extern int LightGetAttenuation(IntPtr light, ref float constant, ref float linear, ref float quadratic);
		/// <summary>
		/// Read the row and column counts here first. MeshobjGetPoints and MeshobjGetNormals take
		/// them back as arguments along with a caller-allocated array, which must have room for
		/// every point native code writes for those counts.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_meshobj_get_dimensions")]
		public static extern int MeshobjGetDimensions(IntPtr mesh, ref int rowCount, ref int columnCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_meshobj_get_points")]
		public static extern int MeshobjGetPoints(IntPtr mesh, [MarshalAs(UnmanagedType.LPArray)] ImGearVectorPoint3D[] points, int rowCount, int columnCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_meshobj_get_usenormals")]
		public static extern int MeshobjGetUsenormals(IntPtr mesh, ref int useNormals);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_meshobj_get_normals")]
		public static extern int MeshobjGetNormals(IntPtr mesh, [MarshalAs(UnmanagedType.LPArray)] ImGearVectorPoint3D[] normals, int rowCount, int columnCount);
		/// <summary>
		/// The entity kind comes back as an ImGearVectEntities value. The same enum selects the
		/// kind in DrwngCreateEntity and DrwngGetEntityname.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_type")]
		public static extern int EntGetType(IntPtr entity, ref ImGearVectEntities type);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_ID")]
		public static extern int EntGetID(IntPtr entity, byte[] buffer, int bufferSize);
		/// <summary>
		/// The ID goes in as an LPStr string, while EntGetID returns it through a caller-sized byte
		/// buffer. DrwngFindEntityindex searches by the same ID text.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_ID")]
		public static extern int EntSetID(IntPtr entity, [MarshalAs(UnmanagedType.LPStr)] string id);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_layer")]
		public static extern int EntGetLayer(IntPtr entity, ref IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_layer")]
		public static extern int EntSetLayer(IntPtr entity, IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_minmax")]
		public static extern int EntGetMinmax(IntPtr entity, ref ImGearVectorMinMax minMax);
		/// <summary>
		/// Both arguments are existing handles and no handle is written back. The target must
		/// therefore be obtained first, for example from DrwngCreateEntity.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_copy_to")]
		public static extern int EntCopyTo(IntPtr entity, IntPtr target);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_dirty")]
		public static extern int EntSetDirty(IntPtr entity);
		/// <summary>
		/// Selected and deleted states cross as int in both directions. A caller working with bool
		/// converts explicitly, since the marshaler sees plain integers.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_selected")]
		public static extern int EntGetSelected(IntPtr entity, ref int selected);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_selected")]
		public static extern int EntSetSelected(IntPtr entity, int selected);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_deleted")]
		public static extern int EntGetDeleted(IntPtr entity, ref int deleted);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_deleted")]
		public static extern int EntSetDeleted(IntPtr entity, int deleted);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_attribflags")]
		public static extern int EntGetAttribflags(IntPtr entity, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_attrib")]
		public static extern int EntGetAttrib(IntPtr entity, ImGearVectAttrib attrib, ref IntPtr value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_create_attrib")]
		public static extern int EntCreateAttrib(IntPtr entity, ImGearVectAttrib attrib, ref IntPtr value);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_remove_attrib")]
		public static extern int EntRemoveAttrib(IntPtr entity, ImGearVectAttrib attrib);
		/// <summary>
		/// The setter passes the point array together with its count. EntGetCliprgndata takes no
		/// length, so its array must be sized from the value EntGetCliprgnsize reports before the
		/// data call.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_cliprgn")]
		public static extern int EntSetCliprgn(IntPtr entity, [MarshalAs(UnmanagedType.LPArray)] ImGearVectorPoint3D[] points, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_cliprgnsize")]
		public static extern int EntGetCliprgnsize(IntPtr entity, ref int size);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_cliprgndata")]
		public static extern int EntGetCliprgndata(IntPtr entity, [MarshalAs(UnmanagedType.LPArray)] ImGearVectorPoint3D[] points);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_cliprgn_add_path")]
		public static extern int EntCliprgnAddPath(IntPtr entity, IntPtr path);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_matrix")]
		public static extern int EntSetMatrix(IntPtr entity, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_matrix")]
		public static extern int EntGetMatrix(IntPtr entity, [MarshalAs(UnmanagedType.LPArray)] float[] matrix);
		/// <summary>
		/// Move and scale pass three floats and an int flags value straight through. EntRotate adds
		/// a leading angle before its three axis floats, giving the same shape as
		/// RotationAddAngleEx with flags appended.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_move")]
		public static extern int EntMove(IntPtr entity, float x, float y, float z, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_scale")]
		public static extern int EntScale(IntPtr entity, float x, float y, float z, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_rotate")]
		public static extern int EntRotate(IntPtr entity, float angle, float x, float y, float z, int flags);
		/// <summary>
		/// The size read here is how a caller allocates the float array for EntGetCacheData, which
		/// has no length argument of its own.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_cache_size")]
		public static extern int EntGetCacheSize(IntPtr entity, ref int size);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_cache_data")]
		public static extern int EntGetCacheData(IntPtr entity, [MarshalAs(UnmanagedType.LPArray)] float[] data);
		/// <summary>
		/// Entity containers index their members by int. EntcontGetIndex does the reverse lookup
		/// from a handle to its index, which is what EntcontRemoveEntity needs when only the handle
		/// is known.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_entcont_get_count")]
		public static extern int EntcontGetCount(IntPtr container, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_entcont_add_entity")]
		public static extern int EntcontAddEntity(IntPtr container, IntPtr entity);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_entcont_remove_entity")]
		public static extern int EntcontRemoveEntity(IntPtr container, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_entcont_get_entity")]
		public static extern int EntcontGetEntity(IntPtr container, int index, ref IntPtr entity);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_entcont_get_index")]
		public static extern int EntcontGetIndex(IntPtr container, IntPtr entity, ref int index);
		/// <summary>
		/// Writes the block's entity container handle, which is the first argument of the Entcont
		/// calls above. FigureGetEntitycont gives the same kind of handle for figures.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_block_get_entitycont")]
		public static extern int BlockGetEntitycont(IntPtr block, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_block_get_name")]
		public static extern int BlockGetName(IntPtr block, byte[] buffer, int bufferSize);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_block_set_name")]
		public static extern int BlockSetName(IntPtr block, [MarshalAs(UnmanagedType.LPStr)] string name);
		/// <summary>
		/// The block reference is a handle both ways: the getter writes one and the setter takes
		/// one by value, so an insertion points at a block handle that already exists.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_insertion_get_blockref")]
		public static extern int InsertionGetBlockref(IntPtr insertion, ref IntPtr block);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_insertion_set_blockref")]
		public static extern int InsertionSetBlockref(IntPtr insertion, IntPtr block);
		/// <summary>
		/// The ptr variants write the address of the point in native storage. EasylineGetStartpoint
		/// and the other value variants further down copy a 3D struct instead.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easyline_get_startpointptr")]
		public static extern int EasylineGetStartpointptr(IntPtr line, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easyline_get_endpointptr")]
		public static extern int EasylineGetEndpointptr(IntPtr line, ref IntPtr point);
		/// <summary>
		/// Solid corners are addressed by int index, and both get and set pass the point struct by
		/// ref. The setter therefore sends a pointer to the caller's struct, not a copy.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_solid_get_point")]
		public static extern int SolidGetPoint(IntPtr solid, int index, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_solid_set_point")]
		public static extern int SolidSetPoint(IntPtr solid, int index, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_polyline_get_vertexcont")]
		public static extern int PolylineGetVertexcont(IntPtr polyline, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_polylineex_get_vertexcont")]
		public static extern int PolylineexGetVertexcont(IntPtr polyline, ref IntPtr container);
		/// <summary>
		/// The contour count and PolylineexSetContour use plain ints. The vertex container handle
		/// comes from PolylineexGetVertexcont, not PolylineGetVertexcont.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_polylineex_get_contourcount")]
		public static extern int PolylineexGetContourcount(IntPtr polyline, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_polylineex_set_contour")]
		public static extern int PolylineexSetContour(IntPtr polyline, int contour);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ellipse_get_radiusx")]
		public static extern int EllipseGetRadiusx(IntPtr ellipse, ref float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ellipse_set_radiusx")]
		public static extern int EllipseSetRadiusx(IntPtr ellipse, float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ellipse_get_radiusy")]
		public static extern int EllipseGetRadiusy(IntPtr ellipse, ref float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ellipse_set_radiusy")]
		public static extern int EllipseSetRadiusy(IntPtr ellipse, float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_get_radiusx")]
		public static extern int ArcGetRadiusx(IntPtr arc, ref float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_set_radiusx")]
		public static extern int ArcSetRadiusx(IntPtr arc, float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_get_radiusy")]
		public static extern int ArcGetRadiusy(IntPtr arc, ref float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_set_radiusy")]
		public static extern int ArcSetRadiusy(IntPtr arc, float radius);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_get_startangle")]
		public static extern int ArcGetStartangle(IntPtr arc, ref float angle);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_set_startangle")]
		public static extern int ArcSetStartangle(IntPtr arc, float angle);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_get_endangle")]
		public static extern int ArcGetEndangle(IntPtr arc, ref float angle);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_set_endangle")]
		public static extern int ArcSetEndangle(IntPtr arc, float angle);
		/// <summary>
		/// The direction flag crosses as int, while the close type is an ImGearVectArcCloseType
		/// value marshaled as its underlying integer.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_get_clockwise")]
		public static extern int ArcGetClockwise(IntPtr arc, ref int clockwise);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_set_clockwise")]
		public static extern int ArcSetClockwise(IntPtr arc, int clockwise);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_get_closetype")]
		public static extern int ArcGetClosetype(IntPtr arc, ref ImGearVectArcCloseType closeType);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_arc_set_closetype")]
		public static extern int ArcSetClosetype(IntPtr arc, ImGearVectArcCloseType closeType);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_text")]
		public static extern int TextobjGetText(IntPtr textObject, byte[] buffer, int bufferSize);
		/// <summary>
		/// The text goes in as a raw byte array with no length argument, so its encoding and where
		/// it ends depend only on the bytes the caller builds. TextobjGetTextwidth takes text the
		/// same way and writes the measured width through ref.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_text")]
		public static extern int TextobjSetText(IntPtr textObject, byte[] text);
		/// <summary>
		/// The font handle exchanged here is the kind written by DrwngCreateFont, DrwngDetectFont
		/// and DrwngGetFont, and read by the Font bindings.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_font")]
		public static extern int TextobjGetFont(IntPtr textObject, ref IntPtr font);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_font")]
		public static extern int TextobjSetFont(IntPtr textObject, IntPtr font);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_fontwidth")]
		public static extern int TextobjGetFontwidth(IntPtr textObject, ref float width);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_fontwidth")]
		public static extern int TextobjSetFontwidth(IntPtr textObject, float width);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_fontheight")]
		public static extern int TextobjGetFontheight(IntPtr textObject, ref float height);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_fontheight")]
		public static extern int TextobjSetFontheight(IntPtr textObject, float height);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_charbase")]
		public static extern int TextobjGetCharbase(IntPtr textObject, ref float charBase);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_charbase")]
		public static extern int TextobjSetCharbase(IntPtr textObject, float charBase);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_charup")]
		public static extern int TextobjGetCharup(IntPtr textObject, ref float charUp);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_charup")]
		public static extern int TextobjSetCharup(IntPtr textObject, float charUp);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_charspacing")]
		public static extern int TextobjGetCharspacing(IntPtr textObject, ref float spacing);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_charspacing")]
		public static extern int TextobjSetCharspacing(IntPtr textObject, float spacing);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_color")]
		public static extern int TextobjGetColor(IntPtr textObject, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_color")]
		public static extern int TextobjSetColor(IntPtr textObject, ImGearVectorColorEx color);
		/// <summary>
		/// Both arguments are text object handles. The source is only read, and no new handle is
		/// written.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_copysettings_from")]
		public static extern int TextobjCopysettingsFrom(IntPtr textObject, IntPtr source);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_textwidth")]
		public static extern int TextobjGetTextwidth(IntPtr textObject, byte[] text, ref float width);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_get_flags")]
		public static extern int TextobjGetFlags(IntPtr textObject, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_textobj_set_flags")]
		public static extern int TextobjSetFlags(IntPtr textObject, int flags);
		/// <summary>
		/// Text objects inside a text entity are addressed by int index. Creation also takes an
		/// index, and TextGetTextobjcount reports the count to work against.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_textobj")]
		public static extern int TextGetTextobj(IntPtr text, int index, ref IntPtr textObject);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_create_textobj")]
		public static extern int TextCreateTextobj(IntPtr text, int index, ref IntPtr textObject);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_delete_textobj")]
		public static extern int TextDeleteTextobj(IntPtr text, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_textobjcount")]
		public static extern int TextGetTextobjcount(IntPtr text, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_alignment")]
		public static extern int TextGetAlignment(IntPtr text, ref int alignment);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_set_alignment")]
		public static extern int TextSetAlignment(IntPtr text, int alignment);
		/// <summary>
		/// Writes a pointer into native storage. TextGetAlignpoint and TextSetAlignpoint further
		/// down copy a 2D point struct instead, and the restrict point has the same pair of forms.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_alignpointptr")]
		public static extern int TextGetAlignpointptr(IntPtr text, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_restrictpointptr")]
		public static extern int TextGetRestrictpointptr(IntPtr text, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_baseline")]
		public static extern int TextGetBaseline(IntPtr text, ref float baseline);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_set_baseline")]
		public static extern int TextSetBaseline(IntPtr text, float baseline);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_copysettings_from")]
		public static extern int TextCopysettingsFrom(IntPtr text, IntPtr source);
		/// <summary>
		/// Sets both grid sizes in one call. Points are then addressed by an (indexM, indexN) pair,
		/// either as a native pointer through EasysurfaceGetPointptr or as a copied struct through
		/// EasysurfaceGetPoint and EasysurfaceSetPoint.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_init")]
		public static extern int EasysurfaceInit(IntPtr surface, int sizeM, int sizeN);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_get_m")]
		public static extern int EasysurfaceGetM(IntPtr surface, ref int sizeM);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_get_n")]
		public static extern int EasysurfaceGetN(IntPtr surface, ref int sizeN);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_get_pointptr")]
		public static extern int EasysurfaceGetPointptr(IntPtr surface, int indexM, int indexN, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_get_flags")]
		public static extern int EasysurfaceGetFlags(IntPtr surface, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_set_flags")]
		public static extern int EasysurfaceSetFlags(IntPtr surface, int flags);
		/// <summary>
		/// The mesh handle written here is the first argument of the Meshobj calls, and the Bezier
		/// and NURBS surface getters provide the same kind of handle.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_get_meshobj")]
		public static extern int EasysurfaceGetMeshobj(IntPtr surface, ref IntPtr mesh);
		/// <summary>
		/// Bezier curve points are appended by ref struct, removed by index, and read or replaced
		/// by index with the count read here as the range.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_get_pointcount")]
		public static extern int BeziercurveGetPointcount(IntPtr curve, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_add_point")]
		public static extern int BeziercurveAddPoint(IntPtr curve, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_remove_point")]
		public static extern int BeziercurveRemovePoint(IntPtr curve, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_get_point")]
		public static extern int BeziercurveGetPoint(IntPtr curve, int index, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_set_point")]
		public static extern int BeziercurveSetPoint(IntPtr curve, int index, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_get_stepcount")]
		public static extern int BeziercurveGetStepcount(IntPtr curve, ref int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_set_stepcount")]
		public static extern int BeziercurveSetStepcount(IntPtr curve, int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_get_flags")]
		public static extern int BeziercurveGetFlags(IntPtr curve, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_set_flags")]
		public static extern int BeziercurveSetFlags(IntPtr curve, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_get_degree")]
		public static extern int BeziercurveGetDegree(IntPtr curve, ref int degree);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziercurve_set_degree")]
		public static extern int BeziercurveSetDegree(IntPtr curve, int degree);
		/// <summary>
		/// The NURBS curve exposes two container handles, one for vertices and one for knots. The
		/// vertex handle is the first argument of the Vertexcont bindings.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_get_vertexcont")]
		public static extern int NurbscurveGetVertexcont(IntPtr curve, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_get_knotcont")]
		public static extern int NurbscurveGetKnotcont(IntPtr curve, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_get_flags")]
		public static extern int NurbscurveGetFlags(IntPtr curve, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_set_flags")]
		public static extern int NurbscurveSetFlags(IntPtr curve, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_get_order")]
		public static extern int NurbscurveGetOrder(IntPtr curve, ref int order);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_set_order")]
		public static extern int NurbscurveSetOrder(IntPtr curve, int order);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_get_stepcount")]
		public static extern int NurbscurveGetStepcount(IntPtr curve, ref int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBScurve_set_stepcount")]
		public static extern int NurbscurveSetStepcount(IntPtr curve, int stepCount);
		/// <summary>
		/// Sets the grid sizes and degrees in one call. The separate degree setters below change
		/// each degree afterwards, while the sizes stay readable only through the get_m and get_n
		/// calls.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_init")]
		public static extern int BeziersurfaceInit(IntPtr surface, int sizeM, int sizeN, int degreeM, int degreeN);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_m")]
		public static extern int BeziersurfaceGetM(IntPtr surface, ref int sizeM);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_n")]
		public static extern int BeziersurfaceGetN(IntPtr surface, ref int sizeN);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_point")]
		public static extern int BeziersurfaceGetPoint(IntPtr surface, int indexM, int indexN, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_set_point")]
		public static extern int BeziersurfaceSetPoint(IntPtr surface, int indexM, int indexN, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_mdegree")]
		public static extern int BeziersurfaceGetMdegree(IntPtr surface, ref int degree);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_set_mdegree")]
		public static extern int BeziersurfaceSetMdegree(IntPtr surface, int degree);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_ndegree")]
		public static extern int BeziersurfaceGetNdegree(IntPtr surface, ref int degree);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_set_ndegree")]
		public static extern int BeziersurfaceSetNdegree(IntPtr surface, int degree);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_mstepcount")]
		public static extern int BeziersurfaceGetMstepcount(IntPtr surface, ref int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_set_mstepcount")]
		public static extern int BeziersurfaceSetMstepcount(IntPtr surface, int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_nstepcount")]
		public static extern int BeziersurfaceGetNstepcount(IntPtr surface, ref int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_set_nstepcount")]
		public static extern int BeziersurfaceSetNstepcount(IntPtr surface, int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_flags")]
		public static extern int BeziersurfaceGetFlags(IntPtr surface, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_set_flags")]
		public static extern int BeziersurfaceSetFlags(IntPtr surface, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_beziersurface_get_meshobj")]
		public static extern int BeziersurfaceGetMeshobj(IntPtr surface, ref IntPtr mesh);
		/// <summary>
		/// Takes orders where the Bezier form takes degrees. Points use ImGearVectorPoint3DEx, a
		/// different struct from the Point3D used by Bezier surfaces, so the two point types are
		/// not interchangeable here.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_init")]
		public static extern int NurbssurfaceInit(IntPtr surface, int sizeM, int sizeN, int orderM, int orderN);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_m")]
		public static extern int NurbssurfaceGetM(IntPtr surface, ref int sizeM);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_n")]
		public static extern int NurbssurfaceGetN(IntPtr surface, ref int sizeN);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_point")]
		public static extern int NurbssurfaceGetPoint(IntPtr surface, int indexM, int indexN, ref ImGearVectorPoint3DEx point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_set_point")]
		public static extern int NurbssurfaceSetPoint(IntPtr surface, int indexM, int indexN, ref ImGearVectorPoint3DEx point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_mknotcont")]
		public static extern int NurbssurfaceGetMknotcont(IntPtr surface, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_nknotcont")]
		public static extern int NurbssurfaceGetNknotcont(IntPtr surface, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_morder")]
		public static extern int NurbssurfaceGetMorder(IntPtr surface, ref int order);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_norder")]
		public static extern int NurbssurfaceGetNorder(IntPtr surface, ref int order);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_mstepcount")]
		public static extern int NurbssurfaceGetMstepcount(IntPtr surface, ref int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_set_mstepcount")]
		public static extern int NurbssurfaceSetMstepcount(IntPtr surface, int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_nstepcount")]
		public static extern int NurbssurfaceGetNstepcount(IntPtr surface, ref int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_set_nstepcount")]
		public static extern int NurbssurfaceSetNstepcount(IntPtr surface, int stepCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_flags")]
		public static extern int NurbssurfaceGetFlags(IntPtr surface, ref int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_set_flags")]
		public static extern int NurbssurfaceSetFlags(IntPtr surface, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_NURBSsurface_get_meshobj")]
		public static extern int NurbssurfaceGetMeshobj(IntPtr surface, ref IntPtr mesh);
		/// <summary>
		/// A figure exposes its members through an entity container handle. The region count, the
		/// region setter and the fill mode enum use plain values.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_figure_get_entitycont")]
		public static extern int FigureGetEntitycont(IntPtr figure, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_figure_get_regioncount")]
		public static extern int FigureGetRegioncount(IntPtr figure, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_figure_set_region")]
		public static extern int FigureSetRegion(IntPtr figure, int region);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_figure_get_fillmode")]
		public static extern int FigureGetFillmode(IntPtr figure, ref ImGearVectFillMode mode);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_figure_set_fillmode")]
		public static extern int FigureSetFillmode(IntPtr figure, ImGearVectFillMode mode);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_init")]
		public static extern int RasterInit(IntPtr raster, int width, int height);
		/// <summary>
		/// The file name comes back through a caller-sized buffer and goes in as a raw byte array
		/// with no length. The format crosses as a plain int.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_filename")]
		public static extern int RasterGetFilename(IntPtr raster, byte[] buffer, int bufferSize);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_filename")]
		public static extern int RasterSetFilename(IntPtr raster, byte[] fileName);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_fileformat")]
		public static extern int RasterGetFileformat(IntPtr raster, ref int format);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_fileformat")]
		public static extern int RasterSetFileformat(IntPtr raster, int format);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_width")]
		public static extern int RasterGetWidth(IntPtr raster, ref int width);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_height")]
		public static extern int RasterGetHeight(IntPtr raster, ref int height);
		/// <summary>
		/// The corner getters here bind the plain get_ exports, while each setter binds the _value
		/// export. Both pass the 3D point by ref.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_lefttop")]
		public static extern int RasterGetLefttop(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_lefttop_value")]
		public static extern int RasterSetLefttopValue(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_righttop")]
		public static extern int RasterGetRighttop(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_righttop_value")]
		public static extern int RasterSetRighttopValue(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_rightbottom")]
		public static extern int RasterGetRightbottom(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_rightbottom_value")]
		public static extern int RasterSetRightbottomValue(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_leftbottom")]
		public static extern int RasterGetLeftbottom(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_leftbottom_value")]
		public static extern int RasterSetLeftbottomValue(IntPtr raster, ref ImGearVectorPoint3D point);
		/// <summary>
		/// Writes a handle to the pixel data. RasterGetDataValue reads into a single color struct,
		/// and RasterSetDataValue passes an array of color structs with no length argument.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_data")]
		public static extern int RasterGetData(IntPtr raster, ref IntPtr data);
		/// <summary>
		/// Each ptr getter writes the address of the corner point in native storage. The value
		/// getters and setters further down copy a 3D struct in and out instead.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_vpminptr")]
		public static extern int ViewportGetVpminptr(IntPtr viewport, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_vpmaxptr")]
		public static extern int ViewportGetVpmaxptr(IntPtr viewport, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_viewminptr")]
		public static extern int ViewportGetViewminptr(IntPtr viewport, ref IntPtr point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_viewmaxptr")]
		public static extern int ViewportGetViewmaxptr(IntPtr viewport, ref IntPtr point);
		/// <summary>
		/// The rotation handle is the first argument of the Rotation calls, so changes made through
		/// it go to the viewport's own rotation object.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_rotation")]
		public static extern int ViewportGetRotation(IntPtr viewport, ref IntPtr rotation);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_content")]
		public static extern int ViewportGetContent(IntPtr viewport, ref IntPtr content);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_set_content")]
		public static extern int ViewportSetContent(IntPtr viewport, IntPtr content);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_layercont")]
		public static extern int ViewportGetLayercont(IntPtr viewport, ref IntPtr container);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_boundary")]
		public static extern int ViewportGetBoundary(IntPtr viewport, ref IntPtr boundary);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_set_boundary")]
		public static extern int ViewportSetBoundary(IntPtr viewport, IntPtr boundary);
		/// <summary>
		/// Takes the point count plus an int array of face indices together with its length. The
		/// face index count and individual indices are read back by position afterwards.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_init")]
		public static extern int ShellInit(IntPtr shell, int pointCount, [MarshalAs(UnmanagedType.LPArray)] int[] faceIndices, int faceIndexCount);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_get_pointcount")]
		public static extern int ShellGetPointcount(IntPtr shell, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_get_faceindexcount")]
		public static extern int ShellGetFaceindexcount(IntPtr shell, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_get_point")]
		public static extern int ShellGetPoint(IntPtr shell, int index, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_set_point")]
		public static extern int ShellSetPoint(IntPtr shell, int index, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_get_faceindex")]
		public static extern int ShellGetFaceindex(IntPtr shell, int index, ref int faceIndex);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_get_facevisible")]
		public static extern int ShellGetFacevisible(IntPtr shell, int index, ref int visible);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_set_facevisible")]
		public static extern int ShellSetFacevisible(IntPtr shell, int index, int visible);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_get_edgevisible")]
		public static extern int ShellGetEdgevisible(IntPtr shell, int index, ref int visible);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_shell_set_edgevisible")]
		public static extern int ShellSetEdgevisible(IntPtr shell, int index, int visible);
		/// <summary>
		/// Fixes the geometry type, point count and three int flags in one call. The later point,
		/// normal and color calls move data in slices given by offset and count.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_init")]
		public static extern int GeomInit(IntPtr geometry, ImGearVectGeometryType type, int pointCount, int colorAlign, int useNormals, int useColors);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_type")]
		public static extern int GeomGetType(IntPtr geometry, ref ImGearVectGeometryType type);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_pointcount")]
		public static extern int GeomGetPointcount(IntPtr geometry, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_coloralign")]
		public static extern int GeomGetColoralign(IntPtr geometry, ref int colorAlign);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_usenormals")]
		public static extern int GeomGetUsenormals(IntPtr geometry, ref int useNormals);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_usecolors")]
		public static extern int GeomGetUsecolors(IntPtr geometry, ref int useColors);
		/// <summary>
		/// Points and normals move as float arrays and colors as byte arrays, each with an offset
		/// and count. The caller's array must hold whatever native code writes for that count.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_points")]
		public static extern int GeomGetPoints(IntPtr geometry, [MarshalAs(UnmanagedType.LPArray)] float[] points, int offset, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_set_points")]
		public static extern int GeomSetPoints(IntPtr geometry, [MarshalAs(UnmanagedType.LPArray)] float[] points, int offset, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_normals")]
		public static extern int GeomGetNormals(IntPtr geometry, [MarshalAs(UnmanagedType.LPArray)] float[] normals, int offset, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_set_normals")]
		public static extern int GeomSetNormals(IntPtr geometry, [MarshalAs(UnmanagedType.LPArray)] float[] normals, int offset, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_get_colors")]
		public static extern int GeomGetColors(IntPtr geometry, [MarshalAs(UnmanagedType.LPArray)] byte[] colors, int offset, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_geom_set_colors")]
		public static extern int GeomSetColors(IntPtr geometry, [MarshalAs(UnmanagedType.LPArray)] byte[] colors, int offset, int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_content")]
		public static extern int ViewGetContent(IntPtr view, ref IntPtr content);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_content")]
		public static extern int ViewSetContent(IntPtr view, IntPtr content);
		/// <summary>
		/// Both get and set pass the min-max struct by ref. The setter therefore sends a pointer to
		/// the caller's struct rather than a copy.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_minmax")]
		public static extern int ViewGetMinmax(IntPtr view, ref ImGearVectorMinMax minMax);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_minmax")]
		public static extern int ViewSetMinmax(IntPtr view, ref ImGearVectorMinMax minMax);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_focus")]
		public static extern int ViewGetFocus(IntPtr view, ref float focus);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_focus")]
		public static extern int ViewSetFocus(IntPtr view, float focus);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_name")]
		public static extern int ViewGetName(IntPtr view, byte[] buffer, int bufferSize);
		/// <summary>
		/// The view name goes in as a raw byte array, not an LPStr string as layer and block names
		/// do. The caller encodes and ends the text.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_name")]
		public static extern int ViewSetName(IntPtr view, byte[] name);
		/// <summary>
		/// Declared without MarshalAs, which still passes the float array as a pointer to its first
		/// element. The same sizing rule applies as for the other matrix calls.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_matrix")]
		public static extern int ViewGetMatrix(IntPtr view, float[] matrix);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_matrix")]
		public static extern int ViewSetMatrix(IntPtr view, float[] matrix);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_bkcolor")]
		public static extern int ViewGetBkcolor(IntPtr view, ref ImGearVectorColor color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_bkcolor")]
		public static extern int ViewSetBkcolor(IntPtr view, ImGearVectorColor color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_displayhiddenlayers")]
		public static extern int ViewGetDisplayhiddenlayers(IntPtr view, ref int display);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_displayhiddenlayers")]
		public static extern int ViewSetDisplayhiddenlayers(IntPtr view, int display);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_move")]
		public static extern int ViewMove(IntPtr view, float x, float y, float z);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_scale")]
		public static extern int ViewScale(IntPtr view, float x, float y, float z);
		/// <summary>
		/// The axis is an ImGearVectDir value. ViewRotateEx1 further down takes any axis as three
		/// floats instead, and both pass an int flags value straight through.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_rotate")]
		public static extern int ViewRotate(IntPtr view, float angle, ImGearVectDir direction, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_lighting_enable")]
		public static extern int ViewLightingEnable(IntPtr view, int enable);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_lighting_is_enabled")]
		public static extern int ViewLightingIsEnabled(IntPtr view, ref int enabled);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_max_lights")]
		public static extern int ViewGetMaxLights(IntPtr view, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_light")]
		public static extern int ViewGetLight(IntPtr view, int index, ref IntPtr light);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_ambient_color")]
		public static extern int ViewSetAmbientColor(IntPtr view, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_ambient_color")]
		public static extern int ViewGetAmbientColor(IntPtr view, [MarshalAs(UnmanagedType.LPArray)] float[] color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_lookpoint")]
		public static extern int ViewGetLookpoint(IntPtr view, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_lookpoint")]
		public static extern int ViewSetLookpoint(IntPtr view, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_adjust")]
		public static extern int ViewAdjust(IntPtr view);
		/// <summary>
		/// The only binding declared with out instead of ref. C# therefore lets the caller pass an
		/// unassigned variable, and the compiler treats it as assigned once the call returns.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_get_cullface")]
		public static extern int ViewGetCullface(IntPtr view, out ImGearVectCullFace cullFace);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_set_cullface")]
		public static extern int ViewSetCullface(IntPtr view, ImGearVectCullFace cullFace);
		/// <summary>
		/// Input points go as floats with their count, and screen positions come back in a
		/// caller-allocated int array. The caller sizes both arrays, since neither length is passed
		/// separately.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_to_screen")]
		public static extern int ViewToScreen(IntPtr view, [MarshalAs(UnmanagedType.LPArray)] float[] points, int count, [MarshalAs(UnmanagedType.LPArray)] int[] screenPoints);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_viewcount")]
		public static extern int DrwngGetViewcount(IntPtr drawing, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_create_view")]
		public static extern int DrwngCreateView(IntPtr drawing, ref IntPtr view);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_delete_view")]
		public static extern int DrwngDeleteView(IntPtr drawing, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_view")]
		public static extern int DrwngGetView(IntPtr drawing, int index, ref IntPtr view);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_viewindex")]
		public static extern int DrwngGetViewindex(IntPtr drawing, IntPtr view, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_activeview")]
		public static extern int DrwngGetActiveview(IntPtr drawing, ref IntPtr view);
		/// <summary>
		/// Selects the active view by index, while DrwngGetActiveview returns a handle.
		/// DrwngGetActiveviewindex and DrwngGetViewindex convert between the two forms.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_set_activeview")]
		public static extern int DrwngSetActiveview(IntPtr drawing, int index);
		/// <summary>
		/// Creates the entity from a kind and an ID string and writes its handle back.
		/// DrwngDeleteEntity later takes that handle, not an index, unlike DrwngDeleteView.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_create_entity")]
		public static extern int DrwngCreateEntity(IntPtr drawing, ImGearVectEntities type, [MarshalAs(UnmanagedType.LPStr)] string id, ref IntPtr entity);
		/// <summary>
		/// Searches by ID text beginning at startIndex and writes the index found. DrwngGetEntity
		/// turns that index into a handle.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_find_entityindex")]
		public static extern int DrwngFindEntityindex(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string id, int startIndex, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_entity")]
		public static extern int DrwngGetEntity(IntPtr drawing, int index, ref IntPtr entity);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_delete_entity")]
		public static extern int DrwngDeleteEntity(IntPtr drawing, IntPtr entity);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_linetypecount")]
		public static extern int DrwngGetLinetypecount(IntPtr drawing, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_filltypecount")]
		public static extern int DrwngGetFilltypecount(IntPtr drawing, ref int count);
		/// <summary>
		/// Looks a line type up by pattern and length and yields an index. That index is the kind
		/// of value EntSetLinetypeindex and LayerSetLinetypeindex take, and DrwngGetLinetype turns
		/// it into a handle.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_linetypeindex")]
		public static extern int DrwngGetLinetypeindex(IntPtr drawing, int pattern, float patternLength, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_linetype")]
		public static extern int DrwngGetLinetype(IntPtr drawing, int index, ref IntPtr linetype);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_filltypeindex")]
		public static extern int DrwngGetFilltypeindex(IntPtr drawing, ImGearVectFillPattern pattern, int material, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_filltype")]
		public static extern int DrwngGetFilltype(IntPtr drawing, int index, ref IntPtr filltype);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_hatchfilltypeindex")]
		public static extern int DrwngGetHatchfilltypeindex(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string name, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_gradientfilltype")]
		public static extern int DrwngGetGradientfilltype(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string name, ref int index);
		/// <summary>
		/// Creates a gradient fill type and writes its index, not a handle. DrwngGetFilltype turns
		/// the index into a handle for the Filltype and Gradient calls.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_create_gradientfilltype")]
		public static extern int DrwngCreateGradientfilltype(IntPtr drawing, ImGearVectGradientType type, [MarshalAs(UnmanagedType.LPStr)] string name, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_create_layer")]
		public static extern int DrwngCreateLayer(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string name, ref IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_layer")]
		public static extern int DrwngGetLayer(IntPtr drawing, int index, ref IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_find_layer")]
		public static extern int DrwngFindLayer(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string name, ref IntPtr layer);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_layercount")]
		public static extern int DrwngGetLayercount(IntPtr drawing, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_create_font")]
		public static extern int DrwngCreateFont(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string typeface, int weight, int isVector, int isItalic, ref IntPtr font);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_detect_font")]
		public static extern int DrwngDetectFont(IntPtr drawing, [MarshalAs(UnmanagedType.LPStr)] string typeface, int weight, int isVector, int isItalic, ref IntPtr font);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_font")]
		public static extern int DrwngGetFont(IntPtr drawing, int index, ref IntPtr font);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_fontcount")]
		public static extern int DrwngGetFontcount(IntPtr drawing, ref int count);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_graphics")]
		public static extern int DrwngGetGraphics(IntPtr drawing, ref ImGearVectGraphics graphics);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_set_graphics")]
		public static extern int DrwngSetGraphics(IntPtr drawing, ImGearVectGraphics graphics);
		/// <summary>
		/// Same struct as DrwngGetGraphics, but it also takes a device context handle passed
		/// straight through as an IntPtr.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_actual_graphics")]
		public static extern int DrwngGetActualGraphics(IntPtr drawing, IntPtr deviceContext, ref ImGearVectGraphics graphics);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_content")]
		public static extern int DrwngGetContent(IntPtr drawing, ref IntPtr content);
		/// <summary>
		/// Takes integer coordinates and has no output parameter. Whatever it finds is read back
		/// through another call, such as DrwngGetSelection.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_find_selection")]
		public static extern int DrwngFindSelection(IntPtr drawing, int x, int y);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_selection")]
		public static extern int DrwngGetSelection(IntPtr drawing, ref IntPtr selection);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_selection_color")]
		public static extern int DrwngGetSelectionColor(IntPtr drawing, ref ImGearVectorColor color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_set_selection_color")]
		public static extern int DrwngSetSelectionColor(IntPtr drawing, ImGearVectorColor color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_selection_thickness")]
		public static extern int DrwngGetSelectionThickness(IntPtr drawing, ref float thickness);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_set_selection_thickness")]
		public static extern int DrwngSetSelectionThickness(IntPtr drawing, float thickness);
		/// <summary>
		/// Takes the buffer as a raw pointer, unlike the byte[] getters. The caller allocates
		/// unmanaged memory of bufferSize bytes, reads the text from it and frees it, since the
		/// marshaler copies nothing here.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_entityname")]
		public static extern int DrwngGetEntityname(IntPtr drawing, ImGearVectEntities type, IntPtr buffer, int bufferSize);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_transparency")]
		public static extern int DrwngGetTransparency(IntPtr drawing, ref int transparency);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_set_transparency")]
		public static extern int DrwngSetTransparency(IntPtr drawing, int transparency);
		/// <summary>
		/// The rectangles go by ref, so native code receives pointers to the caller's AT_RECTANGLE
		/// values. The color is three separate bytes, red, green and blue, rather than a color
		/// struct, and the region and device context pass straight through as handles.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GPb_vect_data_draw")]
		public static extern int GpbVectDataDraw(IntPtr data, IntPtr deviceContext, IntPtr region, int mode, ref AT_RECTANGLE sourceRect, ref AT_RECTANGLE targetRect, int width, int height, byte red, byte green, byte blue);
		/// <summary>
		/// The pixel buffer is a caller-allocated byte array, pinned for the call. Its byte size
		/// must cover what native code writes for bufferWidth and bufferHeight, because no byte
		/// length is passed.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GPb_vect_data_draw_to_buffer")]
		public static extern int GpbVectDataDrawToBuffer(IntPtr data, [MarshalAs(UnmanagedType.LPArray)] byte[] buffer, int bufferWidth, int bufferHeight, ref AT_RECTANGLE sourceRect, ref AT_RECTANGLE targetRect, int width, int height, byte red, byte green, byte blue);
		[DllImport("igvect17nu.dll", EntryPoint = "OS_vect_data_to_dib_ex")]
		public static extern int OsVectDataToDibEx(IntPtr data, ref IGVectDIBINFO info);
		/// <summary>
		/// The only binding that returns a pointer as its result, so no int status comes back from
		/// this call.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GPb_vect_palette_get")]
		public static extern IntPtr GpbVectPaletteGet(IntPtr data);
		/// <summary>
		/// The text is marshaled as a null-terminated ANSI copy that lives only for the duration of
		/// the call.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GPb_vect_set_license_info")]
		internal static extern int GpbVectSetLicenseInfo([MarshalAs(UnmanagedType.LPStr)] string licenseInfo);
		/// <summary>
		/// Uses doubles where the other bindings use floats. Width and height go by ref, so the
		/// caller's values are sent in and any native changes come back in the same variables.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GPr_vect_data_rotate")]
		public static extern int GprVectDataRotate(IntPtr data, double angle, int mode, ref double width, ref double height);
		/// <summary>
		/// Passes an AT_RECT by ref, edge-based unlike the position-and-size AT_RECTANGLE used by
		/// the draw calls, so the two structs cannot stand in for each other.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GPr_vect_data_crop")]
		public static extern int GprVectDataCrop(IntPtr data, int width, int height, ref AT_RECT rect);
		[DllImport("igvect17nu.dll", EntryPoint = "GPr_vect_data_resize")]
		public static extern int GprVectDataResize(IntPtr data, int sourceWidth, int sourceHeight, int targetWidth, int targetHeight, int interpolation, int preserveAspect, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "GPb_vect_data_init")]
		public static extern int GpbVectDataInit(IntPtr data);
		/// <summary>
		/// The entity color setters take the color by ref, so native code receives a pointer to the
		/// caller's struct. The matching getters write through the same form.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_drawcolor")]
		public static extern int EntSetDrawcolor(IntPtr entity, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_fillcolor")]
		public static extern int EntSetFillcolor(IntPtr entity, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_linetypeindex")]
		public static extern int EntSetLinetypeindex(IntPtr entity, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_filltypeindex")]
		public static extern int EntSetFilltypeindex(IntPtr entity, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_set_linethickness")]
		public static extern int EntSetLinethickness(IntPtr entity, float thickness);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_drawcolor")]
		public static extern int EntGetDrawcolor(IntPtr entity, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_fillcolor")]
		public static extern int EntGetFillcolor(IntPtr entity, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_linetypeindex")]
		public static extern int EntGetLinetypeindex(IntPtr entity, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_filltypeindex")]
		public static extern int EntGetFilltypeindex(IntPtr entity, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_ent_get_linethickness")]
		public static extern int EntGetLinethickness(IntPtr entity, ref float thickness);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_drawcolor")]
		public static extern int LayerSetDrawcolor(IntPtr layer, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_fillcolor")]
		public static extern int LayerSetFillcolor(IntPtr layer, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_linetypeindex")]
		public static extern int LayerSetLinetypeindex(IntPtr layer, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_filltypeindex")]
		public static extern int LayerSetFilltypeindex(IntPtr layer, int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_linethickness")]
		public static extern int LayerSetLinethickness(IntPtr layer, float thickness);
		/// <summary>
		/// Offset, scale and position each travel as a 3D point by ref. The layer's rotation is
		/// reached as a separate handle through LayerGetRotation.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_offset")]
		public static extern int LayerSetOffset(IntPtr layer, ref ImGearVectorPoint3D offset);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_scale")]
		public static extern int LayerSetScale(IntPtr layer, ref ImGearVectorPoint3D scale);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_set_position")]
		public static extern int LayerSetPosition(IntPtr layer, ref ImGearVectorPoint3D position);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_drawcolor")]
		public static extern int LayerGetDrawcolor(IntPtr layer, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_fillcolor")]
		public static extern int LayerGetFillcolor(IntPtr layer, ref ImGearVectorColorEx color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_linetypeindex")]
		public static extern int LayerGetLinetypeindex(IntPtr layer, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_filltypeindex")]
		public static extern int LayerGetFilltypeindex(IntPtr layer, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_linethickness")]
		public static extern int LayerGetLinethickness(IntPtr layer, ref float thickness);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_offset")]
		public static extern int LayerGetOffset(IntPtr layer, ref ImGearVectorPoint3D offset);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_scale")]
		public static extern int LayerGetScale(IntPtr layer, ref ImGearVectorPoint3D scale);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_position")]
		public static extern int LayerGetPosition(IntPtr layer, ref ImGearVectorPoint3D position);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_get_rotation")]
		public static extern int LayerGetRotation(IntPtr layer, ref IntPtr rotation);
		/// <summary>
		/// Both arguments are existing layer handles and no handle is written back, matching
		/// EntCopyTo for entities.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_layer_copy_to")]
		public static extern int LayerCopyTo(IntPtr layer, IntPtr target);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_get_vertex_value")]
		public static extern int VertexcontGetVertexValue(IntPtr container, int index, ref ImGearVectorVertex vertex);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_set_vertex_value")]
		public static extern int VertexcontSetVertexValue(IntPtr container, int index, ref ImGearVectorVertex vertex);
		/// <summary>
		/// Writes the new vertex's index, not a struct. The Ex1 hidden calls and the vertex value
		/// calls then address it by that index.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_create_vertex_ex1")]
		public static extern int VertexcontCreateVertexEx1(IntPtr container, ref int index);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_get_hidden_ex1")]
		public static extern int VertexcontGetHiddenEx1(IntPtr container, int index, ref int hidden);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_vertexcont_set_hidden_ex1")]
		public static extern int VertexcontSetHiddenEx1(IntPtr container, int index, int hidden);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easyline_get_startpoint")]
		public static extern int EasylineGetStartpoint(IntPtr line, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easyline_set_startpoint")]
		public static extern int EasylineSetStartpoint(IntPtr line, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easyline_get_endpoint")]
		public static extern int EasylineGetEndpoint(IntPtr line, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easyline_set_endpoint")]
		public static extern int EasylineSetEndpoint(IntPtr line, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_vpmin")]
		public static extern int ViewportGetVpmin(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_set_vpmin")]
		public static extern int ViewportSetVpmin(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_vpmax")]
		public static extern int ViewportGetVpmax(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_set_vpmax")]
		public static extern int ViewportSetVpmax(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_viewmin")]
		public static extern int ViewportGetViewmin(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_set_viewmin")]
		public static extern int ViewportSetViewmin(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_get_viewmax")]
		public static extern int ViewportGetViewmax(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_viewport_set_viewmax")]
		public static extern int ViewportSetViewmax(IntPtr viewport, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_alignpoint")]
		public static extern int TextGetAlignpoint(IntPtr text, ref ImGearVectorPoint2D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_set_alignpoint")]
		public static extern int TextSetAlignpoint(IntPtr text, ref ImGearVectorPoint2D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_get_restrictpoint")]
		public static extern int TextGetRestrictpoint(IntPtr text, ref ImGearVectorPoint2D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_text_set_restrictpoint")]
		public static extern int TextSetRestrictpoint(IntPtr text, ref ImGearVectorPoint2D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_lefttop_value")]
		public static extern int RasterGetLefttopValue(IntPtr raster, ref ImGearVectorPoint3D point);
		/// <summary>
		/// Binds the same export as RasterSetLefttopValue with an identical signature, so the two
		/// C# names reach the same native function. The same holds for the other three Ex setters
		/// below.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_lefttop_value")]
		public static extern int RasterSetLefttopValueEx(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_righttop_value")]
		public static extern int RasterGetRighttopValue(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_righttop_value")]
		public static extern int RasterSetRighttopValueEx(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_leftbottom_value")]
		public static extern int RasterGetLeftbottomValue(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_leftbottom_value")]
		public static extern int RasterSetLeftbottomValueEx(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_rightbottom_value")]
		public static extern int RasterGetRightbottomValue(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_rightbottom_value")]
		public static extern int RasterSetRightbottomValueEx(IntPtr raster, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_get_data_value")]
		public static extern int RasterGetDataValue(IntPtr raster, ref ImGearVectorColor color);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_raster_set_data_value")]
		public static extern int RasterSetDataValue(IntPtr raster, [MarshalAs(UnmanagedType.LPArray)] ImGearVectorColor[] colors);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_get_point")]
		public static extern int EasysurfaceGetPoint(IntPtr surface, int indexM, int indexN, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_easysurface_set_point")]
		public static extern int EasysurfaceSetPoint(IntPtr surface, int indexM, int indexN, ref ImGearVectorPoint3D point);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_view_rotate_ex1")]
		public static extern int ViewRotateEx1(IntPtr view, float angle, float x, float y, float z, int flags);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_activeviewindex")]
		public static extern int DrwngGetActiveviewindex(IntPtr drawing, ref int index);
		/// <summary>
		/// The units enum and a double scale come back together through ref. The setter takes both
		/// by value.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_get_units")]
		public static extern int DrwngGetUnits(IntPtr drawing, ref ImGearVectMeasurementUnits units, ref double scale);
		[DllImport("igvect17nu.dll", EntryPoint = "i_IG_vect_drwng_set_units")]
		public static extern int DrwngSetUnits(IntPtr drawing, ImGearVectMeasurementUnits units, double scale);
		/// <summary>
		/// Returns nothing, so no status is available. The handles pass straight through, enable
		/// marshals as a four-byte Win32 BOOL by default, and result is a caller-allocated float
		/// array written with no length argument.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "LimitSurfaceDepth_N")]
		public static extern void LimitSurfaceDepthN(IntPtr context, IntPtr first, IntPtr second, IntPtr third, bool enable, IntPtr fourth, IntPtr fifth, IntPtr sixth, [MarshalAs(UnmanagedType.LPArray)] float[] result);
		/// <summary>
		/// The slice struct goes by ref, so native code writes into the caller's variable. The
		/// seven handles and the double pass straight through by value.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "SetSliceData_N")]
		public static extern void SetSliceDataN(ref slice target, IntPtr first, IntPtr second, IntPtr third, IntPtr fourth, IntPtr fifth, IntPtr sixth, IntPtr seventh, double value);
		/// <summary>
		/// Four slice structs go by ref, so native code reads and writes the caller's variables.
		/// The two bool arguments marshal as four-byte BOOL values by default. The index array and
		/// five output float arrays are pinned and carry no length, so the caller sizes each one.
		/// </summary>
		[DllImport("igvect17nu.dll", EntryPoint = "GenerateTrianglesSlice_N")]
		public static extern void GenerateTrianglesSliceN(IntPtr context, [MarshalAs(UnmanagedType.LPArray)] int[] indices, IntPtr first, IntPtr second, IntPtr third, IntPtr fourth, ref slice slice1, ref slice slice2, ref slice slice3, ref slice slice4, double threshold, bool firstFlag, bool secondFlag, IntPtr fifth, IntPtr sixth, [MarshalAs(UnmanagedType.LPArray)] float[] output1, [MarshalAs(UnmanagedType.LPArray)] float[] output2, [MarshalAs(UnmanagedType.LPArray)] float[] output3, [MarshalAs(UnmanagedType.LPArray)] float[] output4, [MarshalAs(UnmanagedType.LPArray)] float[] output5);
		/// <summary>
		/// Fields are IntPtr, so each is pointer-sized. In a 32-bit process the struct is four
		/// 4-byte fields, 16 bytes in all; in a 64-bit process it is four 8-byte fields, 32 bytes.
		/// Sequential layout keeps the order x, y, width, height, and storing an int takes new
		/// IntPtr(value).
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		internal struct AT_RECTANGLE
		{
			public IntPtr x;
			public IntPtr y;
			public IntPtr width;
			public IntPtr height;
		}
		/// <summary>
		/// Pointer-sized fields in the fixed order left, top, right, bottom, so the struct is 16
		/// bytes in a 32-bit process and 32 bytes in a 64-bit one. Reading a field back takes
		/// ToInt32 or ToInt64.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		internal struct AT_RECT
		{
			public IntPtr left;
			public IntPtr top;
			public IntPtr right;
			public IntPtr bottom;
		}
	}
}
