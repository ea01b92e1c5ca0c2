#pragma warning disable 1591

namespace AxReportBrowser {
    
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnMouseLClickEvent {
        
        /// <summary>
        /// Typed as object, so a handler must cast it to the control's own event interface before
        /// reading any member. Because it is a public field, any code holding the wrapper can
        /// overwrite it.
        /// </summary>
        public object a_event;
        
        /// <summary>
        /// The argument is stored with no check, so a null event is kept and reaches handlers as
        /// null.
        /// </summary>
        public _IWebScreenEvents_OnMouseLClickEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnMouseRClickEvent {
        
        /// <summary>
        /// Same shape as the left-click wrapper: one writable object field carrying the raw event
        /// without a cast.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnMouseRClickEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnMouseDownEvent {
        
        /// <summary>
        /// Down and up come in separate wrappers that share nothing, so a handler pairing them must
        /// keep its own state between calls.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnMouseDownEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnMouseUpEvent {
        
        public object a_event;
        
        public _IWebScreenEvents_OnMouseUpEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnScrollEvent {
        
        /// <summary>
        /// This wrapper holds no scroll position of its own; any offset has to be read from
        /// a_event.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnScrollEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnResizeEvent {
        
        /// <summary>
        /// No size is held here either; read any dimensions from a_event.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnResizeEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnDoubleClickEvent {
        
        /// <summary>
        /// A double-click arrives in its own wrapper and carries no link to any single-click
        /// wrappers.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnDoubleClickEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnMouseOverEvent {
        
        /// <summary>
        /// Hover and move use separate wrappers, and neither stores a position outside a_event.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnMouseOverEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnMouseMoveEvent {
        
        public object a_event;
        
        public _IWebScreenEvents_OnMouseMoveEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnKeyDownEvent {
        
        /// <summary>
        /// Key down, press and up each get their own wrapper with the same single field, and
        /// nothing here links one to the next.
        /// </summary>
        public object a_event;
        
        public _IWebScreenEvents_OnKeyDownEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnKeyPressEvent {
        
        public object a_event;
        
        public _IWebScreenEvents_OnKeyPressEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件包装类。
    ///</summary>
    public class _IWebScreenEvents_OnKeyUpEvent {
        
        public object a_event;
        
        public _IWebScreenEvents_OnKeyUpEvent(object a_event) {
            this.a_event = a_event;
        }
    }
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnDoubleClickEventHandler(object sender, _IWebScreenEvents_OnDoubleClickEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnKeyDownEventHandler(object sender, _IWebScreenEvents_OnKeyDownEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnKeyPressEventHandler(object sender, _IWebScreenEvents_OnKeyPressEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnKeyUpEventHandler(object sender, _IWebScreenEvents_OnKeyUpEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnMouseDownEventHandler(object sender, _IWebScreenEvents_OnMouseDownEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnMouseLClickEventHandler(object sender, _IWebScreenEvents_OnMouseLClickEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnMouseMoveEventHandler(object sender, _IWebScreenEvents_OnMouseMoveEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnMouseOverEventHandler(object sender, _IWebScreenEvents_OnMouseOverEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnMouseRClickEventHandler(object sender, _IWebScreenEvents_OnMouseRClickEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnMouseUpEventHandler(object sender, _IWebScreenEvents_OnMouseUpEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnResizeEventHandler(object sender, _IWebScreenEvents_OnResizeEvent e);
    
    /// <summary>
    ///Interface _IWebScreenEvents 的事件代理类。可使用此类使用强类型方法处理事件。
    ///</summary>
    public delegate void _IWebScreenEvents_OnScrollEventHandler(object sender, _IWebScreenEvents_OnScrollEvent e);
}
#pragma warning restore 1591
