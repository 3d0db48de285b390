/*
 * Bridges a COM connection point to .NET events. Each subscription to one of the ten events
 * creates a _DFxshp50gEvents_SinkHelper, advises it on the connection point and records it
 * together with its cookie; each removal finds the matching helper, unadvises it and drops it. The
 * connection point is looked up lazily by Init on the first add, using the container given to the
 * constructor. It is released and nulled when the last recorded helper is removed, so a later add
 * looks it up again. All add and remove accessors share m_ConnectionPoint and m_aEventSinkHelpers
 * and serialize on a Monitor lock taken on this instance.
 */
namespace FXSHP50GLib
{
    
    
    internal sealed partial class _DFxshp50gEvents_EventProvider : _DFxshp50gEvents_Event, System.IDisposable
    {
        
        /// <summary>
        /// Set once by the constructor and read only by Init. It is kept for the object's whole
        /// lifetime so Init can find the connection point again after the last handler has been
        /// removed and the connection point released.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
            m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per successful add, in subscription order, for all ten events
        /// together. It is null before the first add and again after the last helper is removed,
        /// which is why every remove accessor tests it for null before searching.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means no connection point is held, and every add accessor uses that to decide
        /// whether Init must run first; the remove accessors set it back to null together with the
        /// helper list.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint
            m_ConnectionPoint;
        
