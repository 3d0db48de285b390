// Declarations of the type library that the part's files use and lacked: the coclass interface
// FXImage and the event interface _DFximg50gEvents_Event (events of the source interface _DFximg50gEvents).
namespace FXIMG50GLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("918E6E44-F23A-11D0-901E-0020AF7543C2")]
    [CoClass(typeof(FXImageClass))]
    public interface FXImage : _DFximg50g, _DFximg50gEvents_Event
    {
    }

    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DFximg50gEvents_Event
    {
        event _DFximg50gEvents_NotifyEventHandler Notify;
        event _DFximg50gEvents_LostFocusEventHandler LostFocus;
        event _DFximg50gEvents_GotFocusEventHandler GotFocus;
        event _DFximg50gEvents_ClickEventHandler Click;
        event _DFximg50gEvents_DblClickEventHandler DblClick;
        event _DFximg50gEvents_MouseDownEventHandler MouseDown;
        event _DFximg50gEvents_MouseMoveEventHandler MouseMove;
        event _DFximg50gEvents_MouseUpEventHandler MouseUp;
    }

    public partial class FXImageClass
    {
        public virtual extern event _DFximg50gEvents_NotifyEventHandler Notify;
        public virtual extern event _DFximg50gEvents_LostFocusEventHandler LostFocus;
        public virtual extern event _DFximg50gEvents_GotFocusEventHandler GotFocus;
        public virtual extern event _DFximg50gEvents_ClickEventHandler Click;
        public virtual extern event _DFximg50gEvents_DblClickEventHandler DblClick;
        public virtual extern event _DFximg50gEvents_MouseDownEventHandler MouseDown;
        public virtual extern event _DFximg50gEvents_MouseMoveEventHandler MouseMove;
        public virtual extern event _DFximg50gEvents_MouseUpEventHandler MouseUp;
    }
}
