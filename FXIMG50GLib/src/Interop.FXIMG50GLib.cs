/*
 * Exposes a registered COM object as a managed class: creating FXImageClass asks COM for the
 * coclass whose GUID is given in the attributes, and each method call is passed on to that object,
 * so none of the methods has a managed body. Arguments cross the boundary as 16-bit shorts,
 * VARIANT_BOOL booleans, BSTR strings, or VARIANT-wrapped objects for the optional and loosely
 * typed values. The class also names an event source interface so that .NET handlers can subscribe
 * to events the object raises. MousePointerConstants supplies named integer values: a contiguous
 * run from 0 to 43 and a separate value of 99.
 */
namespace FXIMG50GLib
{
    using System.Runtime.InteropServices;
    
    
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("918E6E46-F23A-11D0-901E-0020AF7543C2")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(38)))]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("FXIMG50GLib._DFximg50gEvents\0\0")]
    public partial class FXImageClass : _DFximg50g, FXImage, _DFximg50gEvents_Event
    {
        
        /// <summary>
        /// DispId -550 is the standard OLE DISPID_REFRESH, so containers that call the stock
        /// refresh method by its well-known id reach this member. InternalCall tells the runtime to
        /// supply the body, which on a ComImport class forwards the call to the underlying COM
        /// object; the same holds for every extern method below.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-550)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// DispId -515 is the standard DISPID_HWND. The handle comes back as a 32-bit int, and
        /// ComAliasName only records the type-library name OLE_HANDLE without changing marshaling,
        /// so a caller passing it to Win32 APIs wraps it, for example new IntPtr(value).
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-515)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("StdType.OLE_HANDLE")]
        public virtual extern int hWnd();
        
        /// <summary>
        /// The custom members use a sequential dispatch-id run from 119 to 156. Late-bound callers
        /// find a member by this number rather than by its name, so each DispId here has to stay
        /// equal to the one the COM object publishes or calls land on a different member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(119)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Paint();
        
        /// <summary>
        /// A bool parameter on a COM method marshals as VARIANT_BOOL by default, so true reaches
        /// the object as -1 and false as 0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(120)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void UpdatePalette(bool Redraw);
        
        /// <summary>
        /// PauseEffect, ResumeEffect and AbortEffect take no arguments and return nothing, so the
        /// caller gets no result telling whether an effect was running; any effect state is held
        /// inside the COM object, not in this class.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(121)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void PauseEffect();
        
        [System.Runtime.InteropServices.DispIdAttribute(122)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ResumeEffect();
        
        [System.Runtime.InteropServices.DispIdAttribute(123)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AbortEffect();
        
        /// <summary>
        /// Unlike most object parameters here, pHotdata has no Optional attribute, so a value must
        /// be passed; UnmanagedType.Struct on an object makes it a VARIANT, and a C# null becomes
        /// an empty VARIANT (VT_EMPTY).
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(124)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void HResource([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object pHotdata);
        
        /// <summary>
        /// The wrapper holds no fields, so nothing on the managed side records whether Lock has
        /// been called or checks that each Lock is followed by UnLock; keeping that order is up to
        /// the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(125)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Lock();
        
        [System.Runtime.InteropServices.DispIdAttribute(126)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void UnLock();
        
        /// <summary>
        /// Style is required, while Width, Color1 and Color2 are optional VARIANTs. A C# caller may
        /// omit them, and the compiler then passes Type.Missing, which marshals as VT_ERROR
        /// carrying DISP_E_PARAMNOTFOUND, the usual COM signal for an absent argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(127)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetOuterBevel(short Style, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Width, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// Same shape as SetOuterBevel; the two differ only by DispId 128 versus 127, so swapping
        /// those attribute values would silently swap what the two calls do.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(128)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetInnerBevel(short Style, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Width, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// Width is a short, so it must lie in -32768..32767 and an int variable needs an explicit
        /// cast to be passed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(129)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetBorder(short Width, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Because Delay and Grain are typed object, the VARIANT type the COM side sees follows the
        /// boxed value: passing 5 sends VT_I4, while passing (short)5 sends VT_I2.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(130)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetEffect(short Effect, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// One required short and five optional VARIANTs; to set only Grain, a C# caller can use
        /// the named argument Grain: value, and the four optional arguments before it are sent as
        /// Type.Missing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(131)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetDissolve(short Mode, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect1, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect2, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object DEffect3, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// Same argument layout as SetEffect, with Delay and Grain again boxed into VARIANTs whose
        /// type follows the value passed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(132)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTranEffect(short Effect, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Delay, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Grain);
        
        /// <summary>
        /// Enabled is required and marshals as VARIANT_BOOL; Style, BColor, FColor and TOnly may
        /// each be omitted and then arrive as missing-argument VARIANTs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(133)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTransition(bool Enabled, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Style, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object BColor, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object FColor, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object TOnly);
        
        /// <summary>
        /// Style is a required short; Steps, Color1 and Color2 are optional and travel as VARIANTs
        /// of whatever type the caller boxes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(134)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetTranGradient(short Style, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Steps, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color1, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color2);
        
        /// <summary>
        /// X and Y are shorts, so loop counters of type int must be cast; under unchecked
        /// arithmetic (short)40000 wraps to -25536, so coordinates above 32767 cannot be expressed.
        /// The pixel value comes back as a plain 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(135)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int GetImagePixel(short X, short Y);
        
        /// <summary>
        /// Color has no Optional attribute here, unlike the Color arguments of the drawing methods,
        /// so every call must supply it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(136)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetImagePixel(short X, short Y, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// DeletePicture and DeleteHotspots take no arguments and return nothing, so a caller
        /// cannot tell from the call whether anything was removed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(137)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeletePicture();
        
        [System.Runtime.InteropServices.DispIdAttribute(138)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeleteHotspots();
        
        /// <summary>
        /// The two corners and ID are shorts; Name is copied into a newly allocated BSTR for the
        /// call and that BSTR is freed afterwards, and a null string is passed as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(139)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AddHotspot(short X1, short Y1, short X2, short Y2, short ID, [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Flag marshals as VARIANT_BOOL; Color may be omitted and then reaches the object as a
        /// missing-argument VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(140)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetPictureTransparent(bool Flag, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// The two end points are required shorts; Color, Box and Fill are optional VARIANTs, so a
        /// plain line call can pass only the four coordinates.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(141)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawLine(short X1, short Y1, short X2, short Y2, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Box, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Fill);
        
        /// <summary>
        /// Centre and radius are required shorts; Color and Aspect are optional and their VARIANT
        /// type follows whatever value is boxed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(142)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawCircle(short X, short Y, short Radius, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Aspect);
        
        /// <summary>
        /// Eight required shorts give four points in X, Y order; only Color may be left out.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(143)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawCurve(short X1, short Y1, short X2, short Y2, short X3, short Y3, short X4, short Y4, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// The signature accepts two to six coordinate pairs: the first two points are required
        /// shorts and points three to six are optional VARIANTs. Nothing on the managed side checks
        /// that an X is passed together with its matching Y.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(144)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawPolygon(short X1, short Y1, short X2, short Y2, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object X3, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Y3, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object X4, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Y4, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object X5, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Y5, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object X6, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Y6, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Both corners and RoundW and RoundH are required shorts; only Color is optional.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(145)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawRoundRect(short X1, short Y1, short X2, short Y2, short RoundW, short RoundH, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Angles travel as shorts, so each is limited to -32768..32767 before the COM object
        /// interprets it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(146)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawArc(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// Same argument layout as DrawArc, with only the DispId differing, so the two calls are
        /// told apart solely by 147 versus 146.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(147)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DrawPie(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object Color);
        
        /// <summary>
        /// CaptureNow, ExportResize, CaptureToPicture, DeleteCapture and ExportAspect take no
        /// arguments and return nothing; any capture state they share lives inside the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(148)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void CaptureNow();
        
        [System.Runtime.InteropServices.DispIdAttribute(149)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ExportResize();
        
        [System.Runtime.InteropServices.DispIdAttribute(150)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void CaptureToPicture();
        
        [System.Runtime.InteropServices.DispIdAttribute(151)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void DeleteCapture();
        
        [System.Runtime.InteropServices.DispIdAttribute(152)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void ExportAspect();
        
        /// <summary>
        /// Width and Height are shorts, so sizes above 32767 cannot be passed without wrapping to
        /// negative values.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(153)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetSize(short Width, short Height);
        
        /// <summary>
        /// X and Y are 16-bit, so an int position needs an explicit cast such as (short)x.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(154)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetXY(short X, short Y);
        
        /// <summary>
        /// Mode is sent as VARIANT_BOOL, -1 for true and 0 for false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(155)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetVisible(bool Mode);
        
        /// <summary>
        /// Because pBlobData is passed by ref as a BSTR, the string is converted to a BSTR on the
        /// way in and the BSTR present on return is read back into the caller's variable, so that
        /// variable may hold different text afterwards. BlobSize is a separate argument and is not
        /// derived from the string's length here, so the caller must supply it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(156)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LoadBlob([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string pBlobData, int BlobSize);
        
        /// <summary>
        /// DispId -552 is the standard OLE DISPID_ABOUTBOX, the id containers use to show a
        /// control's about dialog.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(-552)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }
    
    /// <summary>
    /// The underlying type is int. Named values run without gaps from 0 to 43 and then jump to 99,
    /// so Enum.IsDefined returns false for 44 through 98, although casting such an int to this type
    /// still compiles and yields an unnamed value.
    /// </summary>
    public enum MousePointerConstants
    {
        
        /// <summary>
        /// Being zero, this is also default(MousePointerConstants), the value a new field or array
        /// element of this type holds until it is assigned.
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
        /// MP_SizeAll at 43 closes the contiguous run; a range check of 0..43 accepts every named
        /// member except MP_Custom.
        /// </summary>
        MP_SizeAll = 43,
        
        /// <summary>
        /// MP_Custom stands apart at 99, outside the 0..43 run, so code that bounds-checks pointer
        /// values must allow this one value separately.
        /// </summary>
        MP_Custom = 99,
    }
}
