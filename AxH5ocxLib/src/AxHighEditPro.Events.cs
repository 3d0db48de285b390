// The control's events that AxH5ocxLib.cs raises and AxInterop.H5ocxLib.Events.cs does not declare (HScroll to Spacing,
// the class's DefaultEvent Align among them), each on the field that its RaiseOn method reads.
namespace AxH5ocxLib {

    public partial class AxHighEditPro : System.Windows.Forms.AxHost {

        public event _DHighEditEvents_HScrollEventHandler HScroll { add { this.a += value; } remove { this.a -= value; } }
        public event _DHighEditEvents_VScrollEventHandler VScroll { add { this.b += value; } remove { this.b -= value; } }
        public event _DHighEditEvents_QueryCloseChildEventHandler QueryCloseChild { add { this.c += value; } remove { this.c -= value; } }
        public event _DHighEditEvents_DisplayFlagsEventHandler DisplayFlags { add { this.d += value; } remove { this.d -= value; } }
        public event _DHighEditEvents_FieldModifyEventHandler FieldModify { add { this.f += value; } remove { this.f -= value; } }
        public event _DHighEditEvents_CharEventHandler Char { add { this.g += value; } remove { this.g -= value; } }
        public event _DHighEditEvents_HEMKeyDownEventHandler HEMKeyDown { add { this.h += value; } remove { this.h -= value; } }
        public event _DHighEditEvents_HEMSysKeyDownEventHandler HEMSysKeyDown { add { this.i += value; } remove { this.i -= value; } }
        public event _DHighEditEvents_HEMSysKeyUpEventHandler HEMSysKeyUp { add { this.j += value; } remove { this.j -= value; } }
        public event System.EventHandler DblClick { add { this.k += value; } remove { this.k -= value; } }
        public event System.EventHandler ClickEvent { add { this.l += value; } remove { this.l -= value; } }
        public event _DHighEditEvents_ButtonDownEventHandler ButtonDown { add { this.m += value; } remove { this.m -= value; } }
        public event _DHighEditEvents_HEMMouseMoveEventHandler HEMMouseMove { add { this.n += value; } remove { this.n -= value; } }
        public event _DHighEditEvents_ButtonUpEventHandler ButtonUp { add { this.o += value; } remove { this.o -= value; } }
        public event _DHighEditEvents_HEMKeyUpEventHandler HEMKeyUp { add { this.p += value; } remove { this.p -= value; } }
        public event _DHighEditEvents_PrintFootEventHandler PrintFoot { add { this.q += value; } remove { this.q -= value; } }
        public event _DHighEditEvents_PrintHeadEventHandler PrintHead { add { this.r += value; } remove { this.r -= value; } }
        public event _DHighEditEvents_HyperLinkClickedEventHandler HyperLinkClicked { add { this.s += value; } remove { this.s -= value; } }
        public event _DHighEditEvents_MenuBarCommandEventHandler MenuBarCommand { add { this.t += value; } remove { this.t -= value; } }
        public event _DHighEditEvents_InitPageEventHandler InitPage { add { this.u += value; } remove { this.u -= value; } }
        public event System.EventHandler Modify { add { this.v += value; } remove { this.v -= value; } }
        public event _DHighEditEvents_AlignEventHandler Align { add { this.w += value; } remove { this.w -= value; } }
        public event _DHighEditEvents_SpacingEventHandler Spacing { add { this.x += value; } remove { this.x -= value; } }
    }
}
