/*
 * Gives .NET code a typed handle on a COM control. The GUID on the class is the CLSID, so
 * constructing the class creates the registered COM object, and creation fails with a COMException
 * if that class is not registered on the machine. No extern member has a managed body: the runtime
 * forwards each call to the COM object, marshalling strings as BSTR, bool as VARIANT_BOOL and
 * object parameters as VARIANT, while the DispId on each member fixes the dispatch number it binds
 * to. Events come back through the source interface named in ComSourceInterfaces, whose string is
 * a null-separated list ended by a double null. The cursor enum holds the numeric codes that cross
 * the boundary, so its values must stay as written.
 */
namespace FXRTX50GLib
{
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("FXRTX50GLib._DFxrtx50gEvents\0\0")]
    [global::System.Runtime.InteropServices.GuidAttribute("479F4826-E7F1-11D0-901E-0020AF7543C2")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute((short)(38))]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public partial class FXRtextClass : FXRTX50GLib._DFxrtx50g, FXRtext, FXRTX50GLib._DFxrtx50gEvents_Event
    {
        
        // Methods and properties implementing the interface
        // _DFxrtx50g.
        
        [global::System.Runtime.InteropServices.DispIdAttribute(-550)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// -515 is the standard OLE dispatch ID for a control's window handle, so a container that
        /// asks for that stock member by number reaches this one. ComAliasName only records the
        /// type library's OLE_HANDLE alias and does not change marshalling. The value still comes
        /// back as a plain 32-bit int, so wrap it with new IntPtr(value) before handing it to APIs
        /// that take a handle.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-515)]
        [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("StdType.OLE_HANDLE")]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int hWnd();
        
        /// <summary>
        /// DispIds run from 137 through 180, one per method in declaration order. Each must equal
        /// the number the control's type library gives that member, because late-bound IDispatch
        /// calls are matched by DispId, not by name. Renaming a method here is harmless to
        /// dispatch, but changing a number sends calls to a different member.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(137)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Paint();
        
        /// <summary>
        /// Redraw is marshalled as a VARIANT_BOOL, so true reaches the control as -1 and false as
        /// 0, not as 1 and 0.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(138)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void UpdatePalette(bool Redraw);
        
        /// <summary>
        /// Takes no arguments and returns nothing. The class holds no fields, so any effect state
        /// this call changes lives inside the COM object, and there is nothing on the managed side
        /// to reset or inspect.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(139)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void PauseEffect();
        
        /// <summary>
        /// Declared at DispId 140, right after PauseEffect at 139. Neither declaration records
        /// whether a pause is in force, so the managed side cannot tell which of the two was called
        /// last.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(140)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ResumeEffect();
        
        /// <summary>
        /// Parameterless like the other effect controls. The only link between this member and the
        /// control's behaviour is DispId 141, so keep that number intact when editing nearby
        /// declarations.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(141)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AbortEffect();
        
        /// <summary>
        /// Takes nothing and returns nothing. Whatever it builds stays inside the COM object, and
        /// no handle or result comes back to the caller.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(142)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Compose();
        
        /// <summary>
        /// Parameterless call at DispId 143. Because it returns void, the caller gets no
        /// confirmation back beyond the call completing or throwing.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(143)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeleteCompose();
        
        /// <summary>
        /// Parameterless and void, so it takes no destination argument of any kind. Whatever it
        /// produces is decided entirely inside the control.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(144)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ExportCompose();
        
        /// <summary>
        /// The class keeps no count of Lock calls. Nothing on the managed side tracks them or pairs
        /// them with UnLock, so if a caller nests or balances the two, it has to do so itself.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(145)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Lock();
        
        /// <summary>
        /// Matches Lock only by name. The two are bound solely through their own DispIds, 146 and
        /// 145.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(146)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void UnLock();
        
        /// <summary>
        /// Name is required and goes as a BSTR, and a null string becomes a null BSTR. The five
        /// optional arguments are VARIANTs, so their boxed type travels with them: passing 12 sends
        /// VT_I4 12, passing (short)12 sends VT_I2 12, and passing true sends VT_BOOL -1. Leaving
        /// an argument out sends Type.Missing, which marshals as a not-found error VARIANT. This is
        /// not the same as passing null, which sends VT_EMPTY.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(147)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetFontType([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Name, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Size, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Bold, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Italic, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Underline, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Strikethru);
        
        /// <summary>
        /// Style is a required 16-bit short, while Width, Color1 and Color2 are optional VARIANTs.
        /// An int such as 255 passed as a color goes as VT_I4 255. How that number is read is
        /// decided by the control, not by this declaration.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(148)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetOuterBevel(short Style, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Width, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// Has exactly the same parameter shape as SetOuterBevel. Only DispId 149 against 148
        /// separates the two, so swapping those numbers would swap what the two methods do.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(149)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetInnerBevel(short Style, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Width, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// Width is 16-bit. An int variable holding 40000, cast to short in C#'s default unchecked
        /// context, wraps to -25536 (40000 - 65536), so clamp to 32767 before the cast. Color is an
        /// optional VARIANT.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(150)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetBorder(short Width, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Only Style is required, and the seven arguments after it are optional and positional. To
        /// set OutlineColor alone, use a named argument (OutlineColor: value) or pass Type.Missing
        /// in each earlier slot. Passing null in those slots would send VT_EMPTY values instead of
        /// leaving them out.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(151)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Set3DFont(short Style, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object BlockSize, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DropX, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DropY, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object ShadowColor, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object OutlineColor, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color3D1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color3D2);
        
        /// <summary>
        /// Effect is a required short, and Delay and Grain are optional VARIANTs. A double such as
        /// 1.5 passed for Delay arrives as VT_R8 1.5, while the int 1 arrives as VT_I4 1; the
        /// control sees which type was sent.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(152)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetEffect(short Effect, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// Mode is required, followed by three DEffect slots, then Delay and Grain, all optional.
        /// This is the same list SetTranDissolve takes, and only the DispIds, 153 and 155, tell the
        /// two apart.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(153)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetDissolve(short Mode, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect2, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect3, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// Same parameter list as SetEffect, a required short plus two optional VARIANTs. Only
        /// DispId 154 binds it to its own member in the control.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(154)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTranEffect(short Effect, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// Mirrors SetDissolve argument for argument. Because every argument after Mode is
        /// optional, a call with just Mode is valid here and sends Type.Missing for the other five.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(155)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTranDissolve(short Mode, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect2, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect3, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// Enabled is the only required argument and goes as a VARIANT_BOOL. The other four are
        /// VARIANTs, so their types differ by what is passed: true for TOnly sends VT_BOOL -1,
        /// while 1 sends VT_I4 1, and the control receives the type along with the value.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(156)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTransition(bool Enabled, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Style, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object BColor, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object FColor, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object TOnly);
        
        /// <summary>
        /// Style is a required short, and Steps, Color1 and Color2 are optional VARIANTs. A long
        /// such as 10L sends VT_I8, not VT_I4, so pass an int when a 32-bit value is meant.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(157)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetGradient(short Style, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Steps, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// Same shape as SetGradient; DispId 158 against 157 is the only thing that routes a call
        /// to one member rather than the other.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(158)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTranGradient(short Style, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Steps, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// Two points are given as four required shorts, so no coordinate outside -32768 to 32767
        /// can be expressed. Color, Box and Fill are optional VARIANTs that may each be left out on
        /// its own by naming the ones that are passed.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(159)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawLine(short X1, short Y1, short X2, short Y2, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Box, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Fill);
        
        /// <summary>
        /// X, Y and Radius are required shorts. Aspect is an optional VARIANT, so a fractional
        /// ratio survives: 0.5 is sent as VT_R8 0.5, whereas a short parameter would have forced it
        /// to an integer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(160)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawCircle(short X, short Y, short Radius, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Aspect);
        
        /// <summary>
        /// All eight coordinates, four points, are required shorts and none can be omitted, unlike
        /// the later points of DrawPolygon. Only Color is optional.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(161)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawCurve(short X1, short Y1, short X2, short Y2, short X3, short Y3, short X4, short Y4, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// The first two points are required shorts, and points three to six are optional VARIANTs,
        /// so one call carries at most six vertices. For a triangle, pass X3 and Y3 and omit the
        /// rest. An int literal such as X3: 50 goes as VT_I4 50, while (short)50 goes as VT_I2 50.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(162)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawPolygon(short X1, short Y1, short X2, short Y2, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object X3, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Y3, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object X4, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Y4, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object X5, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Y5, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object X6, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Y6, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Returns the value as an int straight from the control. SetPixelColor takes its color as
        /// a VARIANT, so a value read here can be passed back unchanged and travels as VT_I4.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(163)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int GetPixelColor(short X, short Y);
        
        /// <summary>
        /// Unlike the drawing methods, Color here has no Optional attribute, so every call must
        /// supply it. Passing null sends VT_EMPTY rather than omitting the argument.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(164)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetPixelColor(short X, short Y, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Six required shorts come before the optional Color. All are positional, so arguments
        /// must follow the order X1, Y1, X2, Y2, RoundW, RoundH unless they are named.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(165)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawRoundRect(short X1, short Y1, short X2, short Y2, short RoundW, short RoundH, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Angles are shorts, so fractional degrees must be converted before the call. A cast
        /// truncates toward zero, so 45.6 becomes 45 and -45.6 becomes -45; use Math.Round first if
        /// the nearest value is wanted.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(166)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawArc(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// The parameter list is identical to DrawArc's, and only DispId 167 against 166 separates
        /// them. The same 16-bit limits apply to all six numeric arguments.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(167)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawPie(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Parameterless and void. The class holds no picture reference of its own, so nothing on
        /// the managed side needs releasing alongside this call.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(168)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeletePicture();
        
        /// <summary>
        /// Takes no arguments, so it works only from state the control already holds. DispId 169
        /// binds it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(169)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ReCompose();
        
        /// <summary>
        /// Parameterless, like Compose. The two are distinguished only by DispIds 170 and 142.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(170)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ComposeTransparent();
        
        /// <summary>
        /// Parameterless companion to ComposeTransparent at DispId 171. No result is returned.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(171)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ReComposeTransparent();
        
        /// <summary>
        /// Both coordinates are required 16-bit shorts. Values from int arithmetic need an explicit
        /// cast, which wraps silently outside -32768 to 32767.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(172)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTextPos(short X, short Y);
        
        /// <summary>
        /// Same two-short shape as SetTextPos. Only DispId 173 routes it to its own member.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(173)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetPicturePos(short X, short Y);
        
        /// <summary>
        /// Flag goes as a VARIANT_BOOL (-1 or 0). Color is an optional VARIANT and can be left out
        /// when only Flag is being changed.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(174)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetPictureTransparent(bool Flag, [global::System.Runtime.InteropServices.OptionalAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Takes two required shorts, just like the other position setters at 172 and 173. DispId
        /// 175 is what makes it distinct from them.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(175)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetEffectPos(short X, short Y);
        
        /// <summary>
        /// Filename is handed over as a BSTR with no checking on the managed side. Any failure to
        /// use the path arises inside the control and surfaces through the call.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(176)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SaveControl([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Filename);
        
        /// <summary>
        /// Takes nothing and returns nothing. Whatever it captures stays in the COM object and is
        /// not returned to the caller.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(177)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void CaptureNow();
        
        /// <summary>
        /// Width and Height are required shorts, so sizes above 32767 cannot be passed. Compute
        /// them as int and clamp before casting.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(178)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetSize(short Width, short Height);
        
        /// <summary>
        /// Two required shorts, the same shape as SetSize. Each method reaches its own member only
        /// through its DispId, 179 here against 178.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(179)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetXY(short X, short Y);
        
        /// <summary>
        /// Mode is sent as a VARIANT_BOOL, so false arrives as 0 and true as -1.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(180)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetVisible(bool Mode);
        
        /// <summary>
        /// -552 is the standard OLE dispatch ID for a control's About box, so a container's stock
        /// About command reaches this member by number whatever the method is named.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(-552)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// A plain int-backed enum. Values 0 to 43 are contiguous, then 99. Casting any int to it
    /// succeeds, so (MousePointerConstants)50 is accepted even though no member has that value;
    /// check with Enum.IsDefined when the number comes from outside.
    /// </summary>
    public enum MousePointerConstants
    {
        
        /// <summary>
        /// Zero is also default(MousePointerConstants), so an unassigned field or array element of
        /// this type reads as MP_Default.
        /// </summary>
        MP_Default = 0,
        
        MP_Arrow = 1,
        
        MP_Cross = 2,
        
        MP_IBeam = 3,
        
        MP_Icon = 4,
        
        MP_Size = 5,
        
        MP_SizeNESW = 6,
        
        MP_SizeNS = 7,
        
        MP_SizeNWSE = 8,
        
        MP_SizeEW = 9,
        
        MP_UpArrow = 10,
        
        MP_Hourglass = 11,
        
        MP_Boy = 12,
        
        MP_Brush = 13,
        
        MP_ButtonPush = 14,
        
        MP_Clock = 15,
        
        MP_CupHand1 = 16,
        
        MP_CupHand2 = 17,
        
        MP_Girl = 18,
        
        MP_Hand1 = 19,
        
        MP_Hand2 = 20,
        
        MP_Hand3 = 21,
        
        MP_Hand4 = 22,
        
        MP_Hand5 = 23,
        
        MP_Hand6 = 24,
        
        MP_Hand7 = 25,
        
        MP_Help1 = 26,
        
        MP_Help2 = 27,
        
        MP_Key = 28,
        
        MP_Lightning = 29,
        
        MP_Magnify = 30,
        
        MP_Mouse = 31,
        
        MP_NoDrop1 = 32,
        
        MP_NoDrop2 = 33,
        
        MP_NoDrop3 = 34,
        
        MP_Pencil1 = 35,
        
        MP_Pencil2 = 36,
        
        MP_Phone = 37,
        
        MP_Question1 = 38,
        
        MP_Question2 = 39,
        
        MP_Wand = 40,
        
        MP_ArrowHourglass = 41,
        
        MP_ArrowQuestion = 42,
        
        /// <summary>
        /// This is the highest value in the contiguous run. A loop over 0 to 43 visits every
        /// built-in cursor but never reaches MP_Custom.
        /// </summary>
        MP_SizeAll = 43,
        
        /// <summary>
        /// 99 sits apart from the 0 to 43 run, leaving 44 to 98 without names. Code that treats
        /// values above MP_SizeAll as invalid would wrongly reject this one.
        /// </summary>
        MP_Custom = 99,
    }
}
