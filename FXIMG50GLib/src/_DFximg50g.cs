/*
 * Declares the managed view of an ActiveX image control. _DFximg50g is the dispatch interface of
 * its methods and _DFximg50gEvents the dispatch interface of its events; one delegate type per
 * event and enums of named numeric constants go with them. Every call goes through IDispatch using
 * the DispId on each member, so the numbers, not the order of declaration, pick the control's
 * member, and they must match the control's own type library. The negative DispIds are the
 * standard OLE stock members. Every enum member carries an explicit number, counting up from 0
 * with no gaps.
 */
namespace FXIMG50GLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this Guid binds the interface to a dispatch interface defined by the control,
    /// not a new one. FHidden hides it in the type library. Because it is IDispatch-only, no vtable
    /// layout is involved and each call is sent by the member's DispId.
    /// </summary>
    [ComImport()]
    [Guid("918E6E44-F23A-11D0-901E-0020AF7543C2")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DFximg50g {
        
        /// <summary>
        /// -550 is the standard stock DISPID_REFRESH, so tools that ask for the stock refresh reach
        /// this member.
        /// </summary>
        [DispId(-550)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Refresh();
        
        /// <summary>
        /// -515 is the stock DISPID_HWND. It is declared as a method, not a property, and returns
        /// the control's window handle as a 32-bit int under the OLE_HANDLE alias.
        /// </summary>
        [DispId(-515)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: ComAliasName("StdType.OLE_HANDLE")]
        int hWnd();
        
        /// <summary>
        /// The custom DispIds run from 119 through 156 in declaration order with no gaps. A new
        /// member must use the number the control assigns, not simply the next free one.
        /// </summary>
        [DispId(119)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Paint();
        
        /// <summary>
        /// VariantBool marshals the flag as a VARIANT_BOOL, where true travels as -1 and false as
        /// 0, the form that dispatch calls expect.
        /// </summary>
        [DispId(120)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UpdatePalette([MarshalAs(UnmanagedType.VariantBool)] bool Redraw);
        
        /// <summary>
        /// PauseEffect, ResumeEffect and AbortEffect (DispIds 121 to 123) take no arguments and
        /// return nothing, so the caller passes nothing to say which effect they act on.
        /// </summary>
        [DispId(121)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PauseEffect();
        
        [DispId(122)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ResumeEffect();
        
        [DispId(123)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AbortEffect();
        
        /// <summary>
        /// UnmanagedType.Struct on an object marshals it as a VARIANT. Unlike most VARIANT
        /// parameters here, this one has no Optional attribute, so callers must supply a value.
        /// </summary>
        [DispId(124)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void HResource([MarshalAs(UnmanagedType.Struct)] object pHotdata);
        
        [DispId(125)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Lock();
        
        [DispId(126)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void UnLock();
        
        /// <summary>
        /// Style is a required 16-bit short, while Width and the two colors are Optional VARIANTs
        /// that C# callers may leave out. In marks them as flowing only into the control.
        /// </summary>
        [DispId(127)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetOuterBevel(short Style, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Width, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color1, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color2);
        
        /// <summary>
        /// Same shape as SetOuterBevel but sent as DispId 128. Because the DispId picks the target,
        /// swapping the two declarations would not swap their behavior.
        /// </summary>
        [DispId(128)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetInnerBevel(short Style, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Width, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color1, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color2);
        
        /// <summary>
        /// Width is a required short and Color an optional VARIANT, so a border width can be set
        /// without naming a color.
        /// </summary>
        [DispId(129)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetBorder(short Width, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        /// <summary>
        /// SetEffect and SetTranEffect (DispId 132) share the exact signature of a short plus
        /// optional Delay and Grain, and are told apart only by DispId.
        /// </summary>
        [DispId(130)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetEffect(short Effect, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Delay, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Grain);
        
        /// <summary>
        /// Mode is required and up to five optional VARIANTs follow. Arguments are positional, so
        /// to pass Delay without the three DEffect values, a C# caller uses named arguments or
        /// passes Type.Missing in the gaps.
        /// </summary>
        [DispId(131)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetDissolve(short Mode, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object DEffect1, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object DEffect2, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object DEffect3, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Delay, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Grain);
        
        [DispId(132)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetTranEffect(short Effect, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Delay, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Grain);
        
        /// <summary>
        /// Enabled is a required VARIANT_BOOL. Style, BColor, FColor and TOnly are all optional
        /// VARIANTs, so a call with only Enabled is valid.
        /// </summary>
        [DispId(133)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetTransition([MarshalAs(UnmanagedType.VariantBool)] bool Enabled, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Style, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object BColor, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object FColor, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object TOnly);
        
        /// <summary>
        /// Style is a required short, and Steps and both colors are optional VARIANTs, so their
        /// types are not checked on the C# side.
        /// </summary>
        [DispId(134)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetTranGradient(short Style, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Steps, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color1, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color2);
        
        /// <summary>
        /// X and Y are shorts, so only coordinates from -32768 to 32767 can be expressed. The
        /// 32-bit int result comes back directly as the method's value.
        /// </summary>
        [DispId(135)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetImagePixel(short X, short Y);
        
        /// <summary>
        /// Color is a VARIANT without Optional, so every call must supply it, unlike the optional
        /// colors elsewhere in this interface.
        /// </summary>
        [DispId(136)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetImagePixel(short X, short Y, [MarshalAs(UnmanagedType.Struct)] [In] object Color);
        
        /// <summary>
        /// DeletePicture and DeleteHotspots take no arguments.
        /// </summary>
        [DispId(137)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DeletePicture();
        
        [DispId(138)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DeleteHotspots();
        
        /// <summary>
        /// All six parameters are required. The two corners and ID are shorts, and Name is
        /// marshaled as a BSTR, so a null string reaches the control as a null BSTR.
        /// </summary>
        [DispId(139)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddHotspot(short X1, short Y1, short X2, short Y2, short ID, [MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        /// Flag is a required VARIANT_BOOL and Color an optional VARIANT, so transparency can be
        /// switched without naming a color.
        /// </summary>
        [DispId(140)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPictureTransparent([MarshalAs(UnmanagedType.VariantBool)] bool Flag, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        /// <summary>
        /// Both endpoints are required shorts. Color, Box and Fill are optional VARIANTs, so one
        /// call can give a plain line or pass extra options.
        /// </summary>
        [DispId(141)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawLine(short X1, short Y1, short X2, short Y2, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Box, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Fill);
        
        /// <summary>
        /// The centre and Radius are required shorts, and Color and Aspect are optional.
        /// </summary>
        [DispId(142)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawCircle(short X, short Y, short Radius, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Aspect);
        
        /// <summary>
        /// All four points are required as eight shorts, so every call passes exactly four points,
        /// with Color the only optional value.
        /// </summary>
        [DispId(143)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawCurve(short X1, short Y1, short X2, short Y2, short X3, short Y3, short X4, short Y4, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        /// <summary>
        /// Only the first two points are typed shorts and required. Points three to six are
        /// optional VARIANTs, so C# does not check that they are numbers. Color comes last, so a
        /// call with fewer points has to pass it by name.
        /// </summary>
        [DispId(144)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawPolygon(short X1, short Y1, short X2, short Y2, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object X3, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Y3, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object X4, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Y4, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object X5, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Y5, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object X6, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Y6, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        /// <summary>
        /// Both corners and the corner sizes RoundW and RoundH are required shorts, and only Color
        /// may be left out.
        /// </summary>
        [DispId(145)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawRoundRect(short X1, short Y1, short X2, short Y2, short RoundW, short RoundH, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        /// <summary>
        /// DrawArc and DrawPie (DispId 147) have identical signatures, so only the DispId decides
        /// which one the control runs.
        /// </summary>
        [DispId(146)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawArc(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        [DispId(147)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DrawPie(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [MarshalAs(UnmanagedType.Struct)] [In] [Optional] object Color);
        
        /// <summary>
        /// CaptureNow, ExportResize, CaptureToPicture, DeleteCapture and ExportAspect take no
        /// arguments. Three of these names match members of enumCapture: ICAP_CaptureNow,
        /// ICAP_CaptureToPicture and ICAP_DeleteCapture.
        /// </summary>
        [DispId(148)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CaptureNow();
        
        [DispId(149)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ExportResize();
        
        [DispId(150)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void CaptureToPicture();
        
        [DispId(151)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DeleteCapture();
        
        [DispId(152)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ExportAspect();
        
        /// <summary>
        /// Width and Height are shorts, so sizes above 32767 cannot be passed.
        /// </summary>
        [DispId(153)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetSize(short Width, short Height);
        
        /// <summary>
        /// X and Y are shorts, with the same limit of -32768 to 32767 as the drawing methods.
        /// </summary>
        [DispId(154)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetXY(short X, short Y);
        
        /// <summary>
        /// Mode is marshaled as a VARIANT_BOOL, so true is sent as -1.
        /// </summary>
        [DispId(155)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetVisible([MarshalAs(UnmanagedType.VariantBool)] bool Mode);
        
        /// <summary>
        /// pBlobData is passed by ref as a BSTR marked In and Out. The string goes to the control,
        /// and whatever the control leaves in the BSTR is copied back into the caller's variable
        /// after the call. BlobSize travels as a separate int argument, apart from the string.
        /// </summary>
        [DispId(156)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LoadBlob([MarshalAs(UnmanagedType.BStr)] [In] [Out] ref string pBlobData, int BlobSize);
        
        /// <summary>
        /// -552 is the stock DISPID_ABOUTBOX, which lets hosts find this member by the standard
        /// number.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AboutBox();
    }
    
    /// <summary>
    /// The control calls these members on a sink object, so any sink has to answer these DispIds.
    /// Unlike _DFximg50g, this interface is not flagged hidden.
    /// </summary>
    [ComImport()]
    [Guid("918E6E45-F23A-11D0-901E-0020AF7543C2")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DFximg50gEvents {
        
        /// <summary>
        /// Notify, LostFocus and GotFocus use custom DispIds 1 to 3 and carry no data, so a handler
        /// learns only that the event happened.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Notify();
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void LostFocus();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void GotFocus();
        
        /// <summary>
        /// -600 is the stock DISPID_CLICK, and DblClick below uses the stock -601.
        /// </summary>
        [DispId(-600)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Click();
        
        [DispId(-601)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void DblClick();
        
        /// <summary>
        /// MouseDown, MouseMove and MouseUp use the stock DispIds -605 to -607. Button and Shift
        /// are 16-bit, and X and Y are ints aliased as OLE pixel positions.
        /// </summary>
        [DispId(-605)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseDown(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
        
        [DispId(-606)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseMove(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
        
        [DispId(-607)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void MouseUp(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
    }
    
    /// <summary>
    /// ComVisible(false) keeps these delegate types out of COM. Each one copies the parameter list
    /// of the event method with the same suffix in _DFximg50gEvents.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_NotifyEventHandler();
    
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_LostFocusEventHandler();
    
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_GotFocusEventHandler();
    
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_ClickEventHandler();
    
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_DblClickEventHandler();
    
    /// <summary>
    /// The pixel aliases on X and Y are kept so this delegate's parameters match MouseDown in
    /// _DFximg50gEvents exactly, in types, order and aliases.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_MouseDownEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
    
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_MouseMoveEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
    
    [ComVisible(false)]
    public delegate void _DFximg50gEvents_MouseUpEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
    
    /// <summary>
    /// Two members only: 0 and 1.
    /// </summary>
    public enum enumAction
    {
        
        /// <summary>
        ///Initialize
        /// </summary>
        ACT_Initialize = 0,
        
        /// <summary>
        ///Move Text
        /// </summary>
        ACT_MoveText = 1,
    }
    
    
    /// <summary>
    /// The nine members form three horizontal groups of three: left is 0 to 2, right 3 to 5 and
    /// centre 6 to 8. Within each group the order is top, middle, bottom, so a value equals group
    /// times three plus row. For example, ALIGN_CenterJustifyMiddle is 2 × 3 + 1 = 7.
    /// </summary>
    public enum enumAlignment
    {
        
        /// <summary>
        ///Left Justify / Top
        /// </summary>
        ALIGN_LeftJustifyTop = 0,
        
        /// <summary>
        ///Left Justify / Middle
        /// </summary>
        ALIGN_LeftJustifyMiddle = 1,
        
        /// <summary>
        ///Left Justify / Bottom
        /// </summary>
        ALIGN_LeftJustifyBottom = 2,
        
        /// <summary>
        ///Right Justify / Top
        /// </summary>
        ALIGN_RightJustifyTop = 3,
        
        /// <summary>
        ///Right Justify / Middle
        /// </summary>
        ALIGN_RightJustifyMiddle = 4,
        
        /// <summary>
        ///Right Justify / Bottom
        /// </summary>
        ALIGN_RightJustifyBottom = 5,
        
        /// <summary>
        ///Center Justiy / Top
        /// </summary>
        ALIGN_CenterJustifyTop = 6,
        
        /// <summary>
        ///Center Justify / Middle
        /// </summary>
        ALIGN_CenterJustifyMiddle = 7,
        
        /// <summary>
        ///Center Justify / Bottom
        /// </summary>
        ALIGN_CenterJustifyBottom = 8,
    }
    
    
    /// <summary>
    /// ISIZE_CropImageToControl (0) and ISIZE_CropImage (5) are separate values. Code that tests
    /// for cropping must check both numbers.
    /// </summary>
    public enum enumAutoSize
    {
        
        /// <summary>
        ///Crop image to control
        /// </summary>
        ISIZE_CropImageToControl = 0,
        
        /// <summary>
        ///Resize control to fit image
        /// </summary>
        ISIZE_ResizeControlToImage = 1,
        
        /// <summary>
        ///Resize image to fit control
        /// </summary>
        ISIZE_ResizeImageToControl = 2,
        
        /// <summary>
        ///Tile Image
        /// </summary>
        ISIZE_TileImage = 3,
        
        /// <summary>
        ///Resize preserve aspect ratio
        /// </summary>
        ISIZE_ResizePreserveAspect = 4,
        
        /// <summary>
        ///Crop only
        /// </summary>
        ISIZE_CropImage = 5,
    }
    
    /// <summary>
    /// Enums are int by default. A member passed to a short parameter, such as the Style of
    /// SetOuterBevel, needs an explicit cast.
    /// </summary>
    public enum enumBStyle
    {
        
        /// <summary>
        ///No Bevel
        /// </summary>
        BEVEL_None = 0,
        
        /// <summary>
        ///Inset
        /// </summary>
        BEVEL_Inset = 1,
        
        /// <summary>
        ///Raised
        /// </summary>
        BEVEL_Raised = 2,
        
        /// <summary>
        ///Inset Gradient
        /// </summary>
        BEVEL_InsetGradient = 3,
        
        /// <summary>
        ///Raised Gradient
        /// </summary>
        BEVEL_RaisedGradient = 4,
        
        /// <summary>
        ///Color 1-2-1
        /// </summary>
        BEVEL_Color_1_2_1 = 5,
        
        /// <summary>
        ///Color 2-1-2
        /// </summary>
        BEVEL_Color_2_1_2 = 6,
    }
    
    /// <summary>
    /// Two members: BFILL_Screen is 0 and BFILL_ComposedImage is 1.
    /// </summary>
    public enum enumBackFill
    {
        
        /// <summary>
        ///Screen
        /// </summary>
        BFILL_Screen = 0,
        
        /// <summary>
        ///Composed Image
        /// </summary>
        BFILL_ComposedImage = 1,
    }
    
    /// <summary>
    /// Six styles from 0 to 5. The two gradient forms are 3 and 4, and BACK_TileImage comes last at
    /// 5.
    /// </summary>
    public enum enumBackStyle
    {
        
        /// <summary>
        ///Transparent
        /// </summary>
        BACK_Transparent = 0,
        
        /// <summary>
        ///Opaque
        /// </summary>
        BACK_Opaque = 1,
        
        /// <summary>
        ///Translucent
        /// </summary>
        BACK_Translucent = 2,
        
        /// <summary>
        ///Gradient
        /// </summary>
        BACK_Gradient = 3,
        
        /// <summary>
        ///Translucent Gradient
        /// </summary>
        BACK_TranslucentGradient = 4,
        
        /// <summary>
        ///TileImage
        /// </summary>
        BACK_TileImage = 5,
    }
    
    /// <summary>
    /// STYLE_Transparent is 0, so a zero left by default-initialized storage of this enum means
    /// transparent.
    /// </summary>
    public enum enumBorderStyle
    {
        
        /// <summary>
        ///Transparent.
        /// </summary>
        STYLE_Transparent = 0,
        
        /// <summary>
        ///Solid.
        /// </summary>
        STYLE_Solid = 1,
        
        /// <summary>
        ///Dash
        /// </summary>
        STYLE_Dash = 2,
        
        /// <summary>
        ///Dot
        /// </summary>
        STYLE_Dot = 3,
        
        /// <summary>
        ///Dash-Dot
        /// </summary>
        STYLE_DashDot = 4,
        
        /// <summary>
        ///Dash-Dot-Dot
        /// </summary>
        STYLE_DashDotDot = 5,
    }
    
    /// <summary>
    /// Ten modes from 0 to 9. CM_None is 0, single keys and buttons are 1 to 7, and the combined
    /// modes CM_KeyOrButtom and CM_KeyOrMouseMove are 8 and 9.
    /// </summary>
    public enum enumCancelMode
    {
        
        /// <summary>
        ///None
        /// </summary>
        CM_None = 0,
        
        /// <summary>
        ///Escape Key
        /// </summary>
        CM_EscKey = 1,
        
        /// <summary>
        ///Enter Key
        /// </summary>
        CM_EnterKey = 2,
        
        /// <summary>
        ///Space Key
        /// </summary>
        CM_SpaceKey = 3,
        
        /// <summary>
        ///Key Press
        /// </summary>
        CM_KeyPress = 4,
        
        /// <summary>
        ///Mouse Left
        /// </summary>
        CM_MouseLeft = 5,
        
        /// <summary>
        ///Mouse Right
        /// </summary>
        CM_MouseRight = 6,
        
        /// <summary>
        ///Mouse Move
        /// </summary>
        CM_MouseMove = 7,
        
        /// <summary>
        ///Key or Button
        /// </summary>
        CM_KeyOrButtom = 8,
        
        /// <summary>
        ///Key or Mouse Move
        /// </summary>
        CM_KeyOrMouseMove = 9,
    }
    
    
    /// <summary>
    /// Eight members from 0 to 7. Its first three share numbers 0 to 2 with enumCapture2, and
    /// DeleteCapture is 2 in both. Beyond that the meanings differ: value 1 is CaptureOnRedraw here
    /// but CaptureImage there, so mixing the two enums through casts is not interchangeable.
    /// </summary>
    public enum enumCapture
    {
        
        /// <summary>
        ///None
        /// </summary>
        ICAP_None = 0,
        
        /// <summary>
        ///Capture on Redraw
        /// </summary>
        ICAP_CaptureOnRedraw = 1,
        
        /// <summary>
        ///Delete Capture
        /// </summary>
        ICAP_DeleteCapture = 2,
        
        /// <summary>
        ///Capture to Picture
        /// </summary>
        ICAP_CaptureToPicture = 3,
        
        /// <summary>
        ///Capture only on redraw
        /// </summary>
        ICAP_CaptureOnlyOnRedraw = 4,
        
        /// <summary>
        ///Resize to Picture
        /// </summary>
        ICAP_ResizeToPicture = 5,
        
        /// <summary>
        ///Capture Now
        /// </summary>
        ICAP_CaptureNow = 6,
        
        /// <summary>
        ///Aspect to Picture
        /// </summary>
        ICAP_AspectToPicture = 7,
    }
    
    /// <summary>
    /// Capture Enum Type
    /// </summary>
    public enum enumCapture2
    {
        
        /// <summary>
        ///No Action.
        /// </summary>
        CAP_None = 0,
        
        /// <summary>
        ///Capture Image to picture property
        /// </summary>
        CAP_CaptureImage = 1,
        
        /// <summary>
        ///Delete Capture
        /// </summary>
        CAP_DeleteCapture = 2,
    }
    
    /// <summary>
    /// Command Enum Type
    /// </summary>
    public enum enumCommand {
        
        /// <summary>
        ///No Action
        /// </summary>
        CMD_None = 0,
        
        /// <summary>
        ///Close media file
        /// </summary>
        CMD_Close = 1,
        
        /// <summary>
        ///Cue media file
        /// </summary>
        CMD_Cue = 2,
        
        /// <summary>
        ///Open a media file
        /// </summary>
        CMD_Open = 3,
        
        /// <summary>
        ///Open and Cue a media file
        /// </summary>
        CMD_OpenAndCue = 4,
        
        /// <summary>
        ///Open and Play a media file
        /// </summary>
        CMD_OpenAndPlay = 5,
        
        /// <summary>
        ///Pause media file
        /// </summary>
        CMD_Pause = 6,
        
        /// <summary>
        ///Play media file
        /// </summary>
        CMD_Play = 7,
        
        /// <summary>
        ///Play media file from beginning
        /// </summary>
        CMD_PlayFromStart = 8,
        
        /// <summary>
        ///Future use
        /// </summary>
        CMD_FutureUse = 9,
        
        /// <summary>
        ///Resume after a pause
        /// </summary>
        CMD_Resume = 10,
        
        /// <summary>
        ///Stop media file
        /// </summary>
        CMD_Stop = 11,
        
        /// <summary>
        ///Seek to end of media file
        /// </summary>
        CMD_SeekToEnd = 12,
        
        /// <summary>
        ///Seek to start of media file
        /// </summary>
        CMD_SeekToStart = 13,
        
        /// <summary>
        ///Seek to position
        /// </summary>
        CMD_SeekTo = 14,
        
        /// <summary>
        ///Play from .. to
        /// </summary>
        CMD_PlayFromTo = 15,
        
        /// <summary>
        ///Play from
        /// </summary>
        CMD_PlayFrom = 16,
        
        /// <summary>
        ///Play to
        /// </summary>
        CMD_PlayTo = 17,
    }
}
