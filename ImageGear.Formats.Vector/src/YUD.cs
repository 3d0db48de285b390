/*
 * Declares the managed entry points into one native vector-drawing library: each static extern
 * method binds a short C# name to an exported function, and the attribute's EntryPoint string, not
 * the C# name, decides which export runs. The native objects, such as drawing data, layers,
 * entities, views, fonts, gradients and containers, stay in native memory. C# holds them only as
 * IntPtr handles, which come back through ref IntPtr slots and go in again as the first argument
 * of later calls. Most bindings return an int that the caller receives unchanged, with no
 * exception raised for it. Two small pointer structs and two static fields complete the class.
 */
namespace A
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security;

    /*unmanaged ImageGear vector format handling API*/
    class YUD
    {
        /// <summary>
        /// Library file name shared by the DllImport attributes. Being const, it is baked into each
        /// attribute at compile time. The runtime resolves the file only when one of these methods
        /// is first called, so a missing library surfaces then as DllNotFoundException and a
        /// misspelt export as EntryPointNotFoundException, not when the class loads.
        /// </summary>
        internal const string A = "igvect20nu.dll";
        /// <summary>
        /// The native side writes a new handle into the caller's IntPtr. Because the slot is ref,
        /// not out, the caller's current value is also passed in, so the variable must be assigned
        /// before the call, usually IntPtr.Zero.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_data_create")]
        public static extern int D(ref IntPtr A);

        /// <summary>
        /// Takes the source handle by value and receives the resulting handle through the ref slot
        /// B. The two handles are separate IntPtr values afterwards, and each has to be tracked on
        /// its own by the caller.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_data_copy")]
        public static extern int E(IntPtr A, ref IntPtr B);

        /// <summary>
        /// The handle goes by value, so the caller's IntPtr variable keeps its old number after
        /// this returns. Any later call that passes that same variable hands the native side the
        /// same pointer again.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_data_destroy")]
        public static extern int F(IntPtr A);

        /* double_Container */
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_get_count")]
        public static extern int G(IntPtr A, ref int B);

        /// <summary>
        /// The value crosses as a 32-bit float. A C# double has to be cast down first and loses
        /// precision: 0.1 arrives as about 0.100000001490116.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_add_value")]
        public static extern int H(IntPtr A, float B);

        /// <summary>
        /// B is the position at which to insert and C the value. Whether an index past the current
        /// count is accepted is up to the native side, and the result comes back only through the
        /// returned int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_insert_value")]
        public static extern int I(IntPtr A, int B, float C);

        /// <summary>
        /// Reads the element at index B into the caller's float. The ref slot holds whatever it
        /// held before if the native side does not write it, so check the returned int before
        /// trusting C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_get_value")]
        public static extern int J(IntPtr A, int B, ref float C);

        /// <summary>
        /// Overwrites the element at index B by value. Nothing is returned except the int status.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_set_value")]
        public static extern int K(IntPtr A, int B, float C);

        /// <summary>
        /// Removes by position. Indices of later elements may shift, so a loop that removes while
        /// walking forward needs to account for that.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_remove_value")]
        public static extern int L(IntPtr A, int B);

        /// <summary>
        /// Takes only the container handle. Afterwards the count query G is the way to confirm the
        /// container's state.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_dblcont_clear")]
        public static extern int M(IntPtr A);

        /* Font */
        [DllImport(A, EntryPoint = "i_IG_vect_font_get_typeface")]
        public static extern int N(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] byte[] B, int C);

        /// <summary>
        /// Weight is read as a plain int through the ref slot. No enum mapping is applied on the
        /// managed side.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_font_get_weight")]
        public static extern int O(IntPtr A, ref int B);

        /// <summary>
        /// The flag comes back as a 4-byte int rather than a bool, so the caller decides which
        /// values mean true. This keeps the layout independent of the runtime's bool marshalling
        /// rules.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_font_is_vector")]
        public static extern int P(IntPtr A, ref int B);

        /// <summary>
        /// Same int-flag convention as P, read into a caller-owned int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_font_is_italic")]
        public static extern int Q(IntPtr A, ref int B);

        /// <summary>
        /// B is a glyph index and C receives a handle to that glyph. The handle points into native
        /// memory owned by the font, so it is valid only while the font handle A is.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_font_get_glyph")]
        public static extern int R(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Reads the glyph count, which gives the range of indices that R can be asked for.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_font_get_glyphcount")]
        public static extern int S(IntPtr A, ref int B);

        /// <summary>
        /// Writes the glyph count by value. The native side decides what happens to glyph handles
        /// already taken through R.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_font_set_glyphcount")]
        public static extern int T(IntPtr A, int B);

        /* Rotation */
        [DllImport(A, EntryPoint = "i_IG_vect_rotation_add_angle")]
        public static extern int U(IntPtr A, ImageGear.Vector.ImGearVectDir B, float C);

        /// <summary>
        /// Four floats by value: B, C, D and E. Unlike U, no ImGearVectDir enum selects an axis
        /// here.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_rotation_add_angle_ex")]
        public static extern int V(IntPtr A, float B, float C, float D, float E);

        /// <summary>
        /// Reads the angle stored for the direction B into C. The enum crosses as its underlying
        /// integer.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_rotation_get_angle")]
        public static extern int W(IntPtr A, ImageGear.Vector.ImGearVectDir B, ref float C);

        /// <summary>
        /// The array is marshalled as a pointer to its first element, with no length attached. The
        /// array must already hold as many floats as the native side reads; a shorter array lets it
        /// read past the end.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_rotation_add_matrix")]
        public static extern int X(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Blittable float arrays are pinned for the call rather than copied, so the native side
        /// writes straight into the caller's array. It must be preallocated to the full matrix
        /// size.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_rotation_get_matrix")]
        public static extern int Y(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Same pointer-only marshalling as X and Y. The native side reads from the caller's array
        /// while it is pinned.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_rotation_set_matrix")]
        public static extern int Z(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /* Linetype */
        [DllImport(A, EntryPoint = "i_IG_vect_linetype_get_pattern")]
        public static extern int AB(IntPtr A, ref int B);

        /// <summary>
        /// Reads the pattern length into a float slot. It is a separate query from AB, which
        /// returns the pattern as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_linetype_get_patternlen")]
        public static extern int BB(IntPtr A, ref float B);

        /* Filltype */
        [DllImport(A, EntryPoint = "i_IG_vect_filltype_get_pattern")]
        public static extern int CB(IntPtr A, ref ImageGear.Vector.ImGearVectFillPattern B);

        /// <summary>
        /// Reads the material as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_filltype_get_material")]
        public static extern int DB(IntPtr A, ref int B);

        /// <summary>
        /// Returns a handle through B, which the hatch calls NB through QB can then take as their
        /// first argument.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_filltype_get_vecthatch")]
        public static extern int EB(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Returns a handle through B that the gradient calls RB through HC can take.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_filltype_get_gradient")]
        public static extern int FB(IntPtr A, ref IntPtr B);

        /* Hetch Line */
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_get_basepoint_ex1")]
        public static extern int GB(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// The setter takes the point by ref, so the native side receives its address rather than a
        /// copy on the stack. ImGearVectorPoint2D must therefore match the native point layout
        /// exactly.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_set_basepoint_ex1")]
        public static extern int HB(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Reads the offset into the caller's 2D point, mirroring GB.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_get_offset_ex1")]
        public static extern int IB(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Writes the offset, passing the point by address as HB does.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_set_offset_ex1")]
        public static extern int JB(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Reads the line angle into a float slot.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_get_lineangle")]
        public static extern int KB(IntPtr A, ref float B);

        /// <summary>
        /// Writes the line angle by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_set_lineangle")]
        public static extern int LB(IntPtr A, float B);

        /// <summary>
        /// Returns a handle through B for the pattern of this hatch line.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatchline_get_pattern")]
        public static extern int MB(IntPtr A, ref IntPtr B);

        /* Hatch */
        [DllImport(A, EntryPoint = "i_IG_vect_hatch_get_linecount")]
        public static extern int NB(IntPtr A, ref int B);

        /// <summary>
        /// Creates a line inside the hatch and returns its handle through B. The line's index is
        /// not reported, so NB is the way to learn the new count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatch_create_line")]
        public static extern int OB(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Looks up a line by position B and returns its handle in C. Valid positions follow from
        /// the count that NB reports.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatch_get_line")]
        public static extern int PB(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Deletes by position, not by handle. Handles taken earlier through PB or OB should not be
        /// reused for the deleted line.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_hatch_delete_line")]
        public static extern int QB(IntPtr A, int B);

        /* Gradient */

        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_type")]
        public static extern int RB(IntPtr A, ref ImageGear.Vector.ImGearVectGradientType B);

        /// <summary>
        /// Without MarshalAs, a byte[] in a P/Invoke signature still travels as a C-style array
        /// pointer, so this behaves like the explicit LPArray form. C gives the buffer size, and
        /// turning the raw bytes into a string is left to the caller.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_name")]
        public static extern int SB(IntPtr A, byte[] B, int C);

        /// <summary>
        /// Reads the number of stops, which bounds the indices accepted by ZB, AC, BC, CC and DC.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_stopcount")]
        public static extern int TB(IntPtr A, ref int B);

        /// <summary>
        /// Reads the spread method enum through its underlying integer.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_spreadmethod")]
        public static extern int UB(IntPtr A, ref ImageGear.Vector.ImGearVectGradientSpreadMethod B);

        /// <summary>
        /// Passes the spread method by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_set_spreadmethod")]
        public static extern int VB(IntPtr A, ImageGear.Vector.ImGearVectGradientSpreadMethod B);

        /// <summary>
        /// The native side writes into the pinned float array, which must be preallocated to the
        /// matrix size because no length is passed.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_matrix")]
        public static extern int WB(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Reads the matrix from the caller's array; the same sizing rule as WB applies.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_set_matrix")]
        public static extern int XB(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// The colour struct is passed by value, so the native side works on a copy and cannot
        /// change the caller's ImGearVectorColorEx. B is the stop offset as a 32-bit float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_add_stop")]
        public static extern int YB(IntPtr A, float B, ImageGear.Vector.ImGearVectorColorEx C);

        /// <summary>
        /// Removes the stop at index B; the stops after it may take lower indices.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_remove_stop")]
        public static extern int ZB(IntPtr A, int B);

        /// <summary>
        /// Reads the offset of stop B into C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_stopoffset")]
        public static extern int AC(IntPtr A, int B, ref float C);

        /// <summary>
        /// Writes the offset of stop B by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_set_stopoffset")]
        public static extern int BC(IntPtr A, int B, float C);

        /// <summary>
        /// Reads stop B's colour into the caller's struct, which is passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_get_stopcolor")]
        public static extern int CC(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorColorEx C);

        /// <summary>
        /// Writes stop B's colour. The struct crosses by value here, whereas CC takes it by ref.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_set_stopcolor")]
        public static extern int DC(IntPtr A, int B, ImageGear.Vector.ImGearVectorColorEx C);

        /// <summary>
        /// Two 3D points and an int all come back through ref slots. Each must be a writable
        /// variable, and each keeps its previous contents if the native side does not write it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_linear_get_vector")]
        public static extern int EC(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B, ref ImageGear.Vector.ImGearVectorPoint3D C, ref int D);

        /// <summary>
        /// The setter passes both points and the int by value, so the native side receives copies.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_linear_set_vector")]
        public static extern int FC(IntPtr A, ImageGear.Vector.ImGearVectorPoint3D B, ImageGear.Vector.ImGearVectorPoint3D C, int D);

        /// <summary>
        /// Extends the linear form with a float in D, read through its own ref slot.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_radial_get_vector")]
        public static extern int GC(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B, ref ImageGear.Vector.ImGearVectorPoint3D C, ref float D, ref int E);

        /// <summary>
        /// By-value counterpart of GC, with the same argument order: two points, a float and an
        /// int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_gradient_radial_set_vector")]
        public static extern int HC(IntPtr A, ImageGear.Vector.ImGearVectorPoint3D B, ImageGear.Vector.ImGearVectorPoint3D C, float D, int E);

        /* Vertex */
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_init")]
        public static extern int IC(IntPtr A, int B);

        /// <summary>
        /// Takes a vertex struct by ref. The native side can both read and write the caller's
        /// ImGearVectorVertex.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_create_vertex")]
        public static extern int JC(IntPtr A, ref ImageGear.Vector.ImGearVectorVertex B);

        /// <summary>
        /// Returns, for index B, a pointer into the container's native storage rather than a copy.
        /// Compare YP, which copies the vertex value into a struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_get_vertex")]
        public static extern int KC(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Reads the vertex count that bounds B in KC, NC, OC, YP, ZP, BQ and CQ.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_get_count")]
        public static extern int LC(IntPtr A, ref int B);

        /// <summary>
        /// Empties the container. Pointers taken earlier through KC refer to storage that this may
        /// release.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_clear")]
        public static extern int MC(IntPtr A);

        /// <summary>
        /// For vertex index B, both C and D come back through ref slots, so the caller must supply
        /// writable variables of those exact types.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_get_attrib_ex1")]
        public static extern int NC(IntPtr A, int B, ref ImageGear.Vector.ImGearVectVertexData C, ref float D);

        /// <summary>
        /// By-value counterpart of NC.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_set_attrib_ex1")]
        public static extern int OC(IntPtr A, int B, ImageGear.Vector.ImGearVectVertexData C, float D);

        /// <summary>
        /// Identifies the vertex by a struct passed by ref rather than by index; BQ is the
        /// index-based form.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_get_hidden")]
        public static extern int PC(IntPtr A, ref ImageGear.Vector.ImGearVectorVertex B, ref int C);

        /// <summary>
        /// Struct-based setter paired with PC. C is passed as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_set_hidden")]
        public static extern int QC(IntPtr A, ref ImageGear.Vector.ImGearVectorVertex B, int C);

        /* Layer */
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_name")]
        public static extern int RC(IntPtr A, byte[] B, int C);

        /// <summary>
        /// LPStr marshalling makes a temporary null-terminated ANSI copy that is freed after the
        /// call, so the native side gets the name only for the call's duration. Characters outside
        /// the system code page do not survive the conversion.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_name")]
        public static extern int SC(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B);

        /// <summary>
        /// Reads the hidden state as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_hidden")]
        public static extern int TC(IntPtr A, ref int B);

        /// <summary>
        /// Writes the hidden state as an int, by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_hidden")]
        public static extern int UC(IntPtr A, int B);

        /// <summary>
        /// Reads the attribute flags as a raw int bit set.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_attribflags")]
        public static extern int VC(IntPtr A, ref int B);

        /// <summary>
        /// The enum B selects which attribute to read, and a handle to it comes back through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_attrib")]
        public static extern int WC(IntPtr A, ImageGear.Vector.ImGearVectAttrib B, ref IntPtr C);

        /// <summary>
        /// Creates the attribute of kind B and returns its handle through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_create_attrib")]
        public static extern int XC(IntPtr A, ImageGear.Vector.ImGearVectAttrib B, ref IntPtr C);

        /// <summary>
        /// Removes the attribute of kind B. A handle earlier returned for that kind by WC or XC
        /// then refers to a removed attribute.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_remove_attrib")]
        public static extern int YC(IntPtr A, ImageGear.Vector.ImGearVectAttrib B);

        /* Layer_Container */
        [DllImport(A, EntryPoint = "i_IG_vect_layercont_add_layer")]
        public static extern int ZC(IntPtr A, IntPtr B);

        /// <summary>
        /// Returns the layer at index B through C; DD gives the index range.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layercont_get_layer")]
        public static extern int AD(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Looks up by layer handle B rather than by name or index, returning a handle in C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layercont_find_layer")]
        public static extern int BD(IntPtr A, IntPtr B, ref IntPtr C);

        /// <summary>
        /// Removes by index, unlike ZC, which adds by handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layercont_remove_layer")]
        public static extern int CD(IntPtr A, int B);

        /// <summary>
        /// Reads the layer count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layercont_get_count")]
        public static extern int DD(IntPtr A, ref int B);

        /* Light */
        [DllImport(A, EntryPoint = "i_IG_vect_light_set_enabled")]
        public static extern int ED(IntPtr A, int B);

        /// <summary>
        /// Reads the enabled flag into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_get_enabled")]
        public static extern int FD(IntPtr A, ref int B);

        /// <summary>
        /// The light's position and the following vector setters and getters all pass a float array
        /// by pointer only. The caller sizes the array, and getters rely on pinning so the native
        /// side writes directly into it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_set_position")]
        public static extern int GD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Preallocate the array before calling. The native side fills it without knowing its
        /// managed length.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_get_position")]
        public static extern int HD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_set_direction")]
        public static extern int ID(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_get_direction")]
        public static extern int JD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_set_ambient")]
        public static extern int KD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_get_ambient")]
        public static extern int LD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_set_diffuse")]
        public static extern int MD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_get_diffuse")]
        public static extern int ND(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_set_specular")]
        public static extern int OD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        [DllImport(A, EntryPoint = "i_IG_vect_light_get_specular")]
        public static extern int PD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// The exponent is a single float passed by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_set_exponent")]
        public static extern int QD(IntPtr A, float B);

        /// <summary>
        /// Reads the exponent into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_get_exponent")]
        public static extern int RD(IntPtr A, ref float B);

        /// <summary>
        /// Writes the cutoff by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_set_cutoff")]
        public static extern int SD(IntPtr A, float B);

        /// <summary>
        /// Reads the cutoff into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_get_cutoff")]
        public static extern int TD(IntPtr A, ref float B);

        /// <summary>
        /// Three attenuation terms by value, in the order B, C, D.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_set_attenuation")]
        public static extern int UD(IntPtr A, float B, float C, float D);

        /// <summary>
        /// Reads the three terms back in the same order as UD writes them.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_light_get_attenuation")]
        public static extern int VD(IntPtr A, ref float B, ref float C, ref float D);

        /* MeshObj */
        [DllImport(A, EntryPoint = "i_IG_vect_meshobj_get_dimensions")]
        public static extern int WD(IntPtr A, ref int B, ref int C);

        /// <summary>
        /// The points travel as an array of structs plus two ints. If ImGearVectorPoint3D is
        /// blittable, the array is pinned and the native writes reach it. Otherwise the default
        /// In-only array marshalling would not copy them back.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_meshobj_get_points")]
        public static extern int XD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] ImageGear.Vector.ImGearVectorPoint3D[] B, int C, int D);

        /// <summary>
        /// Reads whether normals are used, as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_meshobj_get_usenormals")]
        public static extern int YD(IntPtr A, ref int B);

        /// <summary>
        /// Same array rules as XD, applied to normals.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_meshobj_get_normals")]
        public static extern int ZD(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] ImageGear.Vector.ImGearVectorPoint3D[] B, int C, int D);

        /* Entity */
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_type")]
        public static extern int AE(IntPtr A, ref ImageGear.Vector.ImGearVectEntities B);

        /// <summary>
        /// Copies the ID into a caller buffer of C bytes; turning the raw bytes into a string is
        /// left to the caller.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_ID")]
        public static extern int BE(IntPtr A, byte[] B, int C);

        /// <summary>
        /// Sets the ID from a temporary ANSI copy of the string, which is released after the call.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_ID")]
        public static extern int CE(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B);

        /// <summary>
        /// Returns the handle of the entity's layer through B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_layer")]
        public static extern int DE(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Assigns the layer by handle. The caller must pass a layer handle obtained from this same
        /// native data.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_layer")]
        public static extern int EE(IntPtr A, IntPtr B);

        /// <summary>
        /// Fills the caller's ImGearVectorMinMax through its address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_minmax")]
        public static extern int FE(IntPtr A, ref ImageGear.Vector.ImGearVectorMinMax B);

        /// <summary>
        /// Two handles by value, A and B. The direction of the copy is defined by the native
        /// export.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_copy_to")]
        public static extern int GE(IntPtr A, IntPtr B);

        /// <summary>
        /// Takes only the handle and returns only the status.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_dirty")]
        public static extern int HE(IntPtr A);

        /// <summary>
        /// Reads the selected state as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_selected")]
        public static extern int IE(IntPtr A, ref int B);

        /// <summary>
        /// Writes the selected state as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_selected")]
        public static extern int JE(IntPtr A, int B);

        /// <summary>
        /// Reads the deleted state as an int; that state is separate from removal through DF.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_deleted")]
        public static extern int KE(IntPtr A, ref int B);

        /// <summary>
        /// Writes the deleted state as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_deleted")]
        public static extern int LE(IntPtr A, int B);

        /// <summary>
        /// Reads the attribute flags as a raw int bit set, like VC for layers.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_attribflags")]
        public static extern int ME(IntPtr A, ref int B);

        /// <summary>
        /// The enum B selects which attribute to read; its handle comes back through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_attrib")]
        public static extern int NE(IntPtr A, ImageGear.Vector.ImGearVectAttrib B, ref IntPtr C);

        /// <summary>
        /// Creates the attribute of kind B and returns its handle through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_create_attrib")]
        public static extern int OE(IntPtr A, ImageGear.Vector.ImGearVectAttrib B, ref IntPtr C);

        /// <summary>
        /// Removes the attribute of kind B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_remove_attrib")]
        public static extern int PE(IntPtr A, ImageGear.Vector.ImGearVectAttrib B);

        /// <summary>
        /// Sends C points from the array. The array has to hold at least C elements, because the
        /// marshaller passes only a pointer.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_cliprgn")]
        public static extern int QE(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] ImageGear.Vector.ImGearVectorPoint3D[] B, int C);

        /// <summary>
        /// Reads the clip region size used to allocate the array for SE.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_cliprgnsize")]
        public static extern int RE(IntPtr A, ref int B);

        /// <summary>
        /// No count accompanies the array, so it has to be allocated before the call, sized from
        /// RE.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_cliprgndata")]
        public static extern int SE(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] ImageGear.Vector.ImGearVectorPoint3D[] B);

        /// <summary>
        /// Adds a path, given by handle B, to the clip region.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_cliprgn_add_path")]
        public static extern int TE(IntPtr A, IntPtr B);

        /// <summary>
        /// Writes the entity matrix from a caller float array, passed by pointer only.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_matrix")]
        public static extern int UE(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Reads the entity matrix into a preallocated float array.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_matrix")]
        public static extern int VE(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Three float components and a trailing int, all by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_move")]
        public static extern int WE(IntPtr A, float B, float C, float D, int E);

        /// <summary>
        /// Same argument shape as WE: three floats and an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_scale")]
        public static extern int XE(IntPtr A, float B, float C, float D, int E);

        /// <summary>
        /// Four floats and an int by value, one float more than WE and XE.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_rotate")]
        public static extern int YE(IntPtr A, float B, float C, float D, float E, int F);

        /// <summary>
        /// Reads the cache size, which sizes the array handed to AF.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_cache_size")]
        public static extern int ZE(IntPtr A, ref int B);

        /// <summary>
        /// The float array receives cache data with no length passed. Calling ZE first gives the
        /// size that the entry names pair with it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_cache_data")]
        public static extern int AF(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /* Entity_Container */
        [DllImport(A, EntryPoint = "i_IG_vect_entcont_get_count")]
        public static extern int BF(IntPtr A, ref int B);

        /// <summary>
        /// Adds an existing entity by handle; FF can then look up its index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_entcont_add_entity")]
        public static extern int CF(IntPtr A, IntPtr B);

        /// <summary>
        /// Removes by position. Handle-to-index mappings taken earlier through FF may no longer
        /// hold after this.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_entcont_remove_entity")]
        public static extern int DF(IntPtr A, int B);

        /// <summary>
        /// Returns the entity at index B through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_entcont_get_entity")]
        public static extern int EF(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Reverse lookup from handle B to an index in C; C keeps its earlier value if the native
        /// side does not write it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_entcont_get_index")]
        public static extern int FF(IntPtr A, IntPtr B, ref int C);

        /* Block */
        [DllImport(A, EntryPoint = "i_IG_vect_block_get_entitycont")]
        public static extern int GF(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Copies the block name into a caller buffer of C bytes.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_block_get_name")]
        public static extern int HF(IntPtr A, byte[] B, int C);

        /// <summary>
        /// The method name IF is legal because C# keywords are case-sensitive and only lower-case
        /// if is reserved. The name is sent as a temporary ANSI copy.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_block_set_name")]
        public static extern int IF(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B);

        /* Insertion */
        [DllImport(A, EntryPoint = "i_IG_vect_insertion_get_blockref")]
        public static extern int JF(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Points the insertion at block handle B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_insertion_set_blockref")]
        public static extern int KF(IntPtr A, IntPtr B);

        /* EasyLine */
        [DllImport(A, EntryPoint = "i_IG_vect_easyline_get_startpointptr")]
        public static extern int LF(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Pointer form for the end point; FQ copies the value instead.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easyline_get_endpointptr")]
        public static extern int MF(IntPtr A, ref IntPtr B);

        /* Solid */
        [DllImport(A, EntryPoint = "i_IG_vect_solid_get_point")]
        public static extern int NF(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorPoint3D C);

        /// <summary>
        /// Writes corner B from a point passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_solid_set_point")]
        public static extern int OF(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorPoint3D C);

        /* PolyLine */
        [DllImport(A, EntryPoint = "i_IG_vect_polyline_get_vertexcont")]
        public static extern int PF(IntPtr A, ref IntPtr B);

        /* PolyLineEx */
        [DllImport(A, EntryPoint = "i_IG_vect_polylineex_get_vertexcont")]
        public static extern int QF(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Reads how many contours exist, which bounds the index SF takes.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_polylineex_get_contourcount")]
        public static extern int RF(IntPtr A, ref int B);

        /// <summary>
        /// Takes a single int contour index, by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_polylineex_set_contour")]
        public static extern int SF(IntPtr A, int B);

        /* Ellipse */
        [DllImport(A, EntryPoint = "i_IG_vect_ellipse_get_radiusx")]
        public static extern int TF(IntPtr A, ref float B);

        /// <summary>
        /// Writes the X radius by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ellipse_set_radiusx")]
        public static extern int UF(IntPtr A, float B);

        /// <summary>
        /// Reads the Y radius into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ellipse_get_radiusy")]
        public static extern int VF(IntPtr A, ref float B);

        /// <summary>
        /// Writes the Y radius by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ellipse_set_radiusy")]
        public static extern int WF(IntPtr A, float B);

        /* Arc */
        [DllImport(A, EntryPoint = "i_IG_vect_arc_get_radiusx")]
        public static extern int XF(IntPtr A, ref float B);

        /// <summary>
        /// Writes the arc's X radius by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_set_radiusx")]
        public static extern int YF(IntPtr A, float B);

        /// <summary>
        /// Reads the arc's Y radius into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_get_radiusy")]
        public static extern int ZF(IntPtr A, ref float B);

        /// <summary>
        /// Writes the arc's Y radius by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_set_radiusy")]
        public static extern int AG(IntPtr A, float B);

        /// <summary>
        /// Reads the start angle into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_get_startangle")]
        public static extern int BG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the start angle by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_set_startangle")]
        public static extern int CG(IntPtr A, float B);

        /// <summary>
        /// Reads the end angle into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_get_endangle")]
        public static extern int DG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the end angle by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_set_endangle")]
        public static extern int EG(IntPtr A, float B);

        /// <summary>
        /// The clockwise flag crosses as an int, not a bool.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_get_clockwise")]
        public static extern int FG(IntPtr A, ref int B);

        /// <summary>
        /// Writes the clockwise flag as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_set_clockwise")]
        public static extern int GG(IntPtr A, int B);

        /// <summary>
        /// Reads the close type enum through its underlying integer.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_get_closetype")]
        public static extern int HG(IntPtr A, ref ImageGear.Vector.ImGearVectArcCloseType B);

        /// <summary>
        /// Writes the close type enum by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_arc_set_closetype")]
        public static extern int IG(IntPtr A, ImageGear.Vector.ImGearVectArcCloseType B);

        /* TextObj */
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_text")]
        public static extern int JG(IntPtr A, byte[] B, int C);

        /// <summary>
        /// Sends raw bytes with no length, so the caller chooses the encoding and the byte layout
        /// the native side expects.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_text")]
        public static extern int KG(IntPtr A, byte[] B);

        /// <summary>
        /// Returns the text object's font handle through B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_font")]
        public static extern int LG(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Assigns a font by handle, such as one returned by WN, XN or YN.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_font")]
        public static extern int MG(IntPtr A, IntPtr B);

        /// <summary>
        /// The width, height, base, up and spacing calls that follow all read through a ref float
        /// and write a float by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_fontwidth")]
        public static extern int NG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the font width by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_fontwidth")]
        public static extern int OG(IntPtr A, float B);

        /// <summary>
        /// Reads the font height into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_fontheight")]
        public static extern int PG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the font height by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_fontheight")]
        public static extern int QG(IntPtr A, float B);

        /// <summary>
        /// Reads the character base into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_charbase")]
        public static extern int RG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the character base by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_charbase")]
        public static extern int SG(IntPtr A, float B);

        /// <summary>
        /// Reads the character up value into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_charup")]
        public static extern int TG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the character up value by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_charup")]
        public static extern int UG(IntPtr A, float B);

        /// <summary>
        /// Reads the character spacing into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_charspacing")]
        public static extern int VG(IntPtr A, ref float B);

        /// <summary>
        /// Writes the character spacing by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_charspacing")]
        public static extern int WG(IntPtr A, float B);

        /// <summary>
        /// Reads the colour into the caller's struct through its address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_color")]
        public static extern int XG(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// The colour struct is copied onto the call's stack; the caller's struct is unchanged.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_color")]
        public static extern int YG(IntPtr A, ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Two text object handles by value. Which one is the source is fixed by the native export.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_copysettings_from")]
        public static extern int ZG(IntPtr A, IntPtr B);

        /// <summary>
        /// Measures the bytes in B and writes the width into C. B carries no length, like KG.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_textwidth")]
        public static extern int AH(IntPtr A, byte[] B, ref float C);

        /// <summary>
        /// Reads the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_get_flags")]
        public static extern int BH(IntPtr A, ref int B);

        /// <summary>
        /// Writes the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_textobj_set_flags")]
        public static extern int CH(IntPtr A, int B);

        /* Text */
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_textobj")]
        public static extern int DH(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Creates at index B and returns the new handle through C, so B also sets where it sits
        /// among the existing objects.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_create_textobj")]
        public static extern int EH(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Deletes by index; handles taken earlier through DH for that slot should not be reused.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_delete_textobj")]
        public static extern int FH(IntPtr A, int B);

        /// <summary>
        /// Reads the object count, which bounds B in DH and FH.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_textobjcount")]
        public static extern int GH(IntPtr A, ref int B);

        /// <summary>
        /// Alignment crosses as a raw int, not an enum.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_alignment")]
        public static extern int HH(IntPtr A, ref int B);

        /// <summary>
        /// Writes the alignment as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_set_alignment")]
        public static extern int IH(IntPtr A, int B);

        /// <summary>
        /// Pointer into native storage for the align point. PQ copies the value into a 2D struct
        /// instead.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_alignpointptr")]
        public static extern int JH(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Pointer form for the restrict point; RQ is the copying form.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_restrictpointptr")]
        public static extern int KH(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Reads the baseline into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_baseline")]
        public static extern int LH(IntPtr A, ref float B);

        /// <summary>
        /// Writes the baseline by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_set_baseline")]
        public static extern int MH(IntPtr A, float B);

        /// <summary>
        /// Copies settings between two text handles, the text-level counterpart of ZG.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_copysettings_from")]
        public static extern int NH(IntPtr A, IntPtr B);

        /* EasySurface */
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_init")]
        public static extern int OH(IntPtr A, int B, int C);

        /// <summary>
        /// Reads the m dimension into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_get_m")]
        public static extern int PH(IntPtr A, ref int B);

        /// <summary>
        /// Reads the n dimension into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_get_n")]
        public static extern int QH(IntPtr A, ref int B);

        /// <summary>
        /// Returns a pointer to the stored point at grid position (B, C); DR copies the value
        /// instead.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_get_pointptr")]
        public static extern int RH(IntPtr A, int B, int C, ref IntPtr D);

        /// <summary>
        /// Reads the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_get_flags")]
        public static extern int SH(IntPtr A, ref int B);

        /// <summary>
        /// Writes the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_set_flags")]
        public static extern int TH(IntPtr A, int B);

        /// <summary>
        /// Returns a mesh handle usable with WD, XD, YD and ZD.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_get_meshobj")]
        public static extern int UH(IntPtr A, ref IntPtr B);

        /* BezierCurve */
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_get_pointcount")]
        public static extern int VH(IntPtr A, ref int B);

        /// <summary>
        /// Appends a point passed by address; its index is the count before the call.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_add_point")]
        public static extern int WH(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Removes the point at index B; later points may shift down.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_remove_point")]
        public static extern int XH(IntPtr A, int B);

        /// <summary>
        /// Reads point B into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_get_point")]
        public static extern int YH(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorPoint3D C);

        /// <summary>
        /// Writes point B from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_set_point")]
        public static extern int ZH(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorPoint3D C);

        /// <summary>
        /// Reads the step count into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_get_stepcount")]
        public static extern int AI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the step count by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_set_stepcount")]
        public static extern int BI(IntPtr A, int B);

        /// <summary>
        /// Reads the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_get_flags")]
        public static extern int CI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_set_flags")]
        public static extern int DI(IntPtr A, int B);

        /// <summary>
        /// Reads the degree into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_get_degree")]
        public static extern int EI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the degree by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziercurve_set_degree")]
        public static extern int FI(IntPtr A, int B);

        /* NURBSCurve */
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_get_vertexcont")]
        public static extern int GI(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Returns a handle to the knot container.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_get_knotcont")]
        public static extern int HI(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Reads the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_get_flags")]
        public static extern int II(IntPtr A, ref int B);

        /// <summary>
        /// Writes the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_set_flags")]
        public static extern int JI(IntPtr A, int B);

        /// <summary>
        /// Reads the order into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_get_order")]
        public static extern int KI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the order by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_set_order")]
        public static extern int LI(IntPtr A, int B);

        /// <summary>
        /// Reads the step count into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_get_stepcount")]
        public static extern int MI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the step count by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBScurve_set_stepcount")]
        public static extern int NI(IntPtr A, int B);

        /* BezierSurface */
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_init")]
        public static extern int OI(IntPtr A, int B, int C, int D, int E);

        /// <summary>
        /// Inside YUD, an unqualified PI names this method rather than Math.PI, so code in this
        /// class that needs the constant has to qualify it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_m")]
        public static extern int PI(IntPtr A, ref int B);

        /// <summary>
        /// Reads the n dimension into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_n")]
        public static extern int QI(IntPtr A, ref int B);

        /// <summary>
        /// Reads the control point at (B, C) into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_point")]
        public static extern int RI(IntPtr A, int B, int C, ref ImageGear.Vector.ImGearVectorPoint3D D);

        /// <summary>
        /// Writes the control point at (B, C) from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_set_point")]
        public static extern int SI(IntPtr A, int B, int C, ref ImageGear.Vector.ImGearVectorPoint3D D);

        /// <summary>
        /// Reads the m degree into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_mdegree")]
        public static extern int TI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the m degree by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_set_mdegree")]
        public static extern int UI(IntPtr A, int B);

        /// <summary>
        /// Reads the n degree into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_ndegree")]
        public static extern int VI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the n degree by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_set_ndegree")]
        public static extern int WI(IntPtr A, int B);

        /// <summary>
        /// Reads the m step count into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_mstepcount")]
        public static extern int XI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the m step count by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_set_mstepcount")]
        public static extern int YI(IntPtr A, int B);

        /// <summary>
        /// Reads the n step count into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_nstepcount")]
        public static extern int ZI(IntPtr A, ref int B);

        /// <summary>
        /// Writes the n step count by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_set_nstepcount")]
        public static extern int AJ(IntPtr A, int B);

        /// <summary>
        /// Reads the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_flags")]
        public static extern int BJ(IntPtr A, ref int B);

        /// <summary>
        /// Writes the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_set_flags")]
        public static extern int CJ(IntPtr A, int B);

        /// <summary>
        /// Returns a mesh handle for the surface.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_beziersurface_get_meshobj")]
        public static extern int DJ(IntPtr A, ref IntPtr B);

        /* NURBSSurface */
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_init")]
        public static extern int EJ(IntPtr A, int B, int C, int D, int E);

        /// <summary>
        /// Reads the m dimension into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_m")]
        public static extern int FJ(IntPtr A, ref int B);

        /// <summary>
        /// Reads the n dimension into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_n")]
        public static extern int GJ(IntPtr A, ref int B);

        /// <summary>
        /// Uses ImGearVectorPoint3DEx rather than ImGearVectorPoint3D, so a plain 3D point cannot
        /// be passed here.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_point")]
        public static extern int HJ(IntPtr A, int B, int C, ref ImageGear.Vector.ImGearVectorPoint3DEx D);

        /// <summary>
        /// Writes a point through the Ex struct, passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_set_point")]
        public static extern int IJ(IntPtr A, int B, int C, ref ImageGear.Vector.ImGearVectorPoint3DEx D);

        /// <summary>
        /// Returns the knot container handle for the m direction.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_mknotcont")]
        public static extern int JJ(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Returns the knot container handle for the n direction.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_nknotcont")]
        public static extern int KJ(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Reads the m order into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_morder")]
        public static extern int LJ(IntPtr A, ref int B);

        /// <summary>
        /// Reads the n order into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_norder")]
        public static extern int MJ(IntPtr A, ref int B);

        /// <summary>
        /// Reads the m step count into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_mstepcount")]
        public static extern int NJ(IntPtr A, ref int B);

        /// <summary>
        /// Writes the m step count by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_set_mstepcount")]
        public static extern int OJ(IntPtr A, int B);

        /// <summary>
        /// Reads the n step count into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_nstepcount")]
        public static extern int PJ(IntPtr A, ref int B);

        /// <summary>
        /// Writes the n step count by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_set_nstepcount")]
        public static extern int QJ(IntPtr A, int B);

        /// <summary>
        /// Reads the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_flags")]
        public static extern int RJ(IntPtr A, ref int B);

        /// <summary>
        /// Writes the flags as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_set_flags")]
        public static extern int SJ(IntPtr A, int B);

        /// <summary>
        /// Returns a mesh handle for the surface.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_NURBSsurface_get_meshobj")]
        public static extern int TJ(IntPtr A, ref IntPtr B);

        /* Figure */
        [DllImport(A, EntryPoint = "i_IG_vect_figure_get_entitycont")]
        public static extern int UJ(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Reads the region count that bounds the int WJ takes.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_figure_get_regioncount")]
        public static extern int VJ(IntPtr A, ref int B);

        /// <summary>
        /// Takes a single int region index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_figure_set_region")]
        public static extern int WJ(IntPtr A, int B);

        /// <summary>
        /// Reads the fill mode enum through its underlying integer.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_figure_get_fillmode")]
        public static extern int XJ(IntPtr A, ref ImageGear.Vector.ImGearVectFillMode B);

        /// <summary>
        /// Writes the fill mode enum by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_figure_set_fillmode")]
        public static extern int YJ(IntPtr A, ImageGear.Vector.ImGearVectFillMode B);

        /* Raster */
        [DllImport(A, EntryPoint = "i_IG_vect_raster_init")]
        public static extern int ZJ(IntPtr A, int B, int C);

        /// <summary>
        /// Copies the file name into a caller buffer of C bytes.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_filename")]
        public static extern int AK(IntPtr A, byte[] B, int C);

        /// <summary>
        /// Sends the file name as raw bytes with no length; the caller chooses their encoding.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_filename")]
        public static extern int BK(IntPtr A, byte[] B);

        /// <summary>
        /// Reads the file format as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_fileformat")]
        public static extern int CK(IntPtr A, ref int B);

        /// <summary>
        /// Writes the file format as a raw int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_fileformat")]
        public static extern int DK(IntPtr A, int B);

        /// <summary>
        /// Reads the width into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_width")]
        public static extern int EK(IntPtr A, ref int B);

        /// <summary>
        /// Reads the height into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_height")]
        public static extern int FK(IntPtr A, ref int B);

        /// <summary>
        /// Reads the corner into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_lefttop")]
        public static extern int GK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Binds the same export and signature as UQ, so HK and UQ are two names for one native
        /// function.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_lefttop_value")]
        public static extern int HK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the right-top corner into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_righttop")]
        public static extern int IK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as WQ.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_righttop_value")]
        public static extern int JK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the right-bottom corner into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_rightbottom")]
        public static extern int KK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as AR.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_rightbottom_value")]
        public static extern int LK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the left-bottom corner into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_leftbottom")]
        public static extern int MK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as YQ.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_leftbottom_value")]
        public static extern int NK(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Returns a pointer to raster data through B. BR reads a single colour value instead.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_data")]
        public static extern int OK(IntPtr A, ref IntPtr B);

        /* Viewport */
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_vpminptr")]
        public static extern int PK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Pointer to the viewport maximum; JQ is the copying form.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_vpmaxptr")]
        public static extern int QK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Pointer to the view minimum; LQ is the copying form.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_viewminptr")]
        public static extern int RK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Pointer to the view maximum; NQ is the copying form.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_viewmaxptr")]
        public static extern int SK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Returns a rotation handle usable with U through Z.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_rotation")]
        public static extern int TK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Returns the content handle through B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_content")]
        public static extern int UK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Replaces the content with handle B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_set_content")]
        public static extern int VK(IntPtr A, IntPtr B);

        /// <summary>
        /// Returns a layer container handle for ZC through DD.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_layercont")]
        public static extern int WK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Returns the boundary handle through B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_boundary")]
        public static extern int XK(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Sets the boundary to handle B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_set_boundary")]
        public static extern int YK(IntPtr A, IntPtr B);

        /* Shell */
        [DllImport(A, EntryPoint = "i_IG_vect_shell_init")]
        public static extern int ZK(IntPtr A, int B, int[] C, int D);

        /// <summary>
        /// Reads the point count that bounds B in CL and DL.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_get_pointcount")]
        public static extern int AL(IntPtr A, ref int B);

        /// <summary>
        /// Reads the face index count that bounds B in EL.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_get_faceindexcount")]
        public static extern int BL(IntPtr A, ref int B);

        /// <summary>
        /// Reads point B into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_get_point")]
        public static extern int CL(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorPoint3D C);

        /// <summary>
        /// Writes point B from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_set_point")]
        public static extern int DL(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorPoint3D C);

        /// <summary>
        /// Reads face index entry B into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_get_faceindex")]
        public static extern int EL(IntPtr A, int B, ref int C);

        /// <summary>
        /// Reads the visibility of face B as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_get_facevisible")]
        public static extern int FL(IntPtr A, int B, ref int C);

        /// <summary>
        /// Writes the visibility of face B as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_set_facevisible")]
        public static extern int GL(IntPtr A, int B, int C);

        /// <summary>
        /// Reads edge visibility for index B as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_get_edgevisible")]
        public static extern int HL(IntPtr A, int B, ref int C);

        /// <summary>
        /// Writes edge visibility for index B as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_shell_set_edgevisible")]
        public static extern int IL(IntPtr A, int B, int C);

        /* Geom */
        [DllImport(A, EntryPoint = "i_IG_vect_geom_init")]
        public static extern int JL(IntPtr A, ImageGear.Vector.ImGearVectGeometryType B, int C, int D, int E, int F);

        /// <summary>
        /// Reads the geometry type enum.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_type")]
        public static extern int KL(IntPtr A, ref ImageGear.Vector.ImGearVectGeometryType B);

        /// <summary>
        /// Reads the point count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_pointcount")]
        public static extern int LL(IntPtr A, ref int B);

        /// <summary>
        /// Reads the colour alignment as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_coloralign")]
        public static extern int ML(IntPtr A, ref int B);

        /// <summary>
        /// Reads whether normals are used, as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_usenormals")]
        public static extern int NL(IntPtr A, ref int B);

        /// <summary>
        /// Reads whether colours are used, as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_usecolors")]
        public static extern int OL(IntPtr A, ref int B);

        /// <summary>
        /// The float array is pinned and written in place; the two ints travel with it by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_points")]
        public static extern int PL(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B, int C, int D);

        /// <summary>
        /// Reads from the caller's float array with the same two int arguments as PL.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_set_points")]
        public static extern int QL(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B, int C, int D);

        /// <summary>
        /// Normals use the same array shape as PL and QL.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_normals")]
        public static extern int RL(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B, int C, int D);

        /// <summary>
        /// Writes normals from the caller's float array.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_set_normals")]
        public static extern int SL(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B, int C, int D);

        /// <summary>
        /// Colours travel as bytes rather than floats, with the same two trailing ints.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_get_colors")]
        public static extern int TL(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] byte[] B, int C, int D);

        /// <summary>
        /// Writes colours from the caller's byte array.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_geom_set_colors")]
        public static extern int UL(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] byte[] B, int C, int D);

        /* View_Container */
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_content")]
        public static extern int VL(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Sets the view's content to handle B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_content")]
        public static extern int WL(IntPtr A, IntPtr B);

        /// <summary>
        /// Reads the bounds into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_minmax")]
        public static extern int XL(IntPtr A, ref ImageGear.Vector.ImGearVectorMinMax B);

        /// <summary>
        /// The setter passes the bounds by address rather than by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_minmax")]
        public static extern int YL(IntPtr A, ref ImageGear.Vector.ImGearVectorMinMax B);

        /// <summary>
        /// Reads the focus into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_focus")]
        public static extern int ZL(IntPtr A, ref float B);

        /// <summary>
        /// Writes the focus by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_focus")]
        public static extern int AM(IntPtr A, float B);

        /// <summary>
        /// Copies the view name into a caller buffer of C bytes.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_name")]
        public static extern int BM(IntPtr A, byte[] B, int C);

        /// <summary>
        /// Sends the name as raw bytes with no length.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_name")]
        public static extern int CM(IntPtr A, byte[] B);

        /// <summary>
        /// Default byte and float array marshalling already passes a pointer, so the missing
        /// MarshalAs does not change behaviour compared with the other matrix calls.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_matrix")]
        public static extern int DM(IntPtr A, float[] B);

        /// <summary>
        /// Writes the view matrix from the caller's array.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_matrix")]
        public static extern int EM(IntPtr A, float[] B);

        /// <summary>
        /// Uses ImGearVectorColor, not the Ex colour, so the two colour structs are not
        /// interchangeable here.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_bkcolor")]
        public static extern int FM(IntPtr A, ref ImageGear.Vector.ImGearVectorColor B);

        /// <summary>
        /// Passes the background colour by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_bkcolor")]
        public static extern int GM(IntPtr A, ImageGear.Vector.ImGearVectorColor B);

        /// <summary>
        /// Reads the hidden-layer display setting as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_displayhiddenlayers")]
        public static extern int HM(IntPtr A, ref int B);

        /// <summary>
        /// Writes the hidden-layer display setting as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_displayhiddenlayers")]
        public static extern int IM(IntPtr A, int B);

        /// <summary>
        /// Three floats by value, with no trailing int, unlike the entity move WE.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_move")]
        public static extern int JM(IntPtr A, float B, float C, float D);

        /// <summary>
        /// Three floats by value, the same shape as JM.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_scale")]
        public static extern int KM(IntPtr A, float B, float C, float D);

        /// <summary>
        /// An angle, an axis enum and an int. FR is the form with four floats.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_rotate")]
        public static extern int LM(IntPtr A, float B, ImageGear.Vector.ImGearVectDir C, int D);

        /// <summary>
        /// Passes the lighting switch as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_lighting_enable")]
        public static extern int MM(IntPtr A, int B);

        /// <summary>
        /// Reads the lighting state into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_lighting_is_enabled")]
        public static extern int NM(IntPtr A, ref int B);

        /// <summary>
        /// Reads the light count limit, which bounds B in PM.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_max_lights")]
        public static extern int OM(IntPtr A, ref int B);

        /// <summary>
        /// Returns the light at index B as a handle, usable with ED through VD.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_light")]
        public static extern int PM(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// The ambient colour is passed as a float array pointer, with no length.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_ambient_color")]
        public static extern int QM(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Reads the ambient colour into a preallocated float array.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_ambient_color")]
        public static extern int RM(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B);

        /// <summary>
        /// Reads the look point into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_lookpoint")]
        public static extern int SM(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the look point from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_lookpoint")]
        public static extern int TM(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Takes only the view handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_adjust")]
        public static extern int UM(IntPtr A);

        /// <summary>
        /// Uses out rather than ref, so the caller need not initialise the variable. The native
        /// side is still handed its address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_get_cullface")]
        public static extern int VM(IntPtr A, out ImageGear.Vector.ImGearVectCullFace B);

        /// <summary>
        /// Writes the cull face enum by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_set_cullface")]
        public static extern int WM(IntPtr A, ImageGear.Vector.ImGearVectCullFace B);

        /// <summary>
        /// Passes C together with a float input array and an int output array. Both arrays are
        /// pinned and must be sized by the caller.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_to_screen")]
        public static extern int XM(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] float[] B, int C, [MarshalAs(UnmanagedType.LPArray)] int[] D);

        /* Drawing */
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_viewcount")]
        public static extern int YM(IntPtr A, ref int B);

        /// <summary>
        /// Creates a view and returns its handle. The index is not returned; CN maps the handle to
        /// one.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_create_view")]
        public static extern int ZM(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Deletes by index, whereas IN deletes entities by handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_delete_view")]
        public static extern int AN(IntPtr A, int B);

        /// <summary>
        /// Returns the view at index B through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_view")]
        public static extern int BN(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Maps a view handle to its index; EN needs an index rather than a handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_viewindex")]
        public static extern int CN(IntPtr A, IntPtr B, ref int C);

        /// <summary>
        /// Returns the active view as a handle; GR gives its index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_activeview")]
        public static extern int DN(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Activates a view by index. A handle from ZM or DN first goes through CN to get one.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_set_activeview")]
        public static extern int EN(IntPtr A, int B);

        /// <summary>
        /// The name crosses as a temporary ANSI copy, and the new entity's handle comes back
        /// through D.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_create_entity")]
        public static extern int FN(IntPtr A, ImageGear.Vector.ImGearVectEntities B, [MarshalAs(UnmanagedType.LPStr)] string C, ref IntPtr D);

        /// <summary>
        /// Searches by name with an int argument C and writes the found index to D. D keeps its
        /// earlier value if the native side does not write it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_find_entityindex")]
        public static extern int GN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, int C, ref int D);

        /// <summary>
        /// Returns the entity at index B through C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_entity")]
        public static extern int HN(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Deletes by handle rather than by index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_delete_entity")]
        public static extern int IN(IntPtr A, IntPtr B);

        /// <summary>
        /// Reads the line type count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_linetypecount")]
        public static extern int JN(IntPtr A, ref int B);

        /// <summary>
        /// Reads the fill type count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_filltypecount")]
        public static extern int KN(IntPtr A, ref int B);

        /// <summary>
        /// Looks up a line type by an int and a float, returning its index in D.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_linetypeindex")]
        public static extern int LN(IntPtr A, int B, float C, ref int D);

        /// <summary>
        /// Returns the line type at index B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_linetype")]
        public static extern int MN(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Looks up a fill type by pattern enum and an int, returning its index in D.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_filltypeindex")]
        public static extern int NN(IntPtr A, ImageGear.Vector.ImGearVectFillPattern B, int C, ref int D);

        /// <summary>
        /// Returns the fill type at index B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_filltype")]
        public static extern int ON(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Looks up a hatch fill type by name, returning an index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_hatchfilltypeindex")]
        public static extern int PN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, ref int C);

        /// <summary>
        /// Returns an index, not a handle, despite the getter-style export name. ON turns it into a
        /// handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_gradientfilltype")]
        public static extern int QN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, ref int C);

        /// <summary>
        /// Creates a gradient fill type of kind B under name C and returns its index in D.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_create_gradientfilltype")]
        public static extern int RN(IntPtr A, ImageGear.Vector.ImGearVectGradientType B, [MarshalAs(UnmanagedType.LPStr)] string C, ref int D);

        /// <summary>
        /// Creates a layer from an ANSI name and returns its handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_create_layer")]
        public static extern int SN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, ref IntPtr C);

        /// <summary>
        /// Returns the layer at index B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_layer")]
        public static extern int TN(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Looks up a layer by name; C keeps its earlier value if the native side does not write
        /// it.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_find_layer")]
        public static extern int UN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, ref IntPtr C);

        /// <summary>
        /// Reads the layer count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_layercount")]
        public static extern int VN(IntPtr A, ref int B);

        /// <summary>
        /// The name and three ints go by value, and the font handle comes back through F.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_create_font")]
        public static extern int WN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, int C, int D, int E, ref IntPtr F);

        /// <summary>
        /// Same signature as WN, bound to a separate export.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_detect_font")]
        public static extern int XN(IntPtr A, [MarshalAs(UnmanagedType.LPStr)] string B, int C, int D, int E, ref IntPtr F);

        /// <summary>
        /// Returns the font at index B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_font")]
        public static extern int YN(IntPtr A, int B, ref IntPtr C);

        /// <summary>
        /// Reads the font count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_fontcount")]
        public static extern int ZN(IntPtr A, ref int B);

        /// <summary>
        /// Reads graphics settings into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_graphics")]
        public static extern int AO(IntPtr A, ref ImageGear.Vector.ImGearVectGraphics B);

        /// <summary>
        /// Passes the graphics struct by value, as a copy.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_set_graphics")]
        public static extern int BO(IntPtr A, ImageGear.Vector.ImGearVectGraphics B);

        /// <summary>
        /// Takes a second handle B and writes the result into C.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_actual_graphics")]
        public static extern int CO(IntPtr A, IntPtr B, ref ImageGear.Vector.ImGearVectGraphics C);

        /// <summary>
        /// Returns the drawing's content handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_content")]
        public static extern int DO(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Two ints by value and no output slot, so the result has to be fetched separately, for
        /// example through FO.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_find_selection")]
        public static extern int EO(IntPtr A, int B, int C);

        /// <summary>
        /// Returns the selection handle through B.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_selection")]
        public static extern int FO(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Reads the selection colour into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_selection_color")]
        public static extern int GO(IntPtr A, ref ImageGear.Vector.ImGearVectorColor B);

        /// <summary>
        /// Writes the selection colour by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_set_selection_color")]
        public static extern int HO(IntPtr A, ImageGear.Vector.ImGearVectorColor B);

        /// <summary>
        /// Reads the selection thickness into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_selection_thickness")]
        public static extern int IO(IntPtr A, ref float B);

        /// <summary>
        /// Writes the selection thickness by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_set_selection_thickness")]
        public static extern int JO(IntPtr A, float B);

        /// <summary>
        /// Unlike the byte[] getters, C is a raw pointer, so the caller must provide unmanaged
        /// memory of at least D bytes, for example from Marshal.AllocHGlobal, and free it
        /// afterwards.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_entityname")]
        public static extern int KO(IntPtr A, ImageGear.Vector.ImGearVectEntities B, IntPtr C, int D);

        /// <summary>
        /// Reads the transparency setting as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_transparency")]
        public static extern int LO(IntPtr A, ref int B);

        /// <summary>
        /// Writes the transparency setting as an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_set_transparency")]
        public static extern int MO(IntPtr A, int B);

        /// <summary>
        /// Both WUD arguments go by ref, so the native side gets their addresses and may change
        /// them. The last three arguments are single bytes.
        /// </summary>
        [DllImport(A, EntryPoint = "GPb_vect_data_draw")]
        public static extern int NO(IntPtr A, IntPtr B, IntPtr C, int D, ref WUD E, ref WUD F, int G, int H, byte I, byte J, byte K);

        /// <summary>
        /// The target byte buffer is pinned and written in place. Its required size depends on C, D
        /// and the other arguments, and the managed side does not check it.
        /// </summary>
        [DllImport(A, EntryPoint = "GPb_vect_data_draw_to_buffer")]
        public static extern int OO(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] byte[] B, int C, int D, ref WUD E, ref WUD F, int G, int H, byte I, byte J, byte K);

        /// <summary>
        /// Passes a CMD struct by address, which the native side can fill.
        /// </summary>
        [DllImport(A, EntryPoint = "OS_vect_data_to_dib_ex")]
        public static extern int PO(IntPtr A, ref CMD B);

        /// <summary>
        /// Returns a pointer directly instead of a status int, so there is no separate error code
        /// to check.
        /// </summary>
        [DllImport(A, EntryPoint = "GPb_vect_palette_get")]
        public static extern IntPtr QO(IntPtr A);

        /// <summary>
        /// The only internal binding here. The string crosses as a temporary ANSI copy.
        /// </summary>
        [DllImport(A, EntryPoint = "GPb_vect_set_license_info")]
        internal static extern int RO([MarshalAs(UnmanagedType.LPStr)] string A);

        /// <summary>
        /// Uses double, unlike the float-based transforms elsewhere. Two doubles come back through
        /// D and E.
        /// </summary>
        [DllImport(A, EntryPoint = "GPr_vect_data_rotate")]
        public static extern int SO(IntPtr A, double B, int C, ref double D, ref double E);

        /// <summary>
        /// Fills a caller-supplied XUD through its address.
        /// </summary>
        [DllImport(A, EntryPoint = "GPr_vect_data_crop")]
        public static extern int TO(IntPtr A, int B, int C, ref XUD D);

        /// <summary>
        /// Seven ints by value after the handle.
        /// </summary>
        [DllImport("igvect20nu.dll", EntryPoint = "GPr_vect_data_resize")]
        public static extern int UO(IntPtr A, int B, int C, int D, int E, int F, int G, int H);

        /// <summary>
        /// Takes only the data handle.
        /// </summary>
        [DllImport(A, EntryPoint = "GPb_vect_data_init")]
        public static extern int VO(IntPtr A);

        /// <summary>
        /// The entity colour setters take the colour by ref, so the native side reads the caller's
        /// struct through its address. The gradient and text setters take it by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_drawcolor")]
        public static extern int WO(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Writes the fill colour from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_fillcolor")]
        public static extern int XO(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Takes an index, such as one returned by LN.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_linetypeindex")]
        public static extern int YO(IntPtr A, int B);

        /// <summary>
        /// Takes an index, such as one returned by NN, PN, QN or RN.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_filltypeindex")]
        public static extern int ZO(IntPtr A, int B);

        /// <summary>
        /// Writes the line thickness as a float, by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_set_linethickness")]
        public static extern int AP(IntPtr A, float B);

        /// <summary>
        /// Reads the draw colour into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_drawcolor")]
        public static extern int BP(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Reads the fill colour into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_fillcolor")]
        public static extern int CP(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Reads the line type index into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_linetypeindex")]
        public static extern int DP(IntPtr A, ref int B);

        /// <summary>
        /// Reads the fill type index into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_filltypeindex")]
        public static extern int EP(IntPtr A, ref int B);

        /// <summary>
        /// Reads the line thickness into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_ent_get_linethickness")]
        public static extern int FP(IntPtr A, ref float B);

        /// <summary>
        /// Layer-level counterparts of the entity style calls WO through FP, with the same
        /// parameter shapes.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_drawcolor")]
        public static extern int GP(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Writes the layer fill colour from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_fillcolor")]
        public static extern int HP(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Writes the layer line type index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_linetypeindex")]
        public static extern int IP(IntPtr A, int B);

        /// <summary>
        /// Writes the layer fill type index.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_filltypeindex")]
        public static extern int JP(IntPtr A, int B);

        /// <summary>
        /// Writes the layer line thickness as a float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_linethickness")]
        public static extern int KP(IntPtr A, float B);

        /// <summary>
        /// Offset, scale and position are all 3D points passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_offset")]
        public static extern int LP(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the layer scale as a 3D point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_scale")]
        public static extern int MP(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the layer position as a 3D point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_set_position")]
        public static extern int NP(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the layer draw colour into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_drawcolor")]
        public static extern int OP(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Reads the layer fill colour into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_fillcolor")]
        public static extern int PP(IntPtr A, ref ImageGear.Vector.ImGearVectorColorEx B);

        /// <summary>
        /// Reads the layer line type index into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_linetypeindex")]
        public static extern int QP(IntPtr A, ref int B);

        /// <summary>
        /// Reads the layer fill type index into an int.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_filltypeindex")]
        public static extern int RP(IntPtr A, ref int B);

        /// <summary>
        /// Reads the layer line thickness into a caller float.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_linethickness")]
        public static extern int SP(IntPtr A, ref float B);

        /// <summary>
        /// Reads the layer offset into a 3D point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_offset")]
        public static extern int TP(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the layer scale into a 3D point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_scale")]
        public static extern int UP(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the layer position into a 3D point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_position")]
        public static extern int VP(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Returns a rotation handle usable with U through Z.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_get_rotation")]
        public static extern int WP(IntPtr A, ref IntPtr B);

        /// <summary>
        /// Layer-to-layer copy by handle, mirroring GE for entities.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_layer_copy_to")]
        public static extern int XP(IntPtr A, IntPtr B);

        /// <summary>
        /// Copies vertex B into the caller's struct, unlike KC, which returns a pointer into native
        /// storage.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_get_vertex_value")]
        public static extern int YP(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorVertex C);

        /// <summary>
        /// Writes vertex B from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_set_vertex_value")]
        public static extern int ZP(IntPtr A, int B, ref ImageGear.Vector.ImGearVectorVertex C);

        /// <summary>
        /// Returns an int through B rather than filling a vertex struct as JC does.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_create_vertex_ex1")]
        public static extern int AQ(IntPtr A, ref int B);

        /// <summary>
        /// Index-based form of PC.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_get_hidden_ex1")]
        public static extern int BQ(IntPtr A, int B, ref int C);

        /// <summary>
        /// Index-based form of QC.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_vertexcont_set_hidden_ex1")]
        public static extern int CQ(IntPtr A, int B, int C);

        /// <summary>
        /// Copying counterparts of LF and MF: the point is read into or written from a caller
        /// struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easyline_get_startpoint")]
        public static extern int DQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the start point from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easyline_set_startpoint")]
        public static extern int EQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the end point into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easyline_get_endpoint")]
        public static extern int FQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the end point from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easyline_set_endpoint")]
        public static extern int GQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Value forms of the viewport pointer getters PK through SK.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_vpmin")]
        public static extern int HQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the viewport minimum from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_set_vpmin")]
        public static extern int IQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the viewport maximum into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_vpmax")]
        public static extern int JQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the viewport maximum from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_set_vpmax")]
        public static extern int KQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the view minimum into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_viewmin")]
        public static extern int LQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the view minimum from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_set_viewmin")]
        public static extern int MQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the view maximum into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_get_viewmax")]
        public static extern int NQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Writes the view maximum from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_viewport_set_viewmax")]
        public static extern int OQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Uses a 2D point, while JH hands out a pointer to the same align point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_alignpoint")]
        public static extern int PQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Writes the align point from a 2D struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_set_alignpoint")]
        public static extern int QQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Reads the restrict point into a 2D struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_get_restrictpoint")]
        public static extern int RQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Writes the restrict point from a 2D struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_text_set_restrictpoint")]
        public static extern int SQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint2D B);

        /// <summary>
        /// Reads a corner into the caller's point. These getters bind the _value exports, while GK,
        /// IK, KK and MK bind the plain ones.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_lefttop_value")]
        public static extern int TQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as HK.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_lefttop_value")]
        public static extern int UQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the right-top corner value into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_righttop_value")]
        public static extern int VQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as JK.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_righttop_value")]
        public static extern int WQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the left-bottom corner value into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_leftbottom_value")]
        public static extern int XQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as NK.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_leftbottom_value")]
        public static extern int YQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads the right-bottom corner value into the caller's point.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_rightbottom_value")]
        public static extern int ZQ(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Same export and signature as LK.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_rightbottom_value")]
        public static extern int AR(IntPtr A, ref ImageGear.Vector.ImGearVectorPoint3D B);

        /// <summary>
        /// Reads a single ImGearVectorColor into the caller's struct.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_get_data_value")]
        public static extern int BR(IntPtr A, ref ImageGear.Vector.ImGearVectorColor B);

        /// <summary>
        /// Sends an array of colours with no length, so it must be at least as large as the native
        /// side reads, presumably the raster's pixel count.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_raster_set_data_value")]
        public static extern int CR(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] ImageGear.Vector.ImGearVectorColor[] B);

        /// <summary>
        /// Copying counterpart of RH for grid position (B, C).
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_get_point")]
        public static extern int DR(IntPtr A, int B, int C, ref ImageGear.Vector.ImGearVectorPoint3D D);

        /// <summary>
        /// Writes the point at (B, C) from a struct passed by address.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_easysurface_set_point")]
        public static extern int ER(IntPtr A, int B, int C, ref ImageGear.Vector.ImGearVectorPoint3D D);

        /// <summary>
        /// Four floats and an int by value, the extended form of LM.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_view_rotate_ex1")]
        public static extern int FR(IntPtr A, float B, float C, float D, float E, int F);

        /// <summary>
        /// Reads the active view as an index rather than a handle.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_activeviewindex")]
        public static extern int GR(IntPtr A, ref int B);

        /// <summary>
        /// Reads the units enum and a double scale through two ref slots.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_get_units")]
        public static extern int HR(IntPtr A, ref ImageGear.Vector.ImGearVectMeasurementUnits B, ref double C);

        /// <summary>
        /// Writes the units enum and the double by value.
        /// </summary>
        [DllImport(A, EntryPoint = "i_IG_vect_drwng_set_units")]
        public static extern int IR(IntPtr A, ImageGear.Vector.ImGearVectMeasurementUnits B, double C);

        /// <summary>
        /// Returns nothing, so no status reports failure. The bool E is marshalled as a 4-byte
        /// Win32 BOOL, not one byte.
        /// </summary>
        [DllImport(A, EntryPoint = "LimitSurfaceDepth_N")]
        public static extern void JR(IntPtr A, IntPtr B, IntPtr C, IntPtr D, bool E, IntPtr F, IntPtr G, IntPtr H, [MarshalAs(UnmanagedType.LPArray)] float[] I);

        [DllImport(A, EntryPoint = "SetSliceData_N")]
        public static extern void KR(ref VND A, IntPtr B, IntPtr C, IntPtr D, IntPtr E, IntPtr F, IntPtr G, IntPtr H, double I);

        /// <summary>
        /// The two bools L and M cross as 4-byte BOOLs. The int array and the five float arrays are
        /// pinned and read or written in place, so each must be allocated to the size the native
        /// side expects.
        /// </summary>
        [DllImport(A, EntryPoint = "GenerateTrianglesSlice_N")]
        public static extern void LR(IntPtr A, [MarshalAs(UnmanagedType.LPArray)] int[] B, IntPtr C, IntPtr D, IntPtr E, IntPtr F, ref VND G, ref VND H, ref VND I, ref VND J, double K, bool L, bool M, IntPtr N, IntPtr O, [MarshalAs(UnmanagedType.LPArray)] float[] P, [MarshalAs(UnmanagedType.LPArray)] float[] Q, [MarshalAs(UnmanagedType.LPArray)] float[] R, [MarshalAs(UnmanagedType.LPArray)] float[] S, [MarshalAs(UnmanagedType.LPArray)] float[] T);

        /// <summary>
        /// Four pointer-sized fields in declaration order, because C# structs default to sequential
        /// layout. The struct is 16 bytes in a 32-bit process and 32 bytes in a 64-bit one, and it
        /// reaches NO and OO by address.
        /// </summary>
        internal struct WUD
        {
            public IntPtr A;
            public IntPtr B;
            public IntPtr C;
            public IntPtr D;
        }//end

        /// <summary>
        /// Field-for-field the same layout as WUD but a distinct type, so TO accepts only XUD and
        /// NO and OO only WUD.
        /// </summary>
        internal struct XUD
        {
            public IntPtr A;
            public IntPtr B;
            public IntPtr C;
            public IntPtr D;
        }//end
        /// <summary>
        /// Static string set from JZD.B when YUD's static fields are first initialised. Field
        /// initialisers run in textual order, so this call runs before the two in C.
        /// </summary>
        internal static string B = JZD.B(27511);
        /// <summary>
        /// Static instance built from two JZD.B results, evaluated left to right after B is
        /// assigned.
        /// </summary>
        internal static US C = new US(JZD.B(28157), JZD.B(2048));
    }//end
}//end
