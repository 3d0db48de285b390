/*
 * Receives calls from the COM event source and forwards each one to the .NET delegate stored for
 * it. The event provider's add accessors create one instance per subscription, set exactly one
 * delegate field plus m_dwCookie, and advise it on the connection point. Each method here checks
 * only its own field and does nothing when that field is null, so a helper created for one event
 * ignores calls for the others.
 */
namespace FXSHP50GLib
{
    
    
    /// <summary>
    /// ClassInterfaceType.None stops a class interface from being generated, so COM sees only the
    /// implemented _DFxshp50gEvents interface; FHidden marks the type as hidden in the type
    /// library.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _DFxshp50gEvents_SinkHelper : _DFxshp50gEvents
    {
        
        public _DFxshp50gEvents_ChangeEventHandler m_ChangeDelegate;
        
        public _DFxshp50gEvents_NotifyEventHandler m_NotifyDelegate;
        
        public _DFxshp50gEvents_ClickEventHandler m_ClickDelegate;
        
        public _DFxshp50gEvents_DblClickEventHandler m_DblClickDelegate;
        
        public _DFxshp50gEvents_MouseDownEventHandler m_MouseDownDelegate;
        
        public _DFxshp50gEvents_MouseMoveEventHandler m_MouseMoveDelegate;
        
        public _DFxshp50gEvents_MouseUpEventHandler m_MouseUpDelegate;
        
        public _DFxshp50gEvents_GotFocusEventHandler m_GotFocusDelegate;
        
        public _DFxshp50gEvents_LostFocusEventHandler m_LostFocusDelegate;
        
        public _DFxshp50gEvents_PaintNotifyEventHandler m_PaintNotifyDelegate;
        
        /// <summary>
        /// Holds the cookie returned by Advise, which the provider's remove accessors pass to
        /// Unadvise. It stays 0 until the provider assigns it after a successful Advise.
        /// </summary>
        public int m_dwCookie = 0;
        
        /// <summary>
        /// Being internal, the constructor lets only code in this assembly create helpers; the
        /// assignments give the same values as the field defaults.
        /// </summary>
        internal _DFxshp50gEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ChangeDelegate = null;
            this.m_NotifyDelegate = null;
            this.m_ClickDelegate = null;
            this.m_DblClickDelegate = null;
            this.m_MouseDownDelegate = null;
            this.m_MouseMoveDelegate = null;
            this.m_MouseUpDelegate = null;
            this.m_GotFocusDelegate = null;
            this.m_LostFocusDelegate = null;
            this.m_PaintNotifyDelegate = null;
        }
        
        public void Change()
        {
            // The field is read once into a local, so the null check and the call use the same
            // delegate.
            _DFxshp50gEvents_ChangeEventHandler handler = this.m_ChangeDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
        
        public void Notify()
        {
            _DFxshp50gEvents_NotifyEventHandler handler = this.m_NotifyDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
        
        public void Click()
        {
            _DFxshp50gEvents_ClickEventHandler handler = this.m_ClickDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
        
        public void DblClick()
        {
            _DFxshp50gEvents_DblClickEventHandler handler = this.m_DblClickDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
        
        /// <summary>
        /// Button, Shift, x and y are passed on exactly as received, with no conversion or
        /// checking.
        /// </summary>
        public void MouseDown(short Button, short Shift, int x, int y)
        {
            _DFxshp50gEvents_MouseDownEventHandler handler = this.m_MouseDownDelegate;
            if ((handler != null))
            {
                handler(Button, Shift, x, y);
            }
        }
        
        public void MouseMove(short Button, short Shift, int x, int y)
        {
            _DFxshp50gEvents_MouseMoveEventHandler handler = this.m_MouseMoveDelegate;
            if ((handler != null))
            {
                handler(Button, Shift, x, y);
            }
        }
        
        public void MouseUp(short Button, short Shift, int x, int y)
        {
            _DFxshp50gEvents_MouseUpEventHandler handler = this.m_MouseUpDelegate;
            if ((handler != null))
            {
                handler(Button, Shift, x, y);
            }
        }
        
        public void GotFocus()
        {
            _DFxshp50gEvents_GotFocusEventHandler handler = this.m_GotFocusDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
        
        public void LostFocus()
        {
            _DFxshp50gEvents_LostFocusEventHandler handler = this.m_LostFocusDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
        
        public void PaintNotify()
        {
            _DFxshp50gEvents_PaintNotifyEventHandler handler = this.m_PaintNotifyDelegate;
            if ((handler != null))
            {
                handler();
            }
        }
    }
}
