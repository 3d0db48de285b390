// The AxHost wrapper of the FX image control that the event sink (AxFXImageEventMulticaster) raises its
// events on; written from that sink, in the form of the family's text-control wrapper (224 AxFXRtext).
using System;
using System.Windows.Forms;

namespace AxFXIMG50GLib
{
    [AxHost.Clsid("{918e6e46-f23a-11d0-901e-0020af7543c2}")]
    public class AxFXImage : AxHost
    {
        private FXIMG50GLib._DFximg50g ocx;
        private AxFXImageEventMulticaster eventMulticaster;
        private AxHost.ConnectionPointCookie cookie;

        public AxFXImage() : base("918e6e46-f23a-11d0-901e-0020af7543c2")
        {
        }

        public event EventHandler NotifyEvent;
        public event EventHandler LostFocusEvent;
        public event EventHandler GotFocusEvent;
        public event EventHandler ClickEvent;
        public event EventHandler DblClick;
        public event _DFximg50gEvents_MouseDownEventHandler MouseDownEvent;
        public event _DFximg50gEvents_MouseMoveEventHandler MouseMoveEvent;
        public event _DFximg50gEvents_MouseUpEventHandler MouseUpEvent;

        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxFXImageEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(FXIMG50GLib._DFximg50gEvents));
            }
            catch (Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        protected override void AttachInterfaces()
        {
            try
            {
                ocx = (FXIMG50GLib._DFximg50g)GetOcx();
            }
            catch (Exception)
            {
            }
        }

        internal void RaiseOnNotifyEvent(object sender, EventArgs e)
        {
            if (NotifyEvent != null) NotifyEvent(sender, e);
        }

        internal void RaiseOnLostFocusEvent(object sender, EventArgs e)
        {
            if (LostFocusEvent != null) LostFocusEvent(sender, e);
        }

        internal void RaiseOnGotFocusEvent(object sender, EventArgs e)
        {
            if (GotFocusEvent != null) GotFocusEvent(sender, e);
        }

        internal void RaiseOnClickEvent(object sender, EventArgs e)
        {
            if (ClickEvent != null) ClickEvent(sender, e);
        }

        internal void RaiseOnDblClick(object sender, EventArgs e)
        {
            if (DblClick != null) DblClick(sender, e);
        }

        internal void RaiseOnMouseDownEvent(object sender, _DFximg50gEvents_MouseDownEvent e)
        {
            if (MouseDownEvent != null) MouseDownEvent(sender, e);
        }

        internal void RaiseOnMouseMoveEvent(object sender, _DFximg50gEvents_MouseMoveEvent e)
        {
            if (MouseMoveEvent != null) MouseMoveEvent(sender, e);
        }

        internal void RaiseOnMouseUpEvent(object sender, _DFximg50gEvents_MouseUpEvent e)
        {
            if (MouseUpEvent != null) MouseUpEvent(sender, e);
        }
    }
}
