namespace AxFXRTX50GLib
{
    /// <summary>
    /// Arguments of the control's MouseDown event, as the event sink receives them.
    /// </summary>
    public class _DFxrtx50gEvents_MouseDownEvent
    {
        public short button;
        
        public short shift;
        
        public int x;
        
        public int y;
        
        public _DFxrtx50gEvents_MouseDownEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    /// Arguments of the control's MouseMove event, as the event sink receives them.
    /// </summary>
    public class _DFxrtx50gEvents_MouseMoveEvent
    {
        public short button;
        
        public short shift;
        
        public int x;
        
        public int y;
        
        public _DFxrtx50gEvents_MouseMoveEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    
    /// <summary>
    /// Arguments of the control's MouseUp event, as the event sink receives them.
    /// </summary>
    public class _DFxrtx50gEvents_MouseUpEvent
    {
        public short button;
        
        public short shift;
        
        public int x;
        
        public int y;
        
        public _DFxrtx50gEvents_MouseUpEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
    
}
