// Declarations of the type library that the part's files use and lacked: the coclass interface
// FXRtext and the event interface _DFxrtx50gEvents_Event (events of the source interface _DFxrtx50gEvents).
namespace FXRTX50GLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("479F4824-E7F1-11D0-901E-0020AF7543C2")]
    [CoClass(typeof(FXRtextClass))]
    public interface FXRtext : _DFxrtx50g, _DFxrtx50gEvents_Event
    {
    }

    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DFxrtx50gEvents_Event
    {
        event _DFxrtx50gEvents_MouseMoveEventHandler MouseMove;
        event _DFxrtx50gEvents_GotFocusEventHandler GotFocus;
        event _DFxrtx50gEvents_ChangeEventHandler Change;
        event _DFxrtx50gEvents_DblClickEventHandler DblClick;
        event _DFxrtx50gEvents_NotifyEventHandler Notify;
        event _DFxrtx50gEvents_LostFocusEventHandler LostFocus;
        event _DFxrtx50gEvents_ClickEventHandler Click;
        event _DFxrtx50gEvents_PaintNotifyEventHandler PaintNotify;
        event _DFxrtx50gEvents_MouseUpEventHandler MouseUp;
        event _DFxrtx50gEvents_MouseDownEventHandler MouseDown;
    }

    public partial class FXRtextClass
    {
        public virtual extern event _DFxrtx50gEvents_MouseMoveEventHandler MouseMove;
        public virtual extern event _DFxrtx50gEvents_GotFocusEventHandler GotFocus;
        public virtual extern event _DFxrtx50gEvents_ChangeEventHandler Change;
        public virtual extern event _DFxrtx50gEvents_DblClickEventHandler DblClick;
        public virtual extern event _DFxrtx50gEvents_NotifyEventHandler Notify;
        public virtual extern event _DFxrtx50gEvents_LostFocusEventHandler LostFocus;
        public virtual extern event _DFxrtx50gEvents_ClickEventHandler Click;
        public virtual extern event _DFxrtx50gEvents_PaintNotifyEventHandler PaintNotify;
        public virtual extern event _DFxrtx50gEvents_MouseUpEventHandler MouseUp;
        public virtual extern event _DFxrtx50gEvents_MouseDownEventHandler MouseDown;
    }
}