        /// <summary>
        /// Runs only under the lock, from an add accessor that found m_ConnectionPoint null. It
        /// fills m_ConnectionPoint and starts a new, empty helper list, which every add relies on
        /// before it calls Add.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The sixteen bytes make up the interface identifier that FindConnectionPoint is asked
            // to locate; Guid(byte[]) requires exactly sixteen bytes.
            System.Guid g = new System.Guid(new byte[] {
                        5,
                        88,
                        212,
                        67,
                        132,
                        237,
                        208,
                        17,
                        144,
                        30,
                        0,
                        32,
                        175,
                        117,
                        67,
                        194});
            // If this call throws, Init exits before either field is assigned, so
            // m_ConnectionPoint stays null and the next add retries the lookup from the start.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            // The list is created only here, after the connection point is known, so the two
            // fields are set together and cleared together.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Every add creates its own sink helper and makes its own Advise call, even for a delegate
        /// that is already subscribed. Adding the same delegate twice therefore gives two helpers
        /// with two cookies, the handler runs twice per event, and each remove takes away only one
        /// of them.
        /// </summary>
        public event _DFxshp50gEvents_ChangeEventHandler Change
        {
            add
            {
                // Locking this instance serializes all twenty accessors, so the null test, Init,
                // Advise and the list updates of one thread cannot interleave with those of
                // another.
                System.Threading.Monitor.Enter(this);
                try {
                    // This is the lazy start: the first add, or the first add after the last
                    // remove, has no connection point yet.
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    // A new helper has every delegate field null, so it ignores calls from the
                    // source until its Change field is set.
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    // Advise registers the helper with the COM source and returns the cookie that
                    // Unadvise needs later. If Advise throws, the helper is never recorded and the
                    // finally block still releases the lock.
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    // The cookie is stored on the helper because remove finds helpers by delegate
                    // and needs the cookie to unadvise that exact registration.
                    helper.m_dwCookie = cookie;
                    helper.m_ChangeDelegate = value;
                    // List order is search order for the remove accessors, so the earliest
                    // matching subscription is the one removed first.
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    // The finally block releases the lock even when Init or Advise throws, so a
                    // failed add does not block later adds and removes.
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Removes at most one helper: the first in list order whose Change delegate equals
            // value under delegate equality, which compares target and method. A value that
            // matches nothing, or a remove when no helper list exists, changes nothing and raises
            // no error.
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        // The count is read before RemoveAt, so helperCount == 1 further down
                        // means the helper just removed was the only one left in the list.
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                // Helpers created by other events' add accessors keep a null
                                // Change field, so only helpers created by the Change add accessor
                                // can match here.
                                if (((helper.m_ChangeDelegate != null) 
                                            && helper.m_ChangeDelegate.Equals(value)))
                                {
                                    // Removing by index while looping is sound only because the
                                    // loop breaks right after the removal, so no later index is
                                    // read from the shifted list.
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // Example: Click adds helper A, then Notify adds helper B.
                                    // Removing the Click handler sees helperCount 2, so the
                                    // connection point stays. Removing the Notify handler sees
                                    // helperCount 1, so the connection point is released and both
                                    // fields are nulled.
                                    if ((helperCount == 1))
                                    {
                                        // Both fields are nulled together below, so the next add
                                        // sees a null connection point and runs Init again to get
                                        // a fresh connection point and list.
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    // The break ends the search after the first match, so a
                                    // duplicate subscription of the same delegate stays advised.
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same add and remove logic as Change, keyed on the helper's Notify field. Because all
        /// events share one list, removing the last Notify handler releases the connection point
        /// only when no handler of any other event remains.
        /// </summary>
        public event _DFxshp50gEvents_NotifyEventHandler Notify
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    // Each Notify subscription has its own cookie, independent of the cookies held
                    // by helpers for other events.
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_NotifyDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                // Only helpers created by the Notify add accessor can match, since
                                // helpers created for other events keep this field null.
                                if (((helper.m_NotifyDelegate != null) 
                                            && helper.m_NotifyDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the helper's Click field; a Click helper receives every callback
        /// the source makes, but forwards only Click.
        /// </summary>
        public event _DFxshp50gEvents_ClickEventHandler Click
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_ClickDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                // Only a helper created by the Click add accessor has a non-null
                                // Click field, so removing a Click handler never unadvises another
                                // event's subscription.
                                if (((helper.m_ClickDelegate != null) 
                                            && helper.m_ClickDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the helper's DblClick field.
        /// </summary>
        public event _DFxshp50gEvents_DblClickEventHandler DblClick
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_DblClickDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_DblClickDelegate != null) 
                                            && helper.m_DblClickDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // The decision to release depends on the total helper count
                                    // across all events, not on how many DblClick handlers there
                                    // were.
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the MouseDown field. Its handlers receive the button, shift and
        /// x, y arguments that the sink helper passes through unchanged.
        /// </summary>
        public event _DFxshp50gEvents_MouseDownEventHandler MouseDown
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_MouseDownDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_MouseDownDelegate != null) 
                                            && helper.m_MouseDownDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the MouseMove field. Every subscription is a separate COM
        /// registration, so each added handler adds one more sink that the source calls.
        /// </summary>
        public event _DFxshp50gEvents_MouseMoveEventHandler MouseMove
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_MouseMoveDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_MouseMoveDelegate != null) 
                                            && helper.m_MouseMoveDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the MouseUp field.
        /// </summary>
        public event _DFxshp50gEvents_MouseUpEventHandler MouseUp
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_MouseUpDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_MouseUpDelegate != null) 
                                            && helper.m_MouseUpDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the GotFocus field.
        /// </summary>
        public event _DFxshp50gEvents_GotFocusEventHandler GotFocus
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_GotFocusDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_GotFocusDelegate != null) 
                                            && helper.m_GotFocusDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the LostFocus field.
        /// </summary>
        public event _DFxshp50gEvents_LostFocusEventHandler LostFocus
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_LostFocusDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_LostFocusDelegate != null) 
                                            && helper.m_LostFocusDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same pattern, keyed on the PaintNotify field, the last of the ten events sharing the one
        /// helper list and connection point.
        /// </summary>
        public event _DFxshp50gEvents_PaintNotifyEventHandler PaintNotify
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null))
                    {
                        this.Init();
                    }
                    _DFxshp50gEvents_SinkHelper helper = new _DFxshp50gEvents_SinkHelper();
                    int cookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_PaintNotifyDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null))
                    {
                        int helperCount = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        if ((0 < helperCount))
                        {
                            for (; (i < helperCount); i = (i + 1))
                            {
                                _DFxshp50gEvents_SinkHelper helper = ((_DFxshp50gEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                                if (((helper.m_PaintNotifyDelegate != null) 
                                            && helper.m_PaintNotifyDelegate.Equals(value)))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(i);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if ((helperCount == 1))
                                    {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Only stores the container, and no COM call happens until the first add. The cast throws
        /// InvalidCastException when the argument does not implement IConnectionPointContainer. A
        /// null argument is accepted here but makes the first add fail inside Init.
        /// </summary>
        public _DFxshp50gEvents_EventProvider(object pConnectionPointContainer_Inherits)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(pConnectionPointContainer_Inherits));
        }
        
        public void Dispose()
        {
            // SuppressFinalize below is reached only when ReleaseEventSinks returns without
            // throwing.
            this.ReleaseEventSinks();
            System.GC.SuppressFinalize(this);
        }
    }
}
