/*
 * Declares the managed face of a COM control: its dispatch interface, its event source interface,
 * one delegate type per event, and two integer enumerations. Calls on _DFxshp50g go through
 * IDispatch. The runtime supplies every method body and routes each call by its DispId, so the
 * DispId attribute selects the member the control runs, not the C# name or position. Events travel
 * the other way: the control invokes _DFxshp50gEvents members by DispId, and the delegate types
 * give handlers the same parameter lists. No state is kept on the managed side, so any required
 * order of calls is decided inside the control.
 */
namespace FXSHP50GLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Casting a COM object to this ComImport interface makes the runtime QueryInterface for this
    /// Guid, so the Guid must match the control's interface id exactly. Being IDispatch-only, no
    /// vtable layout is involved. TypeLibType 0x1010 is TypeLibTypeFlags.FDispatchable (0x1000)
    /// combined with FHidden (0x10).
    /// </summary>
    [ComImport, Guid("43D45804-ED84-11D0-901E-0020AF7543C2"), TypeLibType(0x1010), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DFxshp50g
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime means there is no C# body and the runtime
        /// builds the dispatch call. The negative DispIds -550, -515 and -552 are the standard OLE
        /// ids for the stock Refresh, hWnd and AboutBox members.
        /// </summary>
        [DispId(-550), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Refresh();
        /// <summary>
        /// Declared as a method rather than a property, so callers write hWnd(). The OLE_HANDLE
        /// alias keeps the window handle as a 32-bit int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-515)]
        [return: ComAliasName("StdType.OLE_HANDLE")]
        int hWnd();
        /// <summary>
        /// The custom DispIds run without a gap from 0x98 to 0xc7, one per method in declaration
        /// order. The ones written in decimal (160, 170, 180, 190) equal 0xa0, 0xaa, 0xb4 and 0xbe.
        /// A new member needs the id the control itself assigns, not simply the next number.
        /// </summary>
        [DispId(0x98), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paint();
        [DispId(0x99), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UpdatePalette(bool Redraw);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x9a)]
        void PauseEffect();
        [DispId(0x9b), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ResumeEffect();
        [DispId(0x9c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AbortEffect();
        [DispId(0x9d), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void HResource([MarshalAs(UnmanagedType.Struct)] object pHotdata);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x9e)]
        void Compose();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x9f)]
        void DeleteCompose();
        [DispId(160), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ExportCompose();
        [DispId(0xa1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Lock();
        [DispId(0xa2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnLock();
        [DispId(0xa3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetFontType([MarshalAs(UnmanagedType.BStr)] string Name, [MarshalAs(UnmanagedType.Struct), Optional] object Size, [MarshalAs(UnmanagedType.Struct), Optional] object Bold, [Optional, MarshalAs(UnmanagedType.Struct)] object Italic, [Optional, MarshalAs(UnmanagedType.Struct)] object Underline, [MarshalAs(UnmanagedType.Struct), Optional] object Strikethru);
        [DispId(0xa4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetOuterBevel(short Style, [Optional, MarshalAs(UnmanagedType.Struct)] object Width, [MarshalAs(UnmanagedType.Struct), Optional] object Color1, [MarshalAs(UnmanagedType.Struct), Optional] object Color2);
        [DispId(0xa5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetInnerBevel(short Style, [Optional, MarshalAs(UnmanagedType.Struct)] object Width, [Optional, MarshalAs(UnmanagedType.Struct)] object Color1, [MarshalAs(UnmanagedType.Struct), Optional] object Color2);
        [DispId(0xa6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetBorder(short Width, [Optional, MarshalAs(UnmanagedType.Struct)] object Color);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa7)]
        void Set3DFont(short Style, [Optional, MarshalAs(UnmanagedType.Struct)] object BlockSize, [Optional, MarshalAs(UnmanagedType.Struct)] object DropX, [MarshalAs(UnmanagedType.Struct), Optional] object DropY, [Optional, MarshalAs(UnmanagedType.Struct)] object ShadowColor, [Optional, MarshalAs(UnmanagedType.Struct)] object OutlineColor, [Optional, MarshalAs(UnmanagedType.Struct)] object Color3D1, [Optional, MarshalAs(UnmanagedType.Struct)] object Color3D2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa8)]
        void SetEffect(short Effect, [Optional, MarshalAs(UnmanagedType.Struct)] object Delay, [Optional, MarshalAs(UnmanagedType.Struct)] object Grain);
        [DispId(0xa9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetDissolve(short Mode, [MarshalAs(UnmanagedType.Struct), Optional] object DEffect1, [MarshalAs(UnmanagedType.Struct), Optional] object DEffect2, [Optional, MarshalAs(UnmanagedType.Struct)] object DEffect3, [MarshalAs(UnmanagedType.Struct), Optional] object Delay, [Optional, MarshalAs(UnmanagedType.Struct)] object Grain);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(170)]
        void SetTranEffect(short Effect, [MarshalAs(UnmanagedType.Struct), Optional] object Delay, [MarshalAs(UnmanagedType.Struct), Optional] object Grain);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xab)]
        void SetTransition(bool Enabled, [Optional, MarshalAs(UnmanagedType.Struct)] object Style, [Optional, MarshalAs(UnmanagedType.Struct)] object BColor, [Optional, MarshalAs(UnmanagedType.Struct)] object FColor, [Optional, MarshalAs(UnmanagedType.Struct)] object TOnly);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xac)]
        void SetGradient(short Style, [Optional, MarshalAs(UnmanagedType.Struct)] object Steps, [Optional, MarshalAs(UnmanagedType.Struct)] object Color1, [Optional, MarshalAs(UnmanagedType.Struct)] object Color2);
        [DispId(0xad), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawLine(short X1, short Y1, short X2, short Y2, [Optional, MarshalAs(UnmanagedType.Struct)] object Color, [Optional, MarshalAs(UnmanagedType.Struct)] object Box, [MarshalAs(UnmanagedType.Struct), Optional] object Fill);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xae)]
        void DrawCircle(short X, short Y, short Radius, [MarshalAs(UnmanagedType.Struct), Optional] object Color, [MarshalAs(UnmanagedType.Struct), Optional] object Aspect);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xaf)]
        void DrawCurve(short X1, short Y1, short X2, short Y2, short X3, short Y3, short X4, short Y4, [MarshalAs(UnmanagedType.Struct), Optional] object Color);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb0)]
        void DrawPolygon(short X1, short Y1, short X2, short Y2, [Optional, MarshalAs(UnmanagedType.Struct)] object X3, [Optional, MarshalAs(UnmanagedType.Struct)] object Y3, [Optional, MarshalAs(UnmanagedType.Struct)] object X4, [Optional, MarshalAs(UnmanagedType.Struct)] object Y4, [MarshalAs(UnmanagedType.Struct), Optional] object X5, [MarshalAs(UnmanagedType.Struct), Optional] object Y5, [MarshalAs(UnmanagedType.Struct), Optional] object X6, [Optional, MarshalAs(UnmanagedType.Struct)] object Y6, [Optional, MarshalAs(UnmanagedType.Struct)] object Color);
        [DispId(0xb1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetPixelColor(short X, short Y);
        [DispId(0xb2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPixelColor(short X, short Y, [MarshalAs(UnmanagedType.Struct)] object Color);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb3)]
        void DrawRoundRect(short X1, short Y1, short X2, short Y2, short RoundW, short RoundH, [MarshalAs(UnmanagedType.Struct), Optional] object Color);
        [DispId(180), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawArc(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [Optional, MarshalAs(UnmanagedType.Struct)] object Color);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb5)]
        void DrawPie(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [Optional, MarshalAs(UnmanagedType.Struct)] object Color);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb6)]
        void DeletePicture();
        [DispId(0xb7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReCompose();
        [DispId(0xb8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ComposeTransparent();
        [DispId(0xb9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReComposeTransparent();
        [DispId(0xba), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteHotspots();
        [DispId(0xbb), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddHotspot(short X1, short Y1, short X2, short Y2, short ID, [MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xbc)]
        void SetTextPos(short X, short Y);
        [DispId(0xbd), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPicturePos(short X, short Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(190)]
        void SetPictureTransparent(bool Flag, [MarshalAs(UnmanagedType.Struct), Optional] object Color);
        [DispId(0xbf), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetEffectPos(short X, short Y);
        [DispId(0xc0), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveControl([MarshalAs(UnmanagedType.BStr)] string Filename);
        [DispId(0xc1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FrameForward();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xc2)]
        void FrameReverse();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xc3)]
        void CaptureNow();
        [DispId(0xc4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetSize(short Width, short Height);
        [DispId(0xc5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetXY(short X, short Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xc6)]
        void SetVisible(bool Mode);
        [DispId(0xc7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void TextFile([MarshalAs(UnmanagedType.BStr)] string Filename);
        [DispId(-552), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AboutBox();
    }

    /// <summary>
    /// The control calls into this interface: an event sink implements it and receives calls
    /// matched by DispId. Its Guid differs from the dispatch interface's only in the first group.
    /// TypeLibType 0x1000 is FDispatchable alone, so unlike _DFxshp50g it is not marked hidden.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0x1000), Guid("43D45805-ED84-11D0-901E-0020AF7543C2")]
    public interface _DFxshp50gEvents
    {
        /// <summary>
        /// Change, Notify, GotFocus, LostFocus and PaintNotify carry the custom ids 1 to 5. Click,
        /// DblClick and the mouse events carry the standard OLE stock ids -600, -601 and -605 to
        /// -607. A sink that renumbers any of them stops receiving that event.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Change();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Notify();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-600)]
        void Click();
        [DispId(-601), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DblClick();
        /// <summary>
        /// X and Y are ints aliased to OLE_XPOS_PIXELS and OLE_YPOS_PIXELS, so they are pixel
        /// positions. They are wider than the short coordinates the drawing methods accept: a value
        /// above 32767 cannot be passed straight back to DrawLine.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-605)]
        void MouseDown(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
        [DispId(-606), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MouseMove(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-607)]
        void MouseUp(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void GotFocus();
        [DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LostFocus();
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintNotify();
    }

    /// <summary>
    /// ComVisible(false) keeps each delegate managed-only, not exported to COM. There is exactly
    /// one delegate per event in _DFxshp50gEvents, and its parameters mirror that event.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_ChangeEventHandler();

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_DblClickEventHandler();

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_GotFocusEventHandler();

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_LostFocusEventHandler();

    /// <summary>
    /// The three mouse delegates keep the same ComAliasName attributes as their event methods, so
    /// the int coordinates still describe pixels.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_MouseDownEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_MouseMoveEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_MouseUpEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_NotifyEventHandler();

    [ComVisible(false)]
    public delegate void _DFxshp50gEvents_PaintNotifyEventHandler();

    /// <summary>
    /// No values are written, so ACT_Initialize is 0 and ACT_MoveText is 1. Inserting or reordering
    /// members changes the integers that code built on this enum relies on.
    /// </summary>
    public enum enumAction
    {
        ACT_Initialize,
        ACT_MoveText
    }

    /// <summary>
    /// The nine implicit values 0 to 8 fall in groups of three. value / 3 gives the horizontal
    /// group (0 left, 1 right, 2 center) and value % 3 the vertical position (0 top, 1 middle, 2
    /// bottom). For example, ALIGN_RightJustifyMiddle is 4: 4 / 3 = 1 (right) and 4 % 3 = 1
    /// (middle).
    /// </summary>
    public enum enumAlignment
    {
        ALIGN_LeftJustifyTop,
        ALIGN_LeftJustifyMiddle,
        ALIGN_LeftJustifyBottom,
        /// <summary>
        /// Right-justified values (3 to 5) come before center-justified ones (6 to 8). Moving the
        /// center group earlier would renumber six members.
        /// </summary>
        ALIGN_RightJustifyTop,
        ALIGN_RightJustifyMiddle,
        ALIGN_RightJustifyBottom,
        ALIGN_CenterJustifyTop,
        ALIGN_CenterJustifyMiddle,
        ALIGN_CenterJustifyBottom
    }
}
