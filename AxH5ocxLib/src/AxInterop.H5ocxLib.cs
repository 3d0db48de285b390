/*
 * Hosts one ActiveX control inside Windows Forms through AxHost and exposes its properties as
 * typed .NET properties that forward to the interface held in ocx. BackColor, Font and Enabled
 * override Control members: their setters always update the base Control value and forward it only
 * when ocx is set, and their getters read the control only when ocx is set and PropsValid is true,
 * so these three work before the control exists. Every other property keeps no local copy and
 * throws InvalidActiveXStateException whenever ocx is null. The remaining fields hold event-sink
 * state and one delegate list per control event.
 */
namespace AxH5ocxLib {
    [System.ComponentModel.DefaultEvent("Align")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{adb3ece0-1873-11d0-99b4-00550076453d}")]
    [System.ComponentModel.DesignTimeVisible(true)]
    public partial class AxHighEditPro : System.Windows.Forms.AxHost {
        
        /// <summary>
        /// Typed interface through which every property below reads and writes. Each accessor tests
        /// it for null before use. While it is null, the three overridden stock properties fall
        /// back to the base Control values, and all other properties throw.
        /// </summary>
        private H5ocxLib._DHighEdit ocx;
        
        private AxHighEditProEventMulticaster eventMulticaster;
        
        /// <summary>
        /// AxHost connection-point cookie, the object that represents an event sink connected to a
        /// COM connection point on the control; its Disconnect method ends that connection.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Each field below stores the delegate list for one editor event, under the name that its
        /// RaiseOn method and event accessors use; a few events use plain EventHandler.
        /// </summary>
        private _DHighEditEvents_HScrollEventHandler a;
        
        private _DHighEditEvents_VScrollEventHandler b;
        
        private _DHighEditEvents_QueryCloseChildEventHandler c;
        
        private _DHighEditEvents_DisplayFlagsEventHandler d;
        
        private _DHighEditEvents_FieldModifyEventHandler f;
        
        private _DHighEditEvents_CharEventHandler g;
        
        private _DHighEditEvents_HEMKeyDownEventHandler h;
        
        private _DHighEditEvents_HEMSysKeyDownEventHandler i;
        
        private _DHighEditEvents_HEMSysKeyUpEventHandler j;
        
        private System.EventHandler k;

        private System.EventHandler l;

        private _DHighEditEvents_ButtonDownEventHandler m;
        
        private _DHighEditEvents_HEMMouseMoveEventHandler n;
        
        private _DHighEditEvents_ButtonUpEventHandler o;
        
        private _DHighEditEvents_HEMKeyUpEventHandler p;
        
        private _DHighEditEvents_PrintFootEventHandler q;
        
        private _DHighEditEvents_PrintHeadEventHandler r;
        
        private _DHighEditEvents_HyperLinkClickedEventHandler s;
        
        private _DHighEditEvents_MenuBarCommandEventHandler t;
        
        private _DHighEditEvents_InitPageEventHandler u;
        
        private System.EventHandler v;

        private _DHighEditEvents_AlignEventHandler w;
        
        private _DHighEditEvents_SpacingEventHandler x;
        
        private _DHighEditEvents_StyleEventHandler y;
        
        private _DHighEditEvents_ErrorBlockMarkEventHandler z;
        
        private _DHighEditEvents_ErrorFontEventHandler aa;
        
        private _DHighEditEvents_ErrorHEFileEventHandler ab;
        
        private _DHighEditEvents_ErrorLoadEventHandler ac;
        
        private _DHighEditEvents_ErrorMemoryEventHandler ad;
        
        private _DHighEditEvents_ErrorPrinterEventHandler ae;
        
        private _DHighEditEvents_ErrorRTFFileEventHandler af;
        
        private _DHighEditEvents_ErrorSaveEventHandler ag;
        
        private _DHighEditEvents_ErrorStartEventHandler ah;
        
        private _DHighEditEvents_ErrorTmpCloseEventHandler ai;
        
        private _DHighEditEvents_ErrorTmpOpenEventHandler aj;
        
        private _DHighEditEvents_ErrorSearchEventHandler ak;
        
        private _DHighEditEvents_ErrorNotFoundEventHandler al;
        
        private _DHighEditEvents_ErrorTmpSpaceEventHandler am;
        
        private _DHighEditEvents_ErrorWriteAccessEventHandler an;
        
        private _DHighEditEvents_LowMemoryEventHandler ao;
        
        private _DHighEditEvents_WrongFileVersionEventHandler ap;
        
        private System.EventHandler aq;
        
        private System.EventHandler ar;
        
        private _DHighEditEvents_FieldInsertEventHandler at;
        
        private _DHighEditEvents_FontEventHandler au;
        
        private _DHighEditEvents_FontSizeEventHandler av;
        
        private _DHighEditEvents_FileExistsEventHandler aw;

        private _DHighEditEvents_FieldSelectEventHandler ax;

        private _DHighEditEvents_FieldEndEventHandler ay;

        /// <summary>
        /// AxHost takes the CLSID as a string and uses it to create the ActiveX instance. The value
        /// is identical to the ClsidAttribute on the class, so the designer and the runtime refer
        /// to the same COM class.
        /// </summary>
        public AxHighEditPro() : 
                base("adb3ece0-1873-11d0-99b4-00550076453d") {
            // Registers this class's AboutBox method as the delegate AxHost calls when its
            // about-box action is requested, for example through ShowAboutBox.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }
        
        /// <summary>
        /// Stock property with a negative DispId, overriding Control.BackColor. The ComAliasName
        /// records that the control stores the colour as an unsigned 32-bit OLE colour, which is
        /// why both accessors convert between Color and that form.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(-501)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public override System.Drawing.Color BackColor {
            get {
                // Both conditions are needed. A non-null ocx alone is not enough, because the
                // control's value is read only when PropsValid also returns true; otherwise the
                // value kept by the base Control is returned.
                if ((ocx != null)) {
                    if (PropsValid()) {
                        // Converts the control's OLE colour into a Color. An OLE colour packs the
                        // channels as 0x00BBGGRR, so 0x000000FF comes back as pure red.
                        return GetColorFromOleColor(this.ocx.BackColor);
                    }
                }
                return base.BackColor;
            }
            set {
                // The base value is set first and unconditionally. The wrapper then keeps the
                // colour even while ocx is null, and Control raises BackColorChanged when the
                // value differs.
                base.BackColor = value;
                if ((ocx != null)) {
                    // Reverse conversion of the one in the getter: Color.Red becomes 0x000000FF.
                    // Unlike the getter, the setter checks only ocx and not PropsValid.
                    this.ocx.BackColor = GetOleColorFromColor(value);
                }
            }
        }
        
        /// <summary>
        /// Font follows the same fallback pattern as BackColor. The control exposes its font as a
        /// COM font object, the IFontDisp named in ComAliasName, rather than as a
        /// System.Drawing.Font.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasName("StdType.IFontDisp")]
        [System.Runtime.InteropServices.DispId(-512)]
        public override System.Drawing.Font Font {
            get {
                if ((ocx != null)) {
                    if (PropsValid()) {
                        // GetFontFromIFont builds a System.Drawing.Font from the control's COM
                        // font object, so each read returns a value derived from the control's
                        // current font.
                        return GetFontFromIFont(this.ocx.Font);
                    }
                }
                return base.Font;
            }
            set {
                // Storing into base.Font first keeps the font available to the wrapper before the
                // control exists. It also lets Control raise FontChanged.
                base.Font = value;
                if ((ocx != null)) {
                    // GetIFontFromFont returns a plain object, so it must be cast to
                    // StdType.IFontDisp to match the type of the control's Font property.
                    this.ocx.Font = ((StdType.IFontDisp)(GetIFontFromFont(value)));
                }
            }
        }
        
        /// <summary>
        /// First of the properties that exist only on the control. Unlike the three overrides, it
        /// has no base value to fall back on, so any read or write before ocx is assigned throws.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ReturnsVisible {
            get {
                if ((this.ocx == null)) {
                    // The exception carries the property name and the kind of access, PropertyGet
                    // here, so the error message says exactly which access failed.
                    throw new InvalidActiveXStateException("ReturnsVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReturnsVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ReturnsVisible", ActiveXInvokeKind.PropertySet);
                }
                // The value goes straight through. Nothing is cached in the wrapper, so the next
                // read returns whatever the control reports, which may differ from what was
                // written.
                this.ocx.ReturnsVisible = value;
            }
        }
        
        /// <summary>
        /// Uses a negative stock DispId, like BackColor, but is declared as a new virtual member
        /// rather than an override. It therefore follows the throwing pattern. The short value is
        /// passed through with no range check in this wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(-504)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual short BorderStyle {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Same shape as BackColor, without a conversion step because both sides are bool. The
        /// getter falls back to base.Enabled when ocx is null or PropsValid is false.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(-514)]
        public override bool Enabled {
            get {
                if ((ocx != null)) {
                    if (PropsValid()) {
                        return this.ocx.Enabled;
                    }
                }
                // Fallback path, also taken after the control's properties stop being valid. It
                // returns the value last stored through the setter or inherited from Control.
                return base.Enabled;
            }
            set {
                // Updating base.Enabled first keeps the wrapper's enabled state and EnabledChanged
                // in step with what is forwarded to the control.
                base.Enabled = value;
                if ((ocx != null)) {
                    this.ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        /// Browsable(false) hides this from the property grid. The value is the window handle the
        /// control itself reports, typed as a 32-bit int per ComAliasName, and it is read from ocx
        /// rather than from Control.Handle.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispId(-515)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasName("System.Int32")]
        public virtual int hWnd {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("hWnd", ActiveXInvokeKind.PropertyGet);
                }
                // The handle is returned as int, so it is not an IntPtr and must be converted
                // before it is passed to APIs that expect one.
                return this.ocx.hWnd;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("hWnd", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.hWnd = value;
            }
        }
        
        /// <summary>
        /// All properties from here on carry DesignerSerializationVisibility.Hidden, so the Windows
        /// Forms designer generates no code that assigns them. Each one forwards a single value to
        /// the matching member of ocx.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool StyleBar {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("StyleBar", ActiveXInvokeKind.PropertyGet);
                }
                // Reads the flag live from the control on every call; the wrapper does not
                // remember earlier writes.
                return this.ocx.StyleBar;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("StyleBar", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.StyleBar = value;
            }
        }
        
        /// <summary>
        /// The DispId values on the control-only properties run 1 through 31 in the order they are
        /// declared in this class. The negative ids of the stock properties sit among them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool Ruler {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Ruler", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Ruler;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Ruler", ActiveXInvokeKind.PropertySet);
                }
                // No change notification is raised by the wrapper for this or any other
                // control-only property; only the three overrides go through Control setters that
                // raise changed events.
                this.ocx.Ruler = value;
            }
        }
        
        /// <summary>
        /// Plain bool pass-through with the same null guard. Code that toggles it during form
        /// construction must run after ocx has been assigned, or the setter throws.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool StatusBar {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("StatusBar", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.StatusBar;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("StatusBar", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.StatusBar = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through. As with every control-only property, the get and set paths guard
        /// separately, so a failed read and a failed write report different ActiveXInvokeKind
        /// values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool PictureAsFrame {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("PictureAsFrame", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PictureAsFrame;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("PictureAsFrame", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.PictureAsFrame = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's SpacesVisible flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool SpacesVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SpacesVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SpacesVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("SpacesVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SpacesVisible = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's TabsVisible flag, with the same guard and no local
        /// copy.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool TabsVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TabsVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TabsVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TabsVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TabsVisible = value;
            }
        }
        
        /// <summary>
        /// Short pass-through. Valid values are whatever the control accepts; this wrapper forwards
        /// any short, including negative values and zero, unchanged.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(8)]
        public virtual short LineAlign {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LineAlign", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineAlign;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LineAlign", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LineAlign = value;
            }
        }
        
        /// <summary>
        /// Short pass-through like LineAlign; no conversion or clamping happens in the wrapper.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(9)]
        public virtual short LineSpacing {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LineSpacing", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineSpacing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LineSpacing", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LineSpacing = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's LineBreak flag.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(10)]
        public virtual bool LineBreak {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LineBreak", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LineBreak;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LineBreak", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LineBreak = value;
            }
        }
        
        /// <summary>
        /// Short pass-through. The wrapper does not use this value itself; in particular, the
        /// margin properties below do no unit conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispId(11)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual short Unit {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Unit", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Unit;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Unit", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Unit = value;
            }
        }
        
        /// <summary>
        /// First of four float margin properties, DispIds 12 to 15. Each one passes the float
        /// through unchanged, so 1.5f written is exactly the value sent to the control.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(12)]
        public virtual float LeftMargin {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LeftMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.LeftMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("LeftMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LeftMargin = value;
            }
        }
        
        /// <summary>
        /// Float pass-through, same pattern as LeftMargin.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(13)]
        public virtual float TopMargin {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TopMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TopMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TopMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TopMargin = value;
            }
        }
        
        /// <summary>
        /// Float pass-through, same pattern as LeftMargin.
        /// </summary>
        [System.Runtime.InteropServices.DispId(14)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual float RightMargin {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("RightMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RightMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("RightMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RightMargin = value;
            }
        }
        
        /// <summary>
        /// Float pass-through and the last of the four margins. The wrapper does not check the
        /// margins against each other or against any page size.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(15)]
        public virtual float BottomMargin {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BottomMargin", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BottomMargin;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BottomMargin", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BottomMargin = value;
            }
        }
        
        /// <summary>
        /// Bool flag held by the control. It is separate from Enabled: setting it does not touch
        /// base.Enabled or any other Control state in this wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(16)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ReadOnly {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ReadOnly", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReadOnly;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ReadOnly", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ReadOnly = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's HeadFoot flag.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(17)]
        public virtual bool HeadFoot {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HeadFoot", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HeadFoot;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HeadFoot", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HeadFoot = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's TextSelectable flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(18)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool TextSelectable {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TextSelectable", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TextSelectable;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TextSelectable", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TextSelectable = value;
            }
        }
        
        /// <summary>
        /// Despite its name, this is a bool property forwarded like the others, not a method.
        /// Reading or writing it only gets or sets the control's Undo flag.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(19)]
        public virtual bool Undo {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Undo", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Undo;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Undo", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Undo = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's GhostField flag.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(20)]
        public virtual bool GhostField {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("GhostField", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GhostField;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("GhostField", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GhostField = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's GhostLine flag, with DispId 21 directly following
        /// GhostField.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(21)]
        public virtual bool GhostLine {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("GhostLine", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GhostLine;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("GhostLine", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GhostLine = value;
            }
        }
        
        /// <summary>
        /// Unlike BackColor, this colour is a raw int with no Color conversion, so callers must
        /// supply the packed numeric value the control expects. For example, 0x0000FF00 in
        /// 0x00BBGGRR packing is green.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(22)]
        public virtual int FieldBkColor {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("FieldBkColor", ActiveXInvokeKind.PropertyGet);
                }
                // Returned exactly as the control reports it, so any Color conversion is left to
                // the caller.
                return this.ocx.FieldBkColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("FieldBkColor", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FieldBkColor = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's FieldsVisible flag.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(23)]
        public virtual bool FieldsVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("FieldsVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FieldsVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("FieldsVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FieldsVisible = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's MenuBar flag; the wrapper adds no menu handling of
        /// its own.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(24)]
        public virtual bool MenuBar {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MenuBar", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MenuBar;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("MenuBar", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MenuBar = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's Tabulator flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(25)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool Tabulator {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Tabulator", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Tabulator;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Tabulator", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Tabulator = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's FunctionsVisible flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(26)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool FunctionsVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("FunctionsVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FunctionsVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("FunctionsVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FunctionsVisible = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's TextToWindow flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(27)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool TextToWindow {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TextToWindow", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TextToWindow;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TextToWindow", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TextToWindow = value;
            }
        }
        
        /// <summary>
        /// Bool flag owned by the control, independent of any scrolling settings on the AxHost base
        /// class; the wrapper only forwards it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(28)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool VerScrollBar {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("VerScrollBar", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VerScrollBar;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("VerScrollBar", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.VerScrollBar = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through and the horizontal counterpart of VerScrollBar, with DispId 29
        /// directly following it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(29)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool HorScrollBar {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HorScrollBar", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HorScrollBar;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HorScrollBar", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HorScrollBar = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's HyperLinksNotify flag, with DispId 30.
        /// </summary>
        [System.Runtime.InteropServices.DispId(30)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool HyperLinksNotify {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HyperLinksNotify", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HyperLinksNotify;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HyperLinksNotify", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HyperLinksNotify = value;
            }
        }
        
        /// <summary>
        /// Bool pass-through to the control's HyperLinksVisible flag and the last property, with
        /// DispId 31. Like every control-only property here, it throws InvalidActiveXStateException
        /// on get or set while ocx is null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(31)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool HyperLinksVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HyperLinksVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HyperLinksVisible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HyperLinksVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HyperLinksVisible = value;
            }
        }
    }
}
