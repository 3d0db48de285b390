/*
 * Forwards events from the COM image control's _DFximg50gEvents source interface to the AxFXImage
 * wrapper, which raises them as .NET events. Each sink method builds an event-args object and
 * calls the matching Raise method on the parent, passing the parent as sender. The object is plain
 * EventArgs, or for mouse events one carrying button, shift and coordinates. The delegates at the
 * end give the handler signatures for the mouse events.
 */
namespace AxFXIMG50GLib {
    
    
    /// <summary>
    ///An event sink for _DFximg50gEvents events.
    ///</summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxFXImageEventMulticaster : FXIMG50GLib._DFximg50gEvents {
        
        /// <summary>
        /// Wrapper that receives every forwarded event; it is also passed as sender, so handlers
        /// see the control rather than this sink.
        /// </summary>
        private AxFXImage parent;
        
        public AxFXImageEventMulticaster(AxFXImage parent) {
            this.parent = parent;
        }
        
        public virtual void Notify() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnNotifyEvent(parent, e);
        }
        
        public virtual void LostFocus() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnLostFocusEvent(parent, e);
        }
        
        public virtual void GotFocus() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnGotFocusEvent(parent, e);
        }
        
        public virtual void Click() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnClickEvent(parent, e);
        }
        
        public virtual void DblClick() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnDblClick(parent, e);
        }
        
        /// <summary>
        /// The button, shift and x/y values from the COM call go into the event object unchanged;
        /// MouseMove and MouseUp follow the same pattern.
        /// </summary>
        public virtual void MouseDown(short button, short shift, int x, int y) {
            AxFXIMG50GLib._DFximg50gEvents_MouseDownEvent e = new AxFXIMG50GLib._DFximg50gEvents_MouseDownEvent(button, shift, x, y);
            parent.RaiseOnMouseDownEvent(parent, e);
        }
        
        public virtual void MouseMove(short button, short shift, int x, int y) {
            AxFXIMG50GLib._DFximg50gEvents_MouseMoveEvent e = new AxFXIMG50GLib._DFximg50gEvents_MouseMoveEvent(button, shift, x, y);
            parent.RaiseOnMouseMoveEvent(parent, e);
        }
        
        public virtual void MouseUp(short button, short shift, int x, int y) {
            AxFXIMG50GLib._DFximg50gEvents_MouseUpEvent e = new AxFXIMG50GLib._DFximg50gEvents_MouseUpEvent(button, shift, x, y);
            parent.RaiseOnMouseUpEvent(parent, e);
        }
    }
    
    /// <summary>
    /// Handler signatures for the three mouse events, matching the argument types built by the sink
    /// methods.
    /// </summary>
    public delegate void _DFximg50gEvents_MouseDownEventHandler(object sender, _DFximg50gEvents_MouseDownEvent e);
    
    public delegate void _DFximg50gEvents_MouseMoveEventHandler(object sender, _DFximg50gEvents_MouseMoveEvent e);
    
    public delegate void _DFximg50gEvents_MouseUpEventHandler(object sender, _DFximg50gEvents_MouseUpEvent e);
}
