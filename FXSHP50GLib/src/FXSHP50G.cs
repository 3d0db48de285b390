/*
 * Declares a managed wrapper for a licensed ActiveX control class whose methods have no managed
 * bodies. Each member is an extern call that the runtime forwards to the COM object named by the
 * class GUID, matched by its dispatch id. Strings cross the boundary as BSTRs and the object
 * parameters as VARIANTs. Events come through the source interface named in ComSourceInterfaces,
 * whose name list ends with a double null as that attribute requires. The enum lists integer codes
 * numbered from zero, plus one separate value at 99.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace FXSHP50GLib
{
	[ComImport, ComSourceInterfaces("FXSHP50GLib._DFxshp50gEvents\0\0"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), Guid("43D45806-ED84-11D0-901E-0020AF7543C2")]
	public partial class FXShapeClass : _DFxshp50g, FXShape, _DFxshp50gEvents_Event
	{
		/// <summary>
		/// Dispatch id -550 is the standard OLE id for Refresh, as -515 is for hWnd and -552 for
		/// AboutBox. Containers can therefore reach these members through the standard ids, while
		/// every other member uses the control-specific ids 152 to 199.
		/// </summary>
		[DispId(-550)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void Refresh();
		/// <summary>
		/// ComAliasName marks the int return as the type library's OLE_HANDLE, so the value is a
		/// handle, not a count or index.
		/// </summary>
		[DispId(-515)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern int hWnd();
		[DispId(152)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void Paint();
		[DispId(153)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void UpdatePalette(bool Redraw);
		[DispId(154)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void PauseEffect();
		[DispId(155)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ResumeEffect();
		[DispId(156)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void AbortEffect();
		/// <summary>
		/// pHotdata has no Optional attribute and is required, and UnmanagedType.Struct on an
		/// object makes it a VARIANT, so any value a VARIANT can hold is marshaled.
		/// </summary>
		[DispId(157)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void HResource([MarshalAs(UnmanagedType.Struct)]object pHotdata);
		[DispId(158)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void Compose();
		[DispId(159)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DeleteCompose();
		[DispId(160)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ExportCompose();
		[DispId(161)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void Lock();
		[DispId(162)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void UnLock();
		/// <summary>
		/// Only Name is required. The five trailing parameters carry OptionalAttribute, so a C#
		/// caller may omit them and the compiler passes Type.Missing, which is marshaled as
		/// VT_ERROR with DISP_E_PARAMNOTFOUND, the COM form of an omitted argument. Omission is
		/// positional: to set Italic alone, use named arguments or pass Type.Missing for Size and
		/// Bold.
		/// </summary>
		[DispId(163)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetFontType([MarshalAs(UnmanagedType.BStr)]string Name, [MarshalAs(UnmanagedType.Struct), Optional]object Size, [MarshalAs(UnmanagedType.Struct), Optional]object Bold, [MarshalAs(UnmanagedType.Struct), Optional]object Italic, [MarshalAs(UnmanagedType.Struct), Optional]object Underline, [MarshalAs(UnmanagedType.Struct), Optional]object Strikethru);
		/// <summary>
		/// SetOuterBevel and SetInnerBevel have the same parameter shape under ids 164 and 165.
		/// Only the dispatch id tells the COM side which one was called.
		/// </summary>
		[DispId(164)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetOuterBevel(short Style, [MarshalAs(UnmanagedType.Struct), Optional]object Width, [MarshalAs(UnmanagedType.Struct), Optional]object Color1, [MarshalAs(UnmanagedType.Struct), Optional]object Color2);
		[DispId(165)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetInnerBevel(short Style, [MarshalAs(UnmanagedType.Struct), Optional]object Width, [MarshalAs(UnmanagedType.Struct), Optional]object Color1, [MarshalAs(UnmanagedType.Struct), Optional]object Color2);
		/// <summary>
		/// Width here is a required short, unlike the optional VARIANT Width of the bevel calls
		/// above.
		/// </summary>
		[DispId(166)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetBorder(short Width, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		/// <summary>
		/// Eight parameters, seven optional. A caller who wants only OutlineColor must name it, or
		/// else fill BlockSize through ShadowColor with Type.Missing.
		/// </summary>
		[DispId(167)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void Set3DFont(short Style, [MarshalAs(UnmanagedType.Struct), Optional]object BlockSize, [MarshalAs(UnmanagedType.Struct), Optional]object DropX, [MarshalAs(UnmanagedType.Struct), Optional]object DropY, [MarshalAs(UnmanagedType.Struct), Optional]object ShadowColor, [MarshalAs(UnmanagedType.Struct), Optional]object OutlineColor, [MarshalAs(UnmanagedType.Struct), Optional]object Color3D1, [MarshalAs(UnmanagedType.Struct), Optional]object Color3D2);
		/// <summary>
		/// SetEffect and SetTranEffect take identical arguments under ids 168 and 170. A call binds
		/// by its own id, so swapping the method names sends the same values to a different entry.
		/// </summary>
		[DispId(168)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetEffect(short Effect, [MarshalAs(UnmanagedType.Struct), Optional]object Delay, [MarshalAs(UnmanagedType.Struct), Optional]object Grain);
		/// <summary>
		/// Mode is the only required argument. The three DEffect slots, Delay and Grain follow in
		/// that order.
		/// </summary>
		[DispId(169)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetDissolve(short Mode, [MarshalAs(UnmanagedType.Struct), Optional]object DEffect1, [MarshalAs(UnmanagedType.Struct), Optional]object DEffect2, [MarshalAs(UnmanagedType.Struct), Optional]object DEffect3, [MarshalAs(UnmanagedType.Struct), Optional]object Delay, [MarshalAs(UnmanagedType.Struct), Optional]object Grain);
		[DispId(170)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetTranEffect(short Effect, [MarshalAs(UnmanagedType.Struct), Optional]object Delay, [MarshalAs(UnmanagedType.Struct), Optional]object Grain);
		[DispId(171)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetTransition(bool Enabled, [MarshalAs(UnmanagedType.Struct), Optional]object Style, [MarshalAs(UnmanagedType.Struct), Optional]object BColor, [MarshalAs(UnmanagedType.Struct), Optional]object FColor, [MarshalAs(UnmanagedType.Struct), Optional]object TOnly);
		[DispId(172)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetGradient(short Style, [MarshalAs(UnmanagedType.Struct), Optional]object Steps, [MarshalAs(UnmanagedType.Struct), Optional]object Color1, [MarshalAs(UnmanagedType.Struct), Optional]object Color2);
		/// <summary>
		/// All coordinates are 16-bit shorts, limited to -32768 through 32767. An int needs a cast,
		/// and an unchecked cast wraps: 40000 becomes 40000 - 65536 = -25536.
		/// </summary>
		[DispId(173)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawLine(short X1, short Y1, short X2, short Y2, [MarshalAs(UnmanagedType.Struct), Optional]object Color, [MarshalAs(UnmanagedType.Struct), Optional]object Box, [MarshalAs(UnmanagedType.Struct), Optional]object Fill);
		/// <summary>
		/// X, Y and Radius are required shorts, and Color and Aspect may be omitted.
		/// </summary>
		[DispId(174)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawCircle(short X, short Y, short Radius, [MarshalAs(UnmanagedType.Struct), Optional]object Color, [MarshalAs(UnmanagedType.Struct), Optional]object Aspect);
		[DispId(175)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawCurve(short X1, short Y1, short X2, short Y2, short X3, short Y3, short X4, short Y4, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		/// <summary>
		/// Only the first two points are required. X3 to Y6 are optional VARIANTs ahead of Color,
		/// so a three-point call that sets a color must name it (Color: value), which leaves X4
		/// through Y6 marshaled as missing.
		/// </summary>
		[DispId(176)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawPolygon(short X1, short Y1, short X2, short Y2, [MarshalAs(UnmanagedType.Struct), Optional]object X3, [MarshalAs(UnmanagedType.Struct), Optional]object Y3, [MarshalAs(UnmanagedType.Struct), Optional]object X4, [MarshalAs(UnmanagedType.Struct), Optional]object Y4, [MarshalAs(UnmanagedType.Struct), Optional]object X5, [MarshalAs(UnmanagedType.Struct), Optional]object Y5, [MarshalAs(UnmanagedType.Struct), Optional]object X6, [MarshalAs(UnmanagedType.Struct), Optional]object Y6, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		/// <summary>
		/// The read side returns a plain int, while SetPixelColor below takes its color as a
		/// required VARIANT, so the two calls do not share one parameter type.
		/// </summary>
		[DispId(177)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern int GetPixelColor(short X, short Y);
		[DispId(178)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetPixelColor(short X, short Y, [MarshalAs(UnmanagedType.Struct)]object Color);
		/// <summary>
		/// RoundW and RoundH are required here, unlike the optional extras on the other drawing
		/// calls. Only Color may be left out.
		/// </summary>
		[DispId(179)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawRoundRect(short X1, short Y1, short X2, short Y2, short RoundW, short RoundH, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		/// <summary>
		/// DrawArc and DrawPie share one signature under ids 180 and 181. Angles are shorts like
		/// the coordinates.
		/// </summary>
		[DispId(180)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawArc(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		[DispId(181)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DrawPie(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		[DispId(182)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DeletePicture();
		[DispId(183)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ReCompose();
		[DispId(184)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ComposeTransparent();
		[DispId(185)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void ReComposeTransparent();
		[DispId(186)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void DeleteHotspots();
		/// <summary>
		/// Name is marshaled as a BSTR and ID as a 16-bit short. Both are required for every
		/// hotspot added.
		/// </summary>
		[DispId(187)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void AddHotspot(short X1, short Y1, short X2, short Y2, short ID, [MarshalAs(UnmanagedType.BStr)]string Name);
		[DispId(188)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetTextPos(short X, short Y);
		[DispId(189)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetPicturePos(short X, short Y);
		/// <summary>
		/// Flag is required and Color is optional, so a call can change Flag and leave Color
		/// missing.
		/// </summary>
		[DispId(190)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetPictureTransparent(bool Flag, [MarshalAs(UnmanagedType.Struct), Optional]object Color);
		[DispId(191)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetEffectPos(short X, short Y);
		/// <summary>
		/// Filename goes across as a BSTR, and a null string reaches the COM side as a null BSTR.
		/// </summary>
		[DispId(192)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SaveControl([MarshalAs(UnmanagedType.BStr)]string Filename);
		[DispId(193)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void FrameForward();
		[DispId(194)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void FrameReverse();
		[DispId(195)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void CaptureNow();
		/// <summary>
		/// Width and Height are shorts, so the same 16-bit range and wrap-around on cast apply as
		/// for the drawing coordinates.
		/// </summary>
		[DispId(196)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetSize(short Width, short Height);
		[DispId(197)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetXY(short X, short Y);
		[DispId(198)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void SetVisible(bool Mode);
		/// <summary>
		/// Filename is marshaled as a BSTR like SaveControl's, under its own dispatch id 199.
		/// </summary>
		[DispId(199)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void TextFile([MarshalAs(UnmanagedType.BStr)]string Filename);
		/// <summary>
		/// -552 is the standard OLE dispatch id for AboutBox, so hosts can call it without knowing
		/// the control's own ids.
		/// </summary>
		[DispId(-552)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		public virtual extern void AboutBox();
	}
	
	/// <summary>
	/// Members without initializers take consecutive values from 0, so MP_Default is 0,
	/// MP_Hourglass is 11 and MP_SizeAll is 43. Inserting or reordering a member shifts every later
	/// value and changes the integers stored or passed for them.
	/// </summary>
	public enum MousePointerConstants
	{
		MP_Default,
		MP_Arrow,
		MP_Cross,
		MP_IBeam,
		MP_Icon,
		MP_Size,
		MP_SizeNESW,
		MP_SizeNS,
		MP_SizeNWSE,
		MP_SizeEW,
		MP_UpArrow,
		MP_Hourglass,
		MP_Boy,
		MP_Brush,
		MP_ButtonPush,
		MP_Clock,
		MP_CupHand1,
		MP_CupHand2,
		MP_Girl,
		MP_Hand1,
		MP_Hand2,
		MP_Hand3,
		MP_Hand4,
		MP_Hand5,
		MP_Hand6,
		MP_Hand7,
		MP_Help1,
		MP_Help2,
		MP_Key,
		MP_Lightning,
		MP_Magnify,
		MP_Mouse,
		MP_NoDrop1,
		MP_NoDrop2,
		MP_NoDrop3,
		MP_Pencil1,
		MP_Pencil2,
		MP_Phone,
		MP_Question1,
		MP_Question2,
		MP_Wand,
		MP_ArrowHourglass,
		MP_ArrowQuestion,
		MP_SizeAll,
		/// <summary>
		/// The explicit 99 keeps MP_Custom fixed however many members come before it, and values 44
		/// through 98 have no name; casting one of those gives an unnamed enum value.
		/// </summary>
		MP_Custom = 99
	}
}
