/*
 * Hosts a COM ActiveX control inside a Windows Forms AxHost and exposes its settings, drawing
 * calls and notifications as typed .NET members. AttachInterfaces casts the created object to the
 * _DFxrtx50g interface and stores it in ocx. Each wrapper then checks ocx and forwards the call,
 * converting Color, Image and Font values with the AxHost helpers on the way. CreateSink connects
 * an AxFXRtextEventMulticaster to the control's _DFxrtx50gEvents connection point, and the
 * multicaster calls the internal RaiseOn methods, which invoke the delegates collected by the
 * public event accessors. Many methods come in pairs: a short overload that calls the COM method
 * by reflection with Type.Missing for the trailing arguments, and a full overload that passes
 * every argument itself.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Drawing;
using System.Windows.Forms;

namespace AxFXRTX50GLib
{

	/// <summary>
	/// The GUID here names the COM class AxHost instantiates, and it is the same GUID as the string
	/// passed to the base constructor below, so a change to one must be made in the other as well.
	/// DefaultEvent makes a designer double-click generate a Change handler, and DesignTimeVisible
	/// lets the wrapper appear on design surfaces and in the toolbox.
	/// </summary>
	[AxHost.ClsidAttribute("{479f4826-e7f1-11d0-901e-0020af7543c2}")]
			[DefaultEvent("Change"), DesignTimeVisible(true)]
    public class AxFXRtext : AxHost
	{
		
		/// <summary>
		/// Typed reference to the hosted ActiveX object. It is null until AttachInterfaces
		/// succeeds, and every property getter, setter and method below tests it first.
		/// AttachInterfaces swallows a failed cast, so a control that was created but does not
		/// implement _DFxrtx50g leaves this null, and every wrapper then throws
		/// InvalidActiveXStateException.
		/// </summary>
		private FXRTX50GLib._DFxrtx50g ocx;
		/// <summary>
		/// Sink object given to the control's connection point in CreateSink. Because it is held in
		/// a field, it stays referenced from this wrapper after CreateSink returns.
		/// </summary>
		private AxFXRtextEventMulticaster eventMulticaster;
	    /// <summary>
	    /// Records the connection made in CreateSink so DetachSink can undo it. It stays null if
	    /// CreateSink threw before the assignment.
	    /// </summary>
	    private AxHost.ConnectionPointCookie cookie;
		/// <summary>
		/// Backing delegates for the public events declared further down, one field per event. The
		/// add and remove accessors combine delegates into these fields, and the matching RaiseOn
		/// method reads them. A null field means nobody is subscribed, and the raise method then
		/// does nothing.
		/// </summary>
		private EventHandler changeHandler;
		private EventHandler notifyHandler;
		private EventHandler clickHandler;
		private EventHandler dblClickHandler;
		/// <summary>
		/// The three mouse events use the control's own delegate types instead of EventHandler.
		/// Their raise methods take _DFxrtx50gEvents_Mouse*Event argument objects, so handlers
		/// receive those objects rather than plain EventArgs.
		/// </summary>
		private _DFxrtx50gEvents_MouseDownEventHandler mouseDownHandler;
		private _DFxrtx50gEvents_MouseMoveEventHandler mouseMoveHandler;
		private _DFxrtx50gEvents_MouseUpEventHandler mouseUpHandler;
		private EventHandler gotFocusHandler;
		private EventHandler lostFocusHandler;
		private EventHandler paintNotifyHandler;
		
		/// <summary>
		/// Passing the GUID string tells AxHost which COM class to create once it creates the
		/// control. No ActiveX object exists yet when this constructor finishes, so ocx is still
		/// null here.
		/// </summary>
		public AxFXRtext() : base("479f4826-e7f1-11d0-901e-0020af7543c2")
		{
			// Registering AboutBox lets AxHost's ShowAboutBox and the designer's About command
			// reach the control. The call lands in the AboutBox method below, which throws
			// InvalidActiveXStateException if the control has not been attached yet.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}
		/// <summary>
		/// -518 is the stock OLE dispatch ID for Caption. Hidden stops the Windows Forms designer
		/// from emitting code for this property, and the same setting is repeated on every
		/// ActiveX-backed property in this class.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(-518)]
		public virtual string Caption
		{
			get
			{
				// Every property and method wrapper has the same shape: test ocx, throw if it is
				// null, otherwise forward to the COM interface. A call made before the control is
				// attached therefore fails with a descriptive AxHost exception rather than a
				// NullReferenceException.
				if ( ocx == null )
				{
					// The exception carries the wrapper's member name and an ActiveXInvokeKind of
					// PropertyGet, PropertySet or MethodInvoke. A caught exception thus identifies
					// which member was refused and what kind of access was attempted.
					throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Caption;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Caption", AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The value goes straight to the control without validation. Any error the control
				// reports comes back through COM interop as an exception thrown from this
				// assignment.
				ocx.Caption = value;
			}
		}
		/// <summary>
		/// FontName, FontSize and the FontBold, FontItalic, FontStrikethru and FontUnderline flags
		/// are separate COM properties from the Font override further down. Setting them does not
		/// change base.Font, so the Windows Forms font and these values can differ.
		/// </summary>
		[DispId(9), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string FontName
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontName", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontName;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontName", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontName = value;
			}
		}
		/// <summary>
		/// FontSize is a float, so fractional sizes such as 10.5 are passed unchanged, unlike the
		/// short-typed size and position properties elsewhere in this class.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(10)]
		public virtual float FontSize
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontSize", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontSize;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontSize", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontSize = value;
			}
		}
		[DispId(11), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool FontBold
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontBold", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontBold;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontBold", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontBold = value;
			}
		}
		[DispId(12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool FontItalic
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontItalic", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontItalic;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontItalic", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontItalic = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(13)]
		public virtual bool FontStrikethru
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontStrikethru", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontStrikethru;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontStrikethru", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontStrikethru = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(14)]
		public virtual bool FontUnderline
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontUnderline", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontUnderline;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontUnderline", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontUnderline = value;
			}
		}
		/// <summary>
		/// Maps to the control's AutoSize. The Ctl prefix keeps it apart from the inherited
		/// Control.AutoSize, so setting this changes only the ActiveX setting and leaves the
		/// Windows Forms layout flag as it was.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(15)]
		public virtual bool CtlAutoSize
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlAutoSize", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AutoSize;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlAutoSize", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.AutoSize = value;
			}
		}
		/// <summary>
		/// ComAliasName records that the COM side holds a 32-bit unsigned OLE color while the
		/// managed property exposes System.Drawing.Color. The getter and setter convert between the
		/// two forms, and the same pairing appears on every Color property here.
		/// </summary>
		[DispId(16), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color CtlForeColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlForeColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				// GetColorFromOleColor rebuilds a Color from the OLE value. For a plain RGB value
				// the low byte is red, so 0x000000FF reads back as pure red.
				return AxHost.GetColorFromOleColor((uint) ocx.ForeColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlForeColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				// GetOleColorFromColor drops alpha and packs the channels in blue-green-red order:
				// Color.FromArgb(0x12, 0x34, 0x56) becomes 0x00563412. This setter touches only
				// the control's ForeColor and never Control.ForeColor.
				ocx.ForeColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		/// <summary>
		/// Enum-typed properties such as this pass the interop enum straight through with no range
		/// check. A value cast from an integer that matches no declared member still reaches the
		/// control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(17)]
		public virtual FXRTX50GLib.enumFont3D Font3D
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Font3D", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Font3D;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Font3D", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Font3D = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(18)]
		public virtual FXRTX50GLib.enumMEffect MEffect
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MEffect", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MEffect;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MEffect", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MEffect = value;
			}
		}
		/// <summary>
		/// Short-typed properties accept -32768 to 32767. A caller converting from int must cast,
		/// and an unchecked cast wraps, so (short)40000 arrives at the control as -25536.
		/// </summary>
		[DispId(19), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short MDelay
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MDelay", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MDelay;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MDelay", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MDelay = value;
			}
		}
		/// <summary>
		/// MGrain and MDelay, like TGrain and TDelay further down, are independent properties here.
		/// The longer SetEffect and SetTranEffect overloads take their own delay and grain
		/// arguments as object, and the wrapper does not link the two paths.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(20)]
		public virtual short MGrain
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MGrain", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MGrain;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MGrain", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MGrain = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(21)]
		public virtual bool Multitask
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Multitask", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Multitask;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Multitask", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Multitask = value;
			}
		}
		/// <summary>
		/// DMode and DEffect1 to DEffect3 share names with the mode and dEffect1 to dEffect3
		/// arguments of SetDissolve. This wrapper forwards each one separately; any link between
		/// the properties and the method is decided inside the control.
		/// </summary>
		[DispId(22), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDissolve DMode
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DMode", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DMode;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DMode", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DMode = value;
			}
		}
		[DispId(23), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDEffect DEffect1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DEffect1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DEffect1;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DEffect1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DEffect1 = value;
			}
		}
		[DispId(24), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDEffect DEffect2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DEffect2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DEffect2;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DEffect2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DEffect2 = value;
			}
		}
		[DispId(25), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDEffect DEffect3
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DEffect3", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DEffect3;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DEffect3", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DEffect3 = value;
			}
		}
		/// <summary>
		/// FontShadowColor converts the same way as CtlForeColor. Color.Empty has all channels at
		/// zero and converts to 0, which the control receives as the RGB value for black, not as an
		/// unset color.
		/// </summary>
		[DispId(26), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color FontShadowColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontShadowColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.FontShadowColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontShadowColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontShadowColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(27), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short FontDropX
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontDropX", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontDropX;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontDropX", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontDropX = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(28)]
		public virtual short FontDropY
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontDropY", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontDropY;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontDropY", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontDropY = value;
			}
		}
		[DispId(29), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short FontBlockSize
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontBlockSize", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontBlockSize;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontBlockSize", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontBlockSize = value;
			}
		}
		/// <summary>
		/// Maps to the control's Update property. The prefix keeps it distinct from
		/// Control.Update(), the Windows Forms method that repaints invalidated regions, so calling
		/// that method never reaches this setting.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1)]
		public virtual bool CtlUpdate
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlUpdate", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Update;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlUpdate", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Update = value;
			}
		}
		/// <summary>
		/// Angle is forwarded as a short with no unit conversion or range check. Whatever limits
		/// apply are enforced by the control and reported as a COM error from the setter.
		/// </summary>
		[DispId(30), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short Angle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Angle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Angle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Angle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Angle = value;
			}
		}
		/// <summary>
		/// This property only reads and writes the control's Notify setting. The event subscribers
		/// attach to is the separately named NotifyEvent declared further down.
		/// </summary>
		[DispId(31), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Notify
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Notify", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Notify;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Notify", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Notify = value;
			}
		}
		[DispId(32), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color FontOutlineColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontOutlineColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.FontOutlineColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontOutlineColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontOutlineColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(33), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Wand
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Wand", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Wand;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Wand", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Wand = value;
			}
		}
		[DispId(34), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color WandColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("WandColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.WandColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("WandColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.WandColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(35)]
		public virtual short WandWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("WandWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WandWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("WandWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.WandWidth = value;
			}
		}
		/// <summary>
		/// NotifyDelay is an int rather than a short, so values up to 2147483647 pass without the
		/// wrap that affects the short-typed properties.
		/// </summary>
		[DispId(36), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int NotifyDelay
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("NotifyDelay", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.NotifyDelay;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("NotifyDelay", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.NotifyDelay = value;
			}
		}
		[DispId(37), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumCancelMode CancelMode
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CancelMode", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.CancelMode;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CancelMode", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.CancelMode = value;
			}
		}
		[DispId(38), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool FXEnabled
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXEnabled", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FXEnabled;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXEnabled", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FXEnabled = value;
			}
		}
		[DispId(39), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Overlay
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Overlay", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Overlay;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Overlay", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Overlay = value;
			}
		}
		[DispId(40), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumBackStyle BackStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BackStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BackStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BackStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BackStyle = value;
			}
		}
		/// <summary>
		/// Maps to the control's BackColor and not Control.BackColor. Assigning the Windows Forms
		/// BackColor does not pass through this wrapper, and this setter does not change the
		/// Windows Forms value.
		/// </summary>
		[DispId(41), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color CtlBackColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.BackColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlBackColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BackColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		/// <summary>
		/// FXCanceled, FXError and similar properties have setters here as well. The wrapper
		/// forwards writes without checking whether the control accepts them, so any refusal comes
		/// back as an exception from the setter.
		/// </summary>
		[DispId(42), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool FXCanceled
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXCanceled", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FXCanceled;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXCanceled", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FXCanceled = value;
			}
		}
		/// <summary>
		/// Maps to the control's Capture, typed by enumLblCapture. Control.Capture is a separate
		/// bool member for mouse capture, and this property does not read or change it.
		/// </summary>
		[DispId(43), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumLblCapture CtlCapture
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlCapture", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Capture;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("CtlCapture", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Capture = value;
			}
		}
		[DispId(44), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short FXError
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXError", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FXError;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXError", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FXError = value;
			}
		}
		/// <summary>
		/// GStyle, GSteps, GColor1 and GColor2 share names with the style, steps, color1 and color2
		/// arguments of SetGradient, and TGStyle through TGColor2 match SetTranGradient the same
		/// way. Writing the properties one by one and calling the method are separate paths in this
		/// wrapper.
		/// </summary>
		[DispId(45), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumGradient GStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.GStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.GStyle = value;
			}
		}
		[DispId(46), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short GSteps
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GSteps", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.GSteps;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GSteps", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.GSteps = value;
			}
		}
		[DispId(47), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color GColor1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GColor1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.GColor1);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GColor1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.GColor1 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(48), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color GColor2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GColor2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.GColor2);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("GColor2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.GColor2 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(49), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumGradient TGStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TGStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TGStyle = value;
			}
		}
		[DispId(50), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short TGSteps
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGSteps", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TGSteps;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGSteps", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TGSteps = value;
			}
		}
		[DispId(51), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color TGColor1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGColor1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.TGColor1);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGColor1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TGColor1 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(52), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color TGColor2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGColor2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.TGColor2);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGColor2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TGColor2 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(53), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumMEffect TEffect
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TEffect", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TEffect;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TEffect", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TEffect = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(54)]
		public virtual short TGrain
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGrain", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TGrain;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TGrain", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TGrain = value;
			}
		}
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(55)]
		public virtual short TDelay
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDelay", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TDelay;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDelay", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TDelay = value;
			}
		}
		/// <summary>
		/// TEnabled, TStyle, TForeColor, TBackColor and TOnly carry the names of SetTransition's
		/// enabled, style, fColor, bColor and tOnly arguments. The method takes bColor before
		/// fColor, the reverse of the order these properties appear in.
		/// </summary>
		[DispId(56), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool TEnabled
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TEnabled", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TEnabled;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TEnabled", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TEnabled = value;
			}
		}
		[DispId(57), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumTStyle TStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TStyle = value;
			}
		}
		[DispId(58), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color TForeColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TForeColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.TForeColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TForeColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TForeColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(59), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color TBackColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.TBackColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TBackColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TBackColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(60), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDissolve TDMode
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDMode", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TDMode;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDMode", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TDMode = value;
			}
		}
		[DispId(61), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDEffect TDEffect1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDEffect1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TDEffect1;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDEffect1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TDEffect1 = value;
			}
		}
		[DispId(62), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDEffect TDEffect2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDEffect2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TDEffect2;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDEffect2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TDEffect2 = value;
			}
		}
		[DispId(63), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDEffect TDEffect3
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDEffect3", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TDEffect3;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TDEffect3", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TDEffect3 = value;
			}
		}
		[DispId(64), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool TOnly
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TOnly", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TOnly;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TOnly", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TOnly = value;
			}
		}
		/// <summary>
		/// BOuter, BInner and Border properties correspond by name to the arguments of
		/// SetOuterBevel, SetInnerBevel and SetBorder. Those methods take widths and colors as
		/// object and pass them unconverted, whereas the Color properties here convert through
		/// GetOleColorFromColor themselves.
		/// </summary>
		[DispId(65), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short BOuterWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BOuterWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BOuterWidth = value;
			}
		}
		[DispId(66), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumBStyle BOuterStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BOuterStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BOuterStyle = value;
			}
		}
		[DispId(67), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color BOuterColor1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterColor1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.BOuterColor1);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterColor1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BOuterColor1 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(68), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color BOuterColor2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterColor2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.BOuterColor2);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BOuterColor2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BOuterColor2 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(69), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short BInnerWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BInnerWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BInnerWidth = value;
			}
		}
		[DispId(70), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumBStyle BInnerStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BInnerStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BInnerStyle = value;
			}
		}
		[DispId(71), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color BInnerColor1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerColor1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.BInnerColor1);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerColor1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BInnerColor1 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(72), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color BInnerColor2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerColor2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.BInnerColor2);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BInnerColor2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BInnerColor2 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(73), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short BorderWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BorderWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BorderWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BorderWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BorderWidth = value;
			}
		}
		[DispId(74), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color BorderColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.BorderColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BorderColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BorderColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(75), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumForeStyle ForeStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("ForeStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ForeStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("ForeStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ForeStyle = value;
			}
		}
		/// <summary>
		/// PrinterhDC and the four Printer position properties are 32-bit ints. A device-context
		/// handle held as an IntPtr must be narrowed with ToInt32 before it is assigned, and on a
		/// 64-bit process that call throws OverflowException if the value does not fit.
		/// </summary>
		[DispId(76), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int PrinterhDC
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterhDC", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PrinterhDC;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterhDC", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PrinterhDC = value;
			}
		}
		[DispId(77), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int PrinterHeight
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PrinterHeight;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterHeight", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PrinterHeight = value;
			}
		}
		[DispId(78), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int PrinterLeft
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterLeft", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PrinterLeft;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterLeft", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PrinterLeft = value;
			}
		}
		[DispId(79), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int PrinterTop
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterTop", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PrinterTop;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterTop", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PrinterTop = value;
			}
		}
		[DispId(80), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int PrinterWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PrinterWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PrinterWidth = value;
			}
		}
		[DispId(81), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumBackFill BackFill
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BackFill", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.BackFill;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("BackFill", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.BackFill = value;
			}
		}
		/// <summary>
		/// ComAliasName records the COM type as StdPicture. The getter turns the control's picture
		/// into a managed Image with GetPictureFromIPicture, and the setter converts the other way
		/// with GetIPictureFromPicture.
		/// </summary>
		[DispId(82), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("StdType.StdPicture")]
		public virtual Image Picture
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Picture", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return (Image)GetPictureFromIPicture(ocx.Picture);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Picture", AxHost.ActiveXInvokeKind.PropertySet);
				}
				// The object from GetIPictureFromPicture is cast to StdType.StdPicture before
				// assignment; an object of any other type would make this cast throw
				// InvalidCastException before the control is touched.
				ocx.Picture = (StdType.StdPicture) GetIPictureFromPicture(value);
			}
		}
		[DispId(83), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumPictureAlign PictureAlign
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureAlign", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PictureAlign;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureAlign", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PictureAlign = value;
			}
		}
		[DispId(84), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool PictureVisible
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureVisible", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PictureVisible;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureVisible", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PictureVisible = value;
			}
		}
		/// <summary>
		/// Transparent and TransparentColor are plain forwards. SetPictureTransparent further down
		/// takes a flag and an optional color as object, and it does not convert a
		/// System.Drawing.Color the way TransparentColor does.
		/// </summary>
		[DispId(85), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Transparent
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Transparent", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Transparent;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Transparent", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Transparent = value;
			}
		}
		[DispId(86), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color TransparentColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TransparentColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.TransparentColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TransparentColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TransparentColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		/// <summary>
		/// PictureX, PictureY, TextX and TextY each send one coordinate per COM call. SetPicturePos
		/// and SetTextPos send both coordinates in a single call.
		/// </summary>
		[DispId(87), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short PictureX
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureX", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PictureX;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureX", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PictureX = value;
			}
		}
		[DispId(88), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short PictureY
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureY", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PictureY;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PictureY", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PictureY = value;
			}
		}
		[DispId(89), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short TextX
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextX", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TextX;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextX", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TextX = value;
			}
		}
		[DispId(90), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short TextY
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextY", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TextY;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextY", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TextY = value;
			}
		}
		/// <summary>
		/// Enabled overrides Control.Enabled and, unlike the properties above, never throws when no
		/// control is attached. -514 is the stock OLE dispatch ID for Enabled, and Browsable(true)
		/// keeps it visible in the property grid.
		/// </summary>
		[Browsable(true), DispId(-514), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override bool Enabled
		{
			get
			{
				// The control is asked only when ocx is set and PropsValid() reports that its
				// properties can be read. In any other state the getter answers from base.Enabled.
				if ( ocx != null && this.PropsValid())
				{
					return ocx.Enabled;
				}
				else
				{
					return base.Enabled;
				}
			}
			set
			{
				// The Windows Forms flag is set first and always, so base.Enabled holds the value
				// even with no control attached, which is what the getter falls back to. The
				// ActiveX side is updated only when ocx already exists.
				base.Enabled = value;
				if ( ocx != null )
				{
					ocx.Enabled = value;
				}
			}
		}
        /// <summary>
        /// Font overrides Control.Font with the same two-sided scheme as Enabled. -512 is the stock
        /// OLE dispatch ID for Font, and ComAliasName marks the COM side as StdFont.
        /// </summary>
        [Browsable(true), DispId(-512), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("StdType.StdFont")]
		public override Font Font
		{
			get
			{
				if ( ocx != null && this.PropsValid())
				{
					// GetFontFromIFont builds a managed Font from the control's IFont. The result
					// therefore reflects the ActiveX font whenever the control is attached and
					// ready.
					return (Font)GetFontFromIFont(ocx.Font);
				}
				else
				{
					return base.Font;
				}
			}
			set
			{
				base.Font = value;
				if ( ocx != null )
				{
					// base.Font has already been replaced before this line runs. If
					// GetIFontFromFont, the StdFont cast or the assignment throws, the Windows
					// Forms font and the control's font are left different.
					ocx.Font = (StdType.StdFont) GetIFontFromFont((Font)value);
				}
			}
		}
		[DispId(91), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Preview
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Preview", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Preview;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Preview", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Preview = value;
			}
		}
		[DispId(92), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumTextAlignment Alignment
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Alignment", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Alignment;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Alignment", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Alignment = value;
			}
		}
		[DispId(93), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short TextW
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextW", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TextW;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextW", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TextW = value;
			}
		}
		[DispId(94), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short TextH
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextH", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.TextH;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("TextH", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.TextH = value;
			}
		}
		[DispId(95), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color Font3DColor1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Font3DColor1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.Font3DColor1);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Font3DColor1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Font3DColor1 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(96), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color Font3DColor2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Font3DColor2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.Font3DColor2);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Font3DColor2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Font3DColor2 =  AxHost.GetOleColorFromColor(value);
			}
		}
		/// <summary>
		/// Browsable(false) keeps hBmp, hPal and hDIB out of the property grid. They are 32-bit
		/// ints marked System.Int32 for COM, so any handle assigned must fit in 32 bits.
		/// </summary>
		[Browsable(false), DispId(97), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.Int32")]
		public virtual int hBmp
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("hBmp", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.hBmp;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("hBmp", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.hBmp = value;
			}
		}
		[Browsable(false), DispId(98), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.Int32")]
		public virtual int hPal
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("hPal", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.hPal;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("hPal", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.hPal = value;
			}
		}
		/// <summary>
		/// MousePointer uses the control's MousePointerConstants enum and does not set
		/// Control.Cursor. MouseIcon below takes an Image and converts it to a StdPicture in the
		/// same way Picture does.
		/// </summary>
		[DispId(2), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.MousePointerConstants MousePointer
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MousePointer", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MousePointer;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MousePointer", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MousePointer = value;
			}
		}
		[DispId(99), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("StdType.StdPicture")]
		public virtual Image MouseIcon
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MouseIcon", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return (Image)GetPictureFromIPicture(ocx.MouseIcon);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MouseIcon", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MouseIcon = (StdType.StdPicture) GetIPictureFromPicture(value);
			}
		}
		[DispId(100), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDesignStyle DesignStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DesignStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DesignStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DesignStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DesignStyle = value;
			}
		}
		[DispId(101), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool PrinterBanding
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterBanding", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PrinterBanding;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PrinterBanding", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PrinterBanding = value;
			}
		}
		[DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool ManagePalette
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("ManagePalette", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ManagePalette;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("ManagePalette", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ManagePalette = value;
			}
		}
		[DispId(102), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool MultiEffect
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MultiEffect", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MultiEffect;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MultiEffect", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MultiEffect = value;
			}
		}
		[DispId(103), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool AutoRedraw
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("AutoRedraw", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AutoRedraw;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("AutoRedraw", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.AutoRedraw = value;
			}
		}
		[DispId(104), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool EffectInProgress
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectInProgress", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectInProgress;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectInProgress", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectInProgress = value;
			}
		}
		[DispId(105), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumBorderStyle DrawStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DrawStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DrawStyle = value;
			}
		}
		[DispId(106), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short DrawWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DrawWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DrawWidth = value;
			}
		}
		/// <summary>
		/// DrawFillColor converts through the OLE color helpers like the other Color properties.
		/// The color arguments of DrawLine, DrawCircle and the other drawing methods are object and
		/// reach the control without any conversion.
		/// </summary>
		[DispId(107), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color DrawFillColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawFillColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.DrawFillColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawFillColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DrawFillColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(108), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumFillStyle DrawFillStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawFillStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DrawFillStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawFillStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DrawFillStyle = value;
			}
		}
		[DispId(109), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumDrawMode DrawMode
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawMode", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DrawMode;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("DrawMode", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.DrawMode = value;
			}
		}
		[DispId(110), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color FGColor1
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGColor1", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.FGColor1);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGColor1", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FGColor1 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(111), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color FGColor2
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGColor2", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.FGColor2);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGColor2", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FGColor2 =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(112), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumGradient FGStyle
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGStyle", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FGStyle;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGStyle", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FGStyle = value;
			}
		}
		[DispId(4), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Persistence
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Persistence", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Persistence;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Persistence", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Persistence = value;
			}
		}
		/// <summary>
		/// FXPicture is typed object and passes through with no conversion, unlike Picture, Mask
		/// and MouseIcon, which translate between Image and StdPicture. Callers must supply
		/// whatever COM value the control accepts.
		/// </summary>
		[DispId(113), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object FXPicture
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXPicture", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FXPicture;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FXPicture", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FXPicture = value;
			}
		}
		[Browsable(false), DispId(114), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.Int32")]
		public virtual int hDIB
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("hDIB", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.hDIB;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("hDIB", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.hDIB = value;
			}
		}
		[DispId(115), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short FGSteps
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGSteps", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FGSteps;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FGSteps", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FGSteps = value;
			}
		}
		/// <summary>
		/// Mask converts between Image and StdPicture through the same helpers as Picture.
		/// EffectMask, EffectX, EffectY, MaskW and MaskH below are separate forwards that the
		/// wrapper does not tie to this image.
		/// </summary>
		[DispId(116), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("StdType.StdPicture")]
		public virtual Image Mask
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Mask", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return (Image)GetPictureFromIPicture(ocx.Mask);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("Mask", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.Mask = (StdType.StdPicture) GetIPictureFromPicture(value);
			}
		}
		[DispId(117), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool EffectMask
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectMask", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectMask;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectMask", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectMask = value;
			}
		}
		[DispId(118), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short EffectX
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectX", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectX;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectX", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectX = value;
			}
		}
		[DispId(119), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short EffectY
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectY", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectY;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectY", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectY = value;
			}
		}
		[DispId(120), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short MaskH
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MaskH", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MaskH;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MaskH", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MaskH = value;
			}
		}
		[DispId(121), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short MaskW
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MaskW", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MaskW;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("MaskW", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.MaskW = value;
			}
		}
		[DispId(5), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool PaintNotify
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PaintNotify", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PaintNotify;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("PaintNotify", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.PaintNotify = value;
			}
		}
		/// <summary>
		/// UpdateArea and the UpdateX, UpdateY, UpdateW and UpdateH properties are independent.
		/// Each write is its own COM call, so setting a rectangle takes four separate steps with no
		/// grouping on the managed side.
		/// </summary>
		[DispId(122), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumUpdateArea UpdateArea
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateArea", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.UpdateArea;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateArea", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.UpdateArea = value;
			}
		}
		[DispId(123), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short UpdateX
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateX", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.UpdateX;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateX", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.UpdateX = value;
			}
		}
		[DispId(124), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short UpdateY
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateY", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.UpdateY;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateY", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.UpdateY = value;
			}
		}
		[DispId(125), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short UpdateW
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateW", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.UpdateW;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateW", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.UpdateW = value;
			}
		}
		[DispId(126), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short UpdateH
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateH", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.UpdateH;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("UpdateH", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.UpdateH = value;
			}
		}
		[DispId(127), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short EffectStatus
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectStatus", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectStatus;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectStatus", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectStatus = value;
			}
		}
		[DispId(6), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool EffectCue
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectCue", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectCue;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectCue", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectCue = value;
			}
		}
		[DispId(7), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool EffectIncrement
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectIncrement", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectIncrement;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectIncrement", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectIncrement = value;
			}
		}
		[DispId(128), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool OuterBorder
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("OuterBorder", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.OuterBorder;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("OuterBorder", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.OuterBorder = value;
			}
		}
		[DispId(129), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ComAliasName("System.UInt32")]
		public virtual Color OuterBorderColor
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("OuterBorderColor", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return AxHost.GetColorFromOleColor((uint) ocx.OuterBorderColor);
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("OuterBorderColor", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.OuterBorderColor =  AxHost.GetOleColorFromColor(value);
			}
		}
		[DispId(130), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool FocusBox
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FocusBox", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FocusBox;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FocusBox", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FocusBox = value;
			}
		}
		[DispId(131), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual FXRTX50GLib.enumPriority EffectPriority
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectPriority", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectPriority;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectPriority", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectPriority = value;
			}
		}
		/// <summary>
		/// ZLevel is an int, and it is forwarded unchanged like NotifyDelay and the Printer
		/// properties.
		/// </summary>
		[DispId(8), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual int ZLevel
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("ZLevel", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ZLevel;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("ZLevel", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.ZLevel = value;
			}
		}
		[DispId(132), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool FontScale
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontScale", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontScale;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontScale", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontScale = value;
			}
		}
		/// <summary>
		/// This public short FontHeight hides the protected int Control.FontHeight. Code in a
		/// subclass that reads FontHeight gets this wrapper, which requires ocx, rather than the
		/// Windows Forms value.
		/// </summary>
		[DispId(133), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short FontHeight
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontHeight", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontHeight;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontHeight", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontHeight = value;
			}
		}
		[DispId(134), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual short FontWidth
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontWidth", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.FontWidth;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("FontWidth", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.FontWidth = value;
			}
		}
		[DispId(135), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual string SN
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("SN", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.SN;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("SN", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.SN = value;
			}
		}
		[DispId(136), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool EffectAborted
		{
			get
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectAborted", AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return ocx.EffectAborted;
			}
			set
			{
				if ( ocx == null )
				{
					throw new AxHost.InvalidActiveXStateException("EffectAborted", AxHost.ActiveXInvokeKind.PropertySet);
				}
				ocx.EffectAborted = value;
			}
		}
		/// <summary>
		/// The accessors are marked Synchronized, so each add or remove locks on this instance.
		/// Concurrent subscriptions therefore cannot lose a delegate while the field is being
		/// combined.
		/// </summary>
		public event  EventHandler Change
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { changeHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { changeHandler -= value; }
		}
		/// <summary>
		/// The Event suffix on this and the events below keeps them apart from Control's own Click,
		/// MouseDown, GotFocus and similar events. Handlers on the Control events receive Windows
		/// Forms notifications, while handlers here receive what the ActiveX control fires.
		/// </summary>
		public event  EventHandler NotifyEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { notifyHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { notifyHandler -= value; }
		}
		public event  EventHandler ClickEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { clickHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { clickHandler -= value; }
		}
		/// <summary>
		/// DblClick keeps its plain name because Control calls its own event DoubleClick, so no
		/// inherited member is hidden.
		/// </summary>
		public event  EventHandler DblClick
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { dblClickHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { dblClickHandler -= value; }
		}
		/// <summary>
		/// Subscribers must match _DFxrtx50gEvents_MouseDownEventHandler, not MouseEventHandler. A
		/// Windows Forms mouse handler cannot be attached here without an adapter.
		/// </summary>
		public event _DFxrtx50gEvents_MouseDownEventHandler MouseDownEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { mouseDownHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { mouseDownHandler -= value; }
		}
		public event _DFxrtx50gEvents_MouseMoveEventHandler MouseMoveEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { mouseMoveHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { mouseMoveHandler -= value; }
		}
		public event _DFxrtx50gEvents_MouseUpEventHandler MouseUpEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { mouseUpHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { mouseUpHandler -= value; }
		}
		public event  EventHandler GotFocusEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { gotFocusHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { gotFocusHandler -= value; }
		}
		public event  EventHandler LostFocusEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { lostFocusHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { lostFocusHandler -= value; }
		}
		/// <summary>
		/// PaintNotifyEvent is separate from Control.Paint. Its handlers receive plain EventArgs,
		/// not PaintEventArgs with a Graphics object.
		/// </summary>
		public event  EventHandler PaintNotifyEvent
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { paintNotifyHandler += value; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { paintNotifyHandler -= value; }
		}
		/// <summary>
		/// Method wrappers report MethodInvoke in the exception and otherwise forward directly. The
		/// coordinates are shorts, so the -32768 to 32767 range described for the short properties
		/// applies.
		/// </summary>
		public virtual void SetTextPos(short x, short y)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTextPos", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetTextPos(x, y);
		}
		public virtual void SetPicturePos(short x, short y)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetPicturePos", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetPicturePos(x, y);
		}
		/// <summary>
		/// This short overload calls the COM method by reflection and fills the color argument with
		/// Type.Missing. COM interop passes that as an omitted optional argument, so the control
		/// sees only the flag.
		/// </summary>
		public virtual void SetPictureTransparent(bool flag)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetPictureTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The array length must equal the interop method's parameter count, two here: flag
			// plus one Type.Missing. A mismatch makes MethodInfo.Invoke throw
			// TargetParameterCountException.
			object[] paramArrayOfObjects = new object[]{flag, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			// GetMethod by name alone throws AmbiguousMatchException if the interface type
			// declares more than one method with this name. It returns null if there is none, and
			// then the Invoke below throws NullReferenceException.
			System.Reflection.MethodInfo method = T.GetMethod("SetPictureTransparent");
			// An exception raised by the control reaches the caller wrapped in
			// TargetInvocationException, with the original error as InnerException. The
			// two-argument overload below throws that error directly, so a caller of both must
			// handle both forms.
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetPictureTransparent(bool flag, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetPictureTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// The full overload calls the interface directly. Passing Type.Missing as color here
			// has the same effect as the one-argument overload, without going through reflection.
			ocx.SetPictureTransparent(flag, color);
		}
		public virtual void SetEffectPos(short x, short y)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetEffectPos", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetEffectPos(x, y);
		}
		/// <summary>
		/// filename reaches the control unchanged. The wrapper does no path resolution, existence
		/// check or overwrite check of its own.
		/// </summary>
		public virtual void SaveControl(string filename)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SaveControl", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SaveControl(filename);
		}
		public virtual void CaptureNow()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("CaptureNow", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.CaptureNow();
		}
		/// <summary>
		/// SetSize and SetXY call the control's own methods. They do not assign this wrapper's Size
		/// or Location properties.
		/// </summary>
		public virtual void SetSize(short width, short height)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetSize", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetSize(width, height);
		}
		public virtual void SetXY(short x, short y)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetXY", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetXY(x, y);
		}
		public virtual void SetVisible(bool mode)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetVisible", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetVisible(mode);
		}
		/// <summary>
		/// This is reached both directly and through the delegate registered in the constructor.
		/// Either way it throws InvalidActiveXStateException if ocx is null.
		/// </summary>
		public virtual void AboutBox()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AboutBox();
		}
		/// <summary>
		/// Declared virtual rather than override, so it hides Control.Refresh. A call through a
		/// Control-typed reference runs the Windows Forms refresh, and only a call through
		/// AxFXRtext or a subclass reaches the control's Refresh.
		/// </summary>
		public virtual void Refresh()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("Refresh", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Refresh();
		}
		/// <summary>
		/// hWnd is a method that asks the control on every call and returns an int, unlike
		/// Control.Handle, an IntPtr managed by AxHost. Wrapping the value with new IntPtr(value)
		/// is needed before passing it to APIs that take a handle.
		/// </summary>
		public virtual int hWnd()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			int ret = ocx.hWnd();
			return ret;
		}
		/// <summary>
		/// A method named Paint hides the inherited Control.Paint event for code using an AxFXRtext
		/// reference. Subscribing to the Windows Forms paint event therefore needs a cast to
		/// Control.
		/// </summary>
		public virtual void Paint()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("Paint", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Paint();
		}
		public virtual void UpdatePalette(bool redraw)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("UpdatePalette", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.UpdatePalette(redraw);
		}
		/// <summary>
		/// PauseEffect, ResumeEffect and AbortEffect keep no state on the managed side. Whether a
		/// resume without a prior pause is accepted is left entirely to the control.
		/// </summary>
		public virtual void PauseEffect()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("PauseEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.PauseEffect();
		}
		public virtual void ResumeEffect()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("ResumeEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ResumeEffect();
		}
		public virtual void AbortEffect()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("AbortEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AbortEffect();
		}
		/// <summary>
		/// Compose, DeleteCompose, ExportCompose, ReCompose and the two Transparent variants are
		/// independent forwards. This wrapper imposes no order between them.
		/// </summary>
		public virtual void Compose()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("Compose", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Compose();
		}
		public virtual void DeleteCompose()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DeleteCompose", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DeleteCompose();
		}
		public virtual void ExportCompose()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("ExportCompose", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ExportCompose();
		}
		/// <summary>
		/// Lock and UnLock keep no count on the managed side, so any pairing of the two is left to
		/// the caller and the control.
		/// </summary>
		public virtual void Lock()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("Lock", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Lock();
		}
		public virtual void UnLock()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("UnLock", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.UnLock();
		}
		/// <summary>
		/// The short form supplies only name and leaves size, bold, italic, underline and
		/// strikethru omitted. SetFontType(name) is equivalent to the six-argument overload with
		/// Type.Missing in each of the last five positions.
		/// </summary>
		public virtual void SetFontType(string name)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetFontType", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Six elements, one per parameter of the interop method: name followed by five
			// Type.Missing values. Adding or removing a parameter on the interface means changing
			// this count too.
			object[] paramArrayOfObjects = new object[]{name, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetFontType");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		/// <summary>
		/// The optional arguments are object so each can carry a boxed value or Type.Missing on its
		/// own. For example, SetFontType(name, 12, true, Type.Missing, Type.Missing, Type.Missing)
		/// passes size and bold and leaves the rest omitted.
		/// </summary>
		public virtual void SetFontType(string name, object size, object bold, object italic, object underline, object strikethru)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetFontType", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetFontType(name, size, bold, italic, underline, strikethru);
		}
		/// <summary>
		/// Four elements: style and three Type.Missing values for width, color1 and color2.
		/// SetInnerBevel below builds the same shape for its own method.
		/// </summary>
		public virtual void SetOuterBevel(short style)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetOuterBevel", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{style, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetOuterBevel");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetOuterBevel(short style, object width, object color1, object color2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetOuterBevel", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetOuterBevel(style, width, color1, color2);
		}
		public virtual void SetInnerBevel(short style)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetInnerBevel", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{style, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetInnerBevel");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetInnerBevel(short style, object width, object color1, object color2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetInnerBevel", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetInnerBevel(style, width, color1, color2);
		}
		/// <summary>
		/// Two elements: width and one Type.Missing for color, matching the two-argument overload
		/// that follows.
		/// </summary>
		public virtual void SetBorder(short width)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetBorder", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{width, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetBorder");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetBorder(short width, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetBorder", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetBorder(width, color);
		}
		/// <summary>
		/// Eight elements: style followed by seven Type.Missing values for blockSize, dropX, dropY,
		/// shadowColor, outlineColor, color3D1 and color3D2.
		/// </summary>
		public virtual void Set3DFont(short style)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("Set3DFont", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{style, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("Set3DFont");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		/// <summary>
		/// Every optional argument here is object and is passed unconverted. A System.Drawing.Color
		/// given as shadowColor or outlineColor is not turned into an OLE color the way
		/// FontShadowColor and FontOutlineColor convert theirs.
		/// </summary>
		public virtual void Set3DFont(short style, object blockSize, object dropX, object dropY, object shadowColor, object outlineColor, object color3D1, object color3D2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("Set3DFont", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Set3DFont(style, blockSize, dropX, dropY, shadowColor, outlineColor, color3D1, color3D2);
		}
		/// <summary>
		/// Three elements: effect plus Type.Missing for delay and grain. SetTranEffect below uses
		/// the same layout for its own method.
		/// </summary>
		public virtual void SetEffect(short effect)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{effect, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetEffect");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetEffect(short effect, object delay, object grain)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetEffect(effect, delay, grain);
		}
		/// <summary>
		/// Six elements: mode plus five Type.Missing values for dEffect1, dEffect2, dEffect3, delay
		/// and grain. SetTranDissolve repeats this shape.
		/// </summary>
		public virtual void SetDissolve(short mode)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetDissolve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{mode, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetDissolve");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetDissolve(short mode, object dEffect1, object dEffect2, object dEffect3, object delay, object grain)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetDissolve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetDissolve(mode, dEffect1, dEffect2, dEffect3, delay, grain);
		}
		public virtual void SetTranEffect(short effect)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTranEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{effect, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetTranEffect");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetTranEffect(short effect, object delay, object grain)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTranEffect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetTranEffect(effect, delay, grain);
		}
		public virtual void SetTranDissolve(short mode)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTranDissolve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{mode, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetTranDissolve");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetTranDissolve(short mode, object dEffect1, object dEffect2, object dEffect3, object delay, object grain)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTranDissolve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetTranDissolve(mode, dEffect1, dEffect2, dEffect3, delay, grain);
		}
		/// <summary>
		/// Five elements: enabled plus Type.Missing for style, bColor, fColor and tOnly. The order
		/// is bColor before fColor, as in the full overload.
		/// </summary>
		public virtual void SetTransition(bool enabled)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTransition", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{enabled, Type.Missing, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetTransition");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetTransition(bool enabled, object style, object bColor, object fColor, object tOnly)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTransition", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetTransition(enabled, style, bColor, fColor, tOnly);
		}
		/// <summary>
		/// Four elements: style plus Type.Missing for steps, color1 and color2. SetTranGradient
		/// below is built the same way.
		/// </summary>
		public virtual void SetGradient(short style)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetGradient", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{style, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetGradient");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetGradient(short style, object steps, object color1, object color2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetGradient", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetGradient(style, steps, color1, color2);
		}
		public virtual void SetTranGradient(short style)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTranGradient", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{style, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("SetTranGradient");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void SetTranGradient(short style, object steps, object color1, object color2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetTranGradient", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetTranGradient(style, steps, color1, color2);
		}
		/// <summary>
		/// Seven elements: the four coordinates and Type.Missing for color, box and fill. The short
		/// form therefore lets the control choose all three.
		/// </summary>
		public virtual void DrawLine(short x1, short y1, short x2, short y2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawLine", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x1, y1, x2, y2, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawLine");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		/// <summary>
		/// color, box and fill are object, so each may be a boxed value or Type.Missing
		/// independently. No Color conversion happens on the way to the control.
		/// </summary>
		public virtual void DrawLine(short x1, short y1, short x2, short y2, object color, object box, object fill)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawLine", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawLine(x1, y1, x2, y2, color, box, fill);
		}
		/// <summary>
		/// Five elements: x, y and radius plus Type.Missing for color and aspect.
		/// </summary>
		public virtual void DrawCircle(short x, short y, short radius)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawCircle", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x, y, radius, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawCircle");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void DrawCircle(short x, short y, short radius, object color, object aspect)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawCircle", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawCircle(x, y, radius, color, aspect);
		}
		/// <summary>
		/// Nine elements: the eight coordinates of four points plus Type.Missing for color.
		/// </summary>
		public virtual void DrawCurve(short x1, short y1, short x2, short y2, short x3, short y3, short x4, short y4)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawCurve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x1, y1, x2, y2, x3, y3, x4, y4, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawCurve");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void DrawCurve(short x1, short y1, short x2, short y2, short x3, short y3, short x4, short y4, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawCurve", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawCurve(x1, y1, x2, y2, x3, y3, x4, y4, color);
		}
		/// <summary>
		/// The short form gives only the first two points. The array pads with nine Type.Missing
		/// values, eight for x3 through y6 and one for color, for 13 elements in all.
		/// </summary>
		public virtual void DrawPolygon(short x1, short y1, short x2, short y2)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawPolygon", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x1, y1, x2, y2, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawPolygon");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		/// <summary>
		/// Points three to six are object, unlike the first two, so each coordinate can be omitted
		/// with Type.Missing. A polygon with three points passes values for x3 and y3 and
		/// Type.Missing for x4 through y6.
		/// </summary>
		public virtual void DrawPolygon(short x1, short y1, short x2, short y2, object x3, object y3, object x4, object y4, object x5, object y5, object x6, object y6, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawPolygon", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawPolygon(x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6, color);
		}
		/// <summary>
		/// The pixel color is returned as the raw int the control gives, with no conversion to
		/// System.Drawing.Color, unlike the Color properties.
		/// </summary>
		public virtual int GetPixelColor(short x, short y)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("GetPixelColor", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			int ret = ocx.GetPixelColor(x, y);
			return ret;
		}
		/// <summary>
		/// color is object and is passed without conversion. A System.Drawing.Color given here does
		/// not go through GetOleColorFromColor.
		/// </summary>
		public virtual void SetPixelColor(short x, short y, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("SetPixelColor", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetPixelColor(x, y, color);
		}
		/// <summary>
		/// Seven elements: four corner coordinates, roundW, roundH and Type.Missing for color.
		/// DrawArc and DrawPie below use the same seven-element layout with their angle arguments.
		/// </summary>
		public virtual void DrawRoundRect(short x1, short y1, short x2, short y2, short roundW, short roundH)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawRoundRect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x1, y1, x2, y2, roundW, roundH, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawRoundRect");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void DrawRoundRect(short x1, short y1, short x2, short y2, short roundW, short roundH, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawRoundRect", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawRoundRect(x1, y1, x2, y2, roundW, roundH, color);
		}
		public virtual void DrawArc(short x1, short y1, short x2, short y2, short startAngle, short endAngle)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawArc", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x1, y1, x2, y2, startAngle, endAngle, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawArc");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void DrawArc(short x1, short y1, short x2, short y2, short startAngle, short endAngle, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawArc", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawArc(x1, y1, x2, y2, startAngle, endAngle, color);
		}
		public virtual void DrawPie(short x1, short y1, short x2, short y2, short startAngle, short endAngle)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawPie", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			object[] paramArrayOfObjects = new object[]{x1, y1, x2, y2, startAngle, endAngle, Type.Missing};
			System.Type T = typeof ( FXRTX50GLib._DFxrtx50g );
			System.Reflection.MethodInfo method = T.GetMethod("DrawPie");
			method.Invoke(ocx, paramArrayOfObjects);
		}
		public virtual void DrawPie(short x1, short y1, short x2, short y2, short startAngle, short endAngle, object color)
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DrawPie", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DrawPie(x1, y1, x2, y2, startAngle, endAngle, color);
		}
		/// <summary>
		/// DeletePicture is a plain forward. It does not reset the managed side of Picture, which
		/// reads from the control on every access anyway.
		/// </summary>
		public virtual void DeletePicture()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("DeletePicture", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.DeletePicture();
		}
		public virtual void ReCompose()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("ReCompose", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ReCompose();
		}
		public virtual void ComposeTransparent()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("ComposeTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ComposeTransparent();
		}
		public virtual void ReComposeTransparent()
		{
			if ( ocx == null )
			{
				throw new AxHost.InvalidActiveXStateException("ReComposeTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ReComposeTransparent();
		}
		/// <summary>
		/// ConnectionPointCookie needs the attached control, so this depends on AttachInterfaces
		/// having set ocx. If anything throws, the catch leaves cookie null: the control still
		/// works through properties and methods, but none of the events below are raised.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				// Create the event multicaster and attach it to the control ocx object.
				eventMulticaster = new AxFXRtextEventMulticaster(this);
                // The third argument names the COM events interface the sink answers to. The
                // control calls the multicaster through that interface, and the cookie records the
                // connection for DetachSink.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(FXRTX50GLib._DFxrtx50gEvents));
			}
			catch (Exception)
			{
			}
		}
		/// <summary>
		/// Releases the connection made in CreateSink. Any exception is swallowed, including the
		/// one raised when cookie is null because CreateSink failed.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				// After Disconnect the control no longer calls the multicaster, so the RaiseOn
				// methods stop firing even though the handler fields keep their subscribers.
				cookie.Disconnect();
			}
			catch (Exception)
			{
			}
		}
		/// <summary>
		/// AxHost calls this once the ActiveX object exists. The result decides whether ocx is
		/// usable for every wrapper in this class.
		/// </summary>
		protected override void AttachInterfaces()
		{
			// Get a typed reference to the ActiveX control itself.
			try
			{
				// The cast throws InvalidCastException if the object does not implement
				// _DFxrtx50g. The catch then leaves ocx null, and every wrapper reports
				// InvalidActiveXStateException.
				ocx = (FXRTX50GLib._DFxrtx50g) GetOcx();
			}
			catch (Exception)
			{
			}
		}
		
		
		// Here follow the event sinks.  These functions will be
		// invoked by the AxFXRtextEventMulticaster, because that object is
		// passed to the ActiveX control itself (in CreateSink) as
		// an object supporting the default events interface for the control.
		
		
		// for event Change
		internal void RaiseOnChange(object sender, EventArgs e)
		{
			// With no subscribers the notification is dropped silently. sender and e are passed on
			// unchanged from the caller.
			if (changeHandler != null)
			{
				changeHandler(sender, e);
			}
		}
		
		// for event NotifyEvent
		internal void RaiseOnNotifyEvent(object sender, EventArgs e)
		{
			// Handlers run synchronously on the thread that calls this method. An exception thrown
			// by a handler propagates back to that caller.
			if (notifyHandler != null)
			{
				notifyHandler(sender, e);
			}
		}
		
		// for event ClickEvent
		internal void RaiseOnClickEvent(object sender, EventArgs e)
		{
			// Only delegates added through ClickEvent run here. Handlers on the inherited
			// Control.Click are not involved.
			if (clickHandler != null)
			{
				clickHandler(sender, e);
			}
		}
		
		// for event DblClick
		internal void RaiseOnDblClick(object sender, EventArgs e)
		{
			// A multicast delegate runs its subscribers in the order they were added. If one
			// throws, the ones after it in the list do not run.
			if (dblClickHandler != null)
			{
				dblClickHandler(sender, e);
			}
		}
		
		// for event MouseDownEvent
		internal void RaiseOnMouseDownEvent(object sender, _DFxrtx50gEvents_MouseDownEvent e)
		{
			// The mouse-down argument object is handed over unchanged. Handlers see exactly what
			// the multicaster passed in.
			if (mouseDownHandler != null)
			{
				mouseDownHandler(sender, e);
			}
		}
		
		// for event MouseMoveEvent
		internal void RaiseOnMouseMoveEvent(object sender, _DFxrtx50gEvents_MouseMoveEvent e)
		{
			// Invoked once per call with no throttling or coalescing on the managed side, so every
			// notification the control delivers reaches each subscriber.
			if (mouseMoveHandler != null)
			{
				mouseMoveHandler(sender, e);
			}
		}
		
		// for event MouseUpEvent
		internal void RaiseOnMouseUpEvent(object sender, _DFxrtx50gEvents_MouseUpEvent e)
		{
			// Same pattern as the other mouse raise methods: a null check, then a synchronous
			// invoke with the original argument object.
			if (mouseUpHandler != null)
			{
				mouseUpHandler(sender, e);
			}
		}
		
		// for event GotFocusEvent
		internal void RaiseOnGotFocusEvent(object sender, EventArgs e)
		{
			// Separate from Control.GotFocus. Subscribers to that event are not called by this
			// method.
			if (gotFocusHandler != null)
			{
				gotFocusHandler(sender, e);
			}
		}
		
		// for event LostFocusEvent
		internal void RaiseOnLostFocusEvent(object sender, EventArgs e)
		{
			// Separate from Control.LostFocus. Subscribers to that event are not called by this
			// method.
			if (lostFocusHandler != null)
			{
				lostFocusHandler(sender, e);
			}
		}
		
		// for event PaintNotifyEvent
		internal void RaiseOnPaintNotifyEvent(object sender, EventArgs e)
		{
			// Raises PaintNotifyEvent with plain EventArgs. Handlers get no Graphics object from
			// here and must obtain any drawing surface themselves.
			if (paintNotifyHandler != null)
			{
				paintNotifyHandler(sender, e);
			}
		}
	}
	
}
