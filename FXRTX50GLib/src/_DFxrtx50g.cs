/*
 * Declares the dispatch interface of a COM control so that .NET code can drive it. Each call is
 * bound by its DispId and sent through IDispatch::Invoke rather than through a vtable slot, so the
 * order of members here carries no meaning, but every DispId must match the control's type
 * library. ComImport means there is no managed implementation; an instance is a runtime callable
 * wrapper around the live control. Most setters take one required short followed by optional
 * object parameters marshaled as VARIANTs. The control's outgoing calls are declared separately in
 * _DFxrtx50gEvents.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FXRTX50GLib
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
	[Guid("479F4824-E7F1-11D0-901E-0020AF7543C2")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public partial interface _DFxrtx50g
	{
		/// <summary>
		/// DispId -550 is the standard OLE stock id for Refresh, so a container that calls the
		/// stock refresh reaches this same entry.
		/// </summary>
		[DispId(-550)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Refresh();

		/// <summary>
		/// Stock DispId -515 returns the window handle typed as OLE_HANDLE, which marshals here as
		/// a 32-bit int; it is declared as a method, so callers must write hWnd() rather than read
		/// a property.
		/// </summary>
		[DispId(-515)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[return: ComAliasName("StdType.OLE_HANDLE")]
		int hWnd();

		/// <summary>
		/// From here to SetVisible the DispIds run consecutively from 137 to 180, one per method; a
		/// new member needs the id the control really exposes, and renumbering the others would
		/// misroute every later call.
		/// </summary>
		[DispId(137)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Paint();

		/// <summary>
		/// A bool argument travels through IDispatch as a VARIANT_BOOL, so true arrives at the
		/// control as -1 and false as 0.
		/// </summary>
		[DispId(138)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void UpdatePalette(bool Redraw);

		[DispId(139)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void PauseEffect();

		[DispId(140)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ResumeEffect();

		[DispId(141)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AbortEffect();

		[DispId(142)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Compose();

		[DispId(143)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DeleteCompose();

		[DispId(144)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ExportCompose();

		[DispId(145)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Lock();

		[DispId(146)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void UnLock();

		/// <summary>
		/// Only Name is required, and it marshals as a BSTR; the five trailing parameters are
		/// VARIANTs, so the compiler accepts any value for them and type checking is left to the
		/// control.
		/// </summary>
		[DispId(147)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetFontType([MarshalAs(UnmanagedType.BStr)] string Name, [Optional][MarshalAs(UnmanagedType.Struct)] object Size, [Optional][MarshalAs(UnmanagedType.Struct)] object Bold, [Optional][MarshalAs(UnmanagedType.Struct)] object Italic, [Optional][MarshalAs(UnmanagedType.Struct)] object Underline, [Optional][MarshalAs(UnmanagedType.Struct)] object Strikethru);

		/// <summary>
		/// SetOuterBevel and SetInnerBevel have identical signatures and differ only in DispId (148
		/// and 149); swapping the ids would compile cleanly and silently call the other bevel.
		/// </summary>
		[DispId(148)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetOuterBevel(short Style, [Optional][MarshalAs(UnmanagedType.Struct)] object Width, [Optional][MarshalAs(UnmanagedType.Struct)] object Color1, [Optional][MarshalAs(UnmanagedType.Struct)] object Color2);

		[DispId(149)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetInnerBevel(short Style, [Optional][MarshalAs(UnmanagedType.Struct)] object Width, [Optional][MarshalAs(UnmanagedType.Struct)] object Color1, [Optional][MarshalAs(UnmanagedType.Struct)] object Color2);

		[DispId(150)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetBorder(short Width, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		/// <summary>
		/// Style is the only required argument of eight; skipping an earlier optional one while
		/// setting a later one needs a named argument in C#.
		/// </summary>
		[DispId(151)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Set3DFont(short Style, [Optional][MarshalAs(UnmanagedType.Struct)] object BlockSize, [Optional][MarshalAs(UnmanagedType.Struct)] object DropX, [Optional][MarshalAs(UnmanagedType.Struct)] object DropY, [Optional][MarshalAs(UnmanagedType.Struct)] object ShadowColor, [Optional][MarshalAs(UnmanagedType.Struct)] object OutlineColor, [Optional][MarshalAs(UnmanagedType.Struct)] object Color3D1, [Optional][MarshalAs(UnmanagedType.Struct)] object Color3D2);

		/// <summary>
		/// SetEffect and SetTranEffect (152 and 154) share a signature, as do SetDissolve and
		/// SetTranDissolve, and SetGradient and SetTranGradient; within each pair only the DispId
		/// tells them apart.
		/// </summary>
		[DispId(152)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetEffect(short Effect, [Optional][MarshalAs(UnmanagedType.Struct)] object Delay, [Optional][MarshalAs(UnmanagedType.Struct)] object Grain);

		[DispId(153)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetDissolve(short Mode, [Optional][MarshalAs(UnmanagedType.Struct)] object DEffect1, [Optional][MarshalAs(UnmanagedType.Struct)] object DEffect2, [Optional][MarshalAs(UnmanagedType.Struct)] object DEffect3, [Optional][MarshalAs(UnmanagedType.Struct)] object Delay, [Optional][MarshalAs(UnmanagedType.Struct)] object Grain);

		[DispId(154)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetTranEffect(short Effect, [Optional][MarshalAs(UnmanagedType.Struct)] object Delay, [Optional][MarshalAs(UnmanagedType.Struct)] object Grain);

		[DispId(155)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetTranDissolve(short Mode, [Optional][MarshalAs(UnmanagedType.Struct)] object DEffect1, [Optional][MarshalAs(UnmanagedType.Struct)] object DEffect2, [Optional][MarshalAs(UnmanagedType.Struct)] object DEffect3, [Optional][MarshalAs(UnmanagedType.Struct)] object Delay, [Optional][MarshalAs(UnmanagedType.Struct)] object Grain);

		/// <summary>
		/// Enabled is a required bool, while Style, both colours and TOnly are optional VARIANTs.
		/// </summary>
		[DispId(156)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetTransition(bool Enabled, [Optional][MarshalAs(UnmanagedType.Struct)] object Style, [Optional][MarshalAs(UnmanagedType.Struct)] object BColor, [Optional][MarshalAs(UnmanagedType.Struct)] object FColor, [Optional][MarshalAs(UnmanagedType.Struct)] object TOnly);

		[DispId(157)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetGradient(short Style, [Optional][MarshalAs(UnmanagedType.Struct)] object Steps, [Optional][MarshalAs(UnmanagedType.Struct)] object Color1, [Optional][MarshalAs(UnmanagedType.Struct)] object Color2);

		[DispId(158)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetTranGradient(short Style, [Optional][MarshalAs(UnmanagedType.Struct)] object Steps, [Optional][MarshalAs(UnmanagedType.Struct)] object Color1, [Optional][MarshalAs(UnmanagedType.Struct)] object Color2);

		/// <summary>
		/// Coordinates are 16-bit shorts in the range -32768 to 32767; an int needs an explicit
		/// cast, and (short)40000 wraps to -25536 before the control sees it.
		/// </summary>
		[DispId(159)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawLine(short X1, short Y1, short X2, short Y2, [Optional][MarshalAs(UnmanagedType.Struct)] object Color, [Optional][MarshalAs(UnmanagedType.Struct)] object Box, [Optional][MarshalAs(UnmanagedType.Struct)] object Fill);

		[DispId(160)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawCircle(short X, short Y, short Radius, [Optional][MarshalAs(UnmanagedType.Struct)] object Color, [Optional][MarshalAs(UnmanagedType.Struct)] object Aspect);

		[DispId(161)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawCurve(short X1, short Y1, short X2, short Y2, short X3, short Y3, short X4, short Y4, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		/// <summary>
		/// Only the first two vertices are required, while X3 to Y6 are optional VARIANTs, so up to
		/// six points can be passed. Color comes after all of them, so setting it with three
		/// vertices needs a named Color argument or Type.Missing for the skipped slots.
		/// </summary>
		[DispId(162)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawPolygon(short X1, short Y1, short X2, short Y2, [Optional][MarshalAs(UnmanagedType.Struct)] object X3, [Optional][MarshalAs(UnmanagedType.Struct)] object Y3, [Optional][MarshalAs(UnmanagedType.Struct)] object X4, [Optional][MarshalAs(UnmanagedType.Struct)] object Y4, [Optional][MarshalAs(UnmanagedType.Struct)] object X5, [Optional][MarshalAs(UnmanagedType.Struct)] object Y5, [Optional][MarshalAs(UnmanagedType.Struct)] object X6, [Optional][MarshalAs(UnmanagedType.Struct)] object Y6, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		/// <summary>
		/// The colour comes back as a plain int; its packing is not declared here.
		/// </summary>
		[DispId(163)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		int GetPixelColor(short X, short Y);

		/// <summary>
		/// Unlike the drawing calls, Color has no Optional attribute, so every caller must supply
		/// it.
		/// </summary>
		[DispId(164)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetPixelColor(short X, short Y, [MarshalAs(UnmanagedType.Struct)] object Color);

		[DispId(165)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawRoundRect(short X1, short Y1, short X2, short Y2, short RoundW, short RoundH, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		/// <summary>
		/// DrawArc and DrawPie take the same bounding corners and the same StartAngle and EndAngle
		/// shorts; they are separated only by DispIds 166 and 167.
		/// </summary>
		[DispId(166)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawArc(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		[DispId(167)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DrawPie(short X1, short Y1, short X2, short Y2, short StartAngle, short EndAngle, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		[DispId(168)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DeletePicture();

		[DispId(169)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ReCompose();

		[DispId(170)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ComposeTransparent();

		[DispId(171)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void ReComposeTransparent();

		[DispId(172)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetTextPos(short X, short Y);

		[DispId(173)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetPicturePos(short X, short Y);

		[DispId(174)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetPictureTransparent(bool Flag, [Optional][MarshalAs(UnmanagedType.Struct)] object Color);

		[DispId(175)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetEffectPos(short X, short Y);

		[DispId(176)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SaveControl([MarshalAs(UnmanagedType.BStr)] string Filename);

		[DispId(177)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void CaptureNow();

		/// <summary>
		/// Width and Height are shorts, so sizes above 32767 cannot be expressed.
		/// </summary>
		[DispId(178)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetSize(short Width, short Height);

		[DispId(179)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetXY(short X, short Y);

		[DispId(180)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void SetVisible(bool Mode);

		/// <summary>
		/// Stock DispId -552 is the standard OLE id for AboutBox.
		/// </summary>
		[DispId(-552)]
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void AboutBox();
	}
}
