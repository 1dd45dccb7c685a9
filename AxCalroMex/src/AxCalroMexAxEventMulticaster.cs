/*
 * Receives callbacks through the CalroMex._ICalroMexAxEvents interface and turns each one into a
 * call on the owning AxCalroMexAx. Each callback wraps its arguments in an event-args object and
 * passes it to the matching Raise method on the parent, with the parent as sender. A callback with
 * no arguments uses a plain EventArgs. The parent must be supplied at construction, because every
 * callback dereferences it. Metadata is the one callback that reads its args back afterwards, so a
 * change made there returns to the caller through the ref parameter.
 */
namespace AxCalroMex {
    
    /// <summary>
    ///Support class for the Multicast events sent by the COM component.
    ///</summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxCalroMexAxEventMulticaster : CalroMex._ICalroMexAxEvents {
        /// <summary>
        /// Owner that receives every event. The constructor sets it once, and each callback uses it
        /// both as the call target and as the sender.
        /// </summary>
        private AxCalroMexAx parent;

        public AxCalroMexAxEventMulticaster(AxCalroMexAx parent) {
            this.parent = parent;
        }

        public virtual void MediaAtStart() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMediaAtStart(parent, e);
        }
        
        public virtual void MediaAtEnd() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMediaAtEnd(parent, e);
        }
        
        public virtual void Pulse() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnPulse(parent, e);
        }
        
        public virtual void Message(string msg) {
            _ICalroMexAxEvents_MessageEvent e = new _ICalroMexAxEvents_MessageEvent(msg);
            this.parent.RaiseOnMessage(parent, e);
        }
        
        public virtual void MouseButtonDown(CalroMex.MouseKeys mkflags, int x, int y, 
                int width, int height) {
            // The four mouse callbacks share this shape. The key flags, point and size are copied
            // into their own args type, so handlers read them from the args object rather than
            // from the interface signature.
            _ICalroMexAxEvents_MouseButtonDownEvent e = new _ICalroMexAxEvents_MouseButtonDownEvent(mkflags, x, y, width, height);
            this.parent.RaiseOnMouseButtonDown(parent, e);
        }
        
        public virtual void MouseButtonUp(CalroMex.MouseKeys mkflags, int x, int y, int width,
                int height) {
            _ICalroMexAxEvents_MouseButtonUpEvent e = new _ICalroMexAxEvents_MouseButtonUpEvent(mkflags, x, y, width, height);
            this.parent.RaiseOnMouseButtonUp(parent, e);
        }
        
        public virtual void MouseDblClk(CalroMex.MouseKeys mkflags, int x, int y, int width,
                int height) {
            _ICalroMexAxEvents_MouseDblClkEvent e = new _ICalroMexAxEvents_MouseDblClkEvent(mkflags, x, y, width, height);
            this.parent.RaiseOnMouseDblClk(parent, e);
        }
        
        public virtual void MouseMove(CalroMex.MouseKeys mkflags, int x, int y, int width,
                int height) {
            _ICalroMexAxEvents_MouseMoveEvent e = new _ICalroMexAxEvents_MouseMoveEvent(mkflags, x, y, width, height);
            this.parent.RaiseOnMouseMoveEvent(parent, e);
        }
        
        public virtual void Initialized() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnInitialized(parent, e);
        }
        
        public virtual void MouseEnter() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMouseEnterEvent(parent, e);
        }
        
        public virtual void MouseLeave() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMouseLeaveEvent(parent, e);
        }
        
        public virtual void MediaPausedInternally() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnMediaPausedInternally(parent, e);
        }
        
        public virtual void FullScreenVisibilityChanged(bool visible) {
            _ICalroMexAxEvents_FullScreenVisibilityChangedEvent e = new _ICalroMexAxEvents_FullScreenVisibilityChangedEvent(visible);
            this.parent.RaiseOnFullScreenVisibilityChanged(parent, e);
        }
        
        public virtual void Metadata(ref CalroMex.Metadata metadata) {
            _ICalroMexAxEvents_MetadataEvent e = new _ICalroMexAxEvents_MetadataEvent(metadata);
            this.parent.RaiseOnMetadata(parent, e);
            // Copies the args' metadata back into the ref parameter after RaiseOnMetadata returns.
            // A handler that assigns a new value to e.metadata therefore changes what the caller
            // receives.
            metadata = e.metadata;
        }
    }
}
