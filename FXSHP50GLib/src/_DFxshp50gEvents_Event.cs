// Declarations of the type library that the part's files use and lacked: the coclass interface
// FXShape and the event interface _DFxshp50gEvents_Event (events of the source interface _DFxshp50gEvents).
namespace FXSHP50GLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("43D45804-ED84-11D0-901E-0020AF7543C2")]
    [CoClass(typeof(FXShapeClass))]
    public interface FXShape : _DFxshp50g, _DFxshp50gEvents_Event
    {
    }

    [ComEventInterface(typeof(_DFxshp50gEvents), typeof(_DFxshp50gEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DFxshp50gEvents_Event
    {
        event _DFxshp50gEvents_ChangeEventHandler Change;
        event _DFxshp50gEvents_ClickEventHandler Click;
        event _DFxshp50gEvents_DblClickEventHandler DblClick;
        event _DFxshp50gEvents_GotFocusEventHandler GotFocus;
        event _DFxshp50gEvents_LostFocusEventHandler LostFocus;
        event _DFxshp50gEvents_MouseDownEventHandler MouseDown;
        event _DFxshp50gEvents_MouseMoveEventHandler MouseMove;
        event _DFxshp50gEvents_MouseUpEventHandler MouseUp;
        event _DFxshp50gEvents_NotifyEventHandler Notify;
        event _DFxshp50gEvents_PaintNotifyEventHandler PaintNotify;
    }

    public partial class FXShapeClass
    {
        public virtual extern event _DFxshp50gEvents_ChangeEventHandler Change;
        public virtual extern event _DFxshp50gEvents_ClickEventHandler Click;
        public virtual extern event _DFxshp50gEvents_DblClickEventHandler DblClick;
        public virtual extern event _DFxshp50gEvents_GotFocusEventHandler GotFocus;
        public virtual extern event _DFxshp50gEvents_LostFocusEventHandler LostFocus;
        public virtual extern event _DFxshp50gEvents_MouseDownEventHandler MouseDown;
        public virtual extern event _DFxshp50gEvents_MouseMoveEventHandler MouseMove;
        public virtual extern event _DFxshp50gEvents_MouseUpEventHandler MouseUp;
        public virtual extern event _DFxshp50gEvents_NotifyEventHandler Notify;
        public virtual extern event _DFxshp50gEvents_PaintNotifyEventHandler PaintNotify;
    }

    internal sealed partial class _DFxshp50gEvents_EventProvider
    {
        ~_DFxshp50gEvents_EventProvider()
        {
            ReleaseEventSinks();
        }

        /// <summary>Unadvises every sink still connected and releases the connection point.</summary>
        private void ReleaseEventSinks()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DFxshp50gEvents_SinkHelper helper = (_DFxshp50gEvents_SinkHelper)m_aEventSinkHelpers[i];
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (System.Exception)
            {
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
