/*
 * Receives the control's COM event callbacks and turns each into a .NET event on the owning
 * AxFXRtext wrapper. Each callback builds an argument object, either an empty EventArgs or a
 * mouse-event object carrying the button, shift, x and y values. It then calls the matching Raise
 * method on the stored parent, passing the parent as sender so that handlers see the wrapper
 * rather than this sink. The trailing delegates give the signatures for the three mouse events.
 */
namespace AxFXRTX50GLib {
    using System;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Windows.Forms;
    using System.Drawing.Design;
    
    
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so COM reaches this object
    /// only through the event interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxFXRtextEventMulticaster : FXRTX50GLib._DFxrtx50gEvents {
        
        /// <summary>
        /// The wrapper every callback forwards to; it is set once in the constructor and never
        /// changed.
        /// </summary>
        private AxFXRtext parent;
        
        /// <summary>
        /// The parent is stored without a check, so a null parent makes every later callback throw
        /// NullReferenceException.
        /// </summary>
        public AxFXRtextEventMulticaster(AxFXRtext parent) {
            this.parent = parent;
        }
        
        public virtual void Change() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnChange(parent, e);
        }
        
        /// <summary>
        /// Notify forwards to RaiseOnNotifyEvent, not a method named RaiseOnNotify, so the
        /// .NET-side name differs from the callback name.
        /// </summary>
        public virtual void Notify() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnNotifyEvent(parent, e);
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
        /// The four raw values are passed unchanged into the argument object, with no conversion of
        /// units or button codes.
        /// </summary>
        public virtual void MouseDown(short button, short shift, int x, int y) {
            _DFxrtx50gEvents_MouseDownEvent e = new _DFxrtx50gEvents_MouseDownEvent(button, shift, x, y);
            parent.RaiseOnMouseDownEvent(parent, e);
        }
        
        public virtual void MouseMove(short button, short shift, int x, int y) {
            _DFxrtx50gEvents_MouseMoveEvent e = new _DFxrtx50gEvents_MouseMoveEvent(button, shift, x, y);
            parent.RaiseOnMouseMoveEvent(parent, e);
        }
        
        public virtual void MouseUp(short button, short shift, int x, int y) {
            _DFxrtx50gEvents_MouseUpEvent e = new _DFxrtx50gEvents_MouseUpEvent(button, shift, x, y);
            parent.RaiseOnMouseUpEvent(parent, e);
        }
        
        public virtual void GotFocus() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnGotFocusEvent(parent, e);
        }
        
        public virtual void LostFocus() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnLostFocusEvent(parent, e);
        }
        
        /// <summary>
        /// Like the other parameterless callbacks, PaintNotify sends a fresh, empty EventArgs.
        /// </summary>
        public virtual void PaintNotify() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnPaintNotifyEvent(parent, e);
        }
    }
    
    /// <summary>
    ///_DFxrtx50gEvents_MouseDownEventHandler 委托</summary>
    public delegate void _DFxrtx50gEvents_MouseDownEventHandler(object sender, _DFxrtx50gEvents_MouseDownEvent e);
    
    /// <summary>
    ///_DFxrtx50gEvents_MouseMoveEventHandler 委托</summary>
    public delegate void _DFxrtx50gEvents_MouseMoveEventHandler(object sender, _DFxrtx50gEvents_MouseMoveEvent e);
    
    /// <summary>
    ///_DFxrtx50gEvents_MouseUpEventHandler 委托</summary>
    public delegate void _DFxrtx50gEvents_MouseUpEventHandler(object sender, _DFxrtx50gEvents_MouseUpEvent e);
}
