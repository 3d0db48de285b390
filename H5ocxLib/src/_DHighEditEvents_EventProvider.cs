/*
 * Turns the COM events of a _DHighEditEvents connection point into .NET delegate calls, one event
 * at a time. The constructor only stores the container object. The first add_ call runs Init,
 * which looks up the connection point and creates the helper list. Each add_ call creates a
 * _DHighEditEvents_SinkHelper, registers it with Advise, stores the returned cookie and that
 * event's delegate on it, and appends it to the list. Each remove_ call finds the first helper
 * whose matching delegate equals the handler and unregisters it by cookie; when that was the only
 * entry, it also releases the connection point and clears the shared state so a later add_ starts
 * over with Init.
 */
#pragma warning disable 1591

namespace H5ocxLib
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;
    

internal sealed partial class _DHighEditEvents_EventProvider : _DHighEditEvents_Event, IDisposable
{
    /// <summary>
    /// The COM object passed to the constructor, seen through its container interface. Init queries
    /// it every time the connection point has to be found again. None of the add_ or remove_
    /// methods clear it, so it stays valid across any number of connect and disconnect cycles.
    /// </summary>
    private IConnectionPointContainer m_ConnectionPointContainer;
    /// <summary>
    /// Holds one _DHighEditEvents_SinkHelper per successful add_ call, in the order they were
    /// added, each with its own Advise cookie and one delegate field set. It is null before the
    /// first add_ and after the last helper is removed. The remove_ methods test it for null, while
    /// the add_ methods rely on Init having created it whenever m_ConnectionPoint is set.
    /// </summary>
    private ArrayList m_aEventSinkHelpers;
    /// <summary>
    /// The connection point that Init found. A null value tells every add_ method to call Init
    /// first. Advise and Unadvise both go through this object, using the cookie kept on each
    /// helper, and the last successful remove_ releases the wrapper and sets the field back to
    /// null.
    /// </summary>
    private IConnectionPoint m_ConnectionPoint;
    /// <summary>
    /// Called only from the add_ methods, under the lock, when m_ConnectionPoint is null. It sets
    /// the connection point first and then the list. Together with the remove_ path, which clears
    /// both, this keeps the two fields set or null as a pair on these paths.
    /// </summary>
    private void Init()
    {
        IConnectionPoint tmpConnectionPoint = null;
        // The Guid(byte[]) constructor takes exactly 16 bytes, and it reads the first three groups
        // in little-endian order. Rewriting this ID as a string literal therefore needs those
        // groups converted rather than copied byte for byte.
        Guid tmp_guid = new Guid(new byte[] { 0, 142, 249, 246, 115, 24, 208, 17, 153, 180, 0, 85, 0, 118, 69, 61 });
        // FindConnectionPoint takes the interface ID by reference and returns the point through
        // the out parameter. A failing HRESULT from the container surfaces as an exception before
        // either field is assigned, so the caller's add_ fails and the next add_ call tries Init
        // again.
        m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out tmpConnectionPoint);
        m_ConnectionPoint = (IConnectionPoint)tmpConnectionPoint;
        // A new, empty list is made each time Init runs. That happens on the first subscription
        // and again after a remove_ has thrown the previous list away along with the connection
        // point.
        m_aEventSinkHelpers = new ArrayList();
    }
    /// <summary>
    /// Gives the handler its own COM connection. Each call does a separate Advise, so adding the
    /// same delegate twice yields two helpers and two cookies, and each of them needs its own
    /// remove_FieldModify call to be dropped.
    /// </summary>
    public void add_FieldModify(_DHighEditEvents_FieldModifyEventHandler handler)
    {
        // Locking on the instance serializes this call with the other add_ and remove_ methods of
        // this provider. That stops Init from running twice at once and keeps the ArrayList from
        // being changed by two threads together.
        lock (this)
        {
            // The connection is made lazily: no COM call happens until the first subscriber of any
            // event arrives. Once the last remove_ has cleared m_ConnectionPoint, this same check
            // reconnects.
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            // Advise hands the helper to the event source and returns the cookie that names this
            // connection. If it throws, the helper is never appended, so no remove_ can find it.
            // If Init had just run, the list stays empty but non-null.
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            // The cookie is stored on the helper because Unadvise in remove_ needs this exact
            // value to drop this connection and leave the others in place.
            tmpSinkHelper.m_dwCookie = cookie;
            // Only the FieldModify slot is filled. remove_FieldModify looks at this same field, so
            // a handler added here cannot be removed through any other remove_ method.
            tmpSinkHelper.m_FieldModifyDelegate = handler;
            // Appending keeps insertion order. When the same handler was added more than once,
            // this order decides which duplicate a remove_ call finds first.
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Unsubscribes the first helper whose FieldModify delegate equals handler. Delegate.Equals
    /// compares the target and the method, so a new delegate built from the same method on the same
    /// object still matches the one that was added.
    /// </summary>
    public void remove_FieldModify(_DHighEditEvents_FieldModifyEventHandler handler)
    {
        lock (this)
        {
            // The list is null when nothing has been added yet or after the last helper was
            // removed, and the call then returns without doing anything.
            if (m_aEventSinkHelpers != null)
            {
                // cnt is read once. It stays usable because the loop exits right after the only
                // RemoveAt, so no index is ever read from the shortened list.
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                // The do-while runs its body before its first test. Without this guard, an empty
                // but non-null list (left when Init succeeded and Advise then threw) would make
                // the cast line read index 0 and throw ArgumentOutOfRangeException.
                if ((0 < cnt))
                {
                    do
                    {
                        // The cast holds because only the add_ methods append to this list, and
                        // each of them appends a _DHighEditEvents_SinkHelper.
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // A helper created by another event's add_ method leaves this field unset,
                        // so it is skipped here. The null test also means a null handler never
                        // matches anything.
                        if (((tmpSinkHelper.m_FieldModifyDelegate != null) 
                                    && tmpSinkHelper.m_FieldModifyDelegate.Equals(handler)))
                        {
                            // The entry leaves the list first. Its cookie is still read afterwards
                            // through tmpSinkHelper, which keeps the removed helper reachable for
                            // the Unadvise call.
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // cnt is the count before the removal. For example, with cnt = 3 and a
                            // match at index 1, two helpers remain, so the connection point is
                            // kept and the search simply ends.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // Here cnt was 1, so the list is now empty. The connection point's
                                // wrapper is released and both fields are cleared. The next add_
                                // for any event then sees a null m_ConnectionPoint and runs Init
                                // again.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        // No match at this index, so the loop moves on. If index reaches cnt
                        // without a match, the handler was never subscribed to this event, and the
                        // call returns with nothing changed and no exception.
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Works like add_FieldModify but fills the Char slot. On a brand-new provider the sequence is:
    /// m_ConnectionPoint is null, Init runs, Advise returns a cookie, and the list ends up with one
    /// entry.
    /// </summary>
    public void add_Char(_DHighEditEvents_CharEventHandler handler)
    {
        // The lock covers the whole sequence of Init, Advise and Add, so another thread cannot see
        // a connection point that is set next to a list that has not been created yet.
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            // Each helper is a separate sink object for the source. Two Char subscriptions
            // therefore mean two sinks, not one sink holding a combined delegate.
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_CharDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Char subscription. Take a provider holding a single helper in total: cnt = 1,
    /// the match at index 0 is removed and unadvised, and then the connection point is released and
    /// both fields become null.
    /// </summary>
    public void remove_Char(_DHighEditEvents_CharEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Matches only on the Char field, so a helper with the same delegate
                        // stored under another event's field does not count here.
                        if (((tmpSinkHelper.m_CharDelegate != null) 
                                    && tmpSinkHelper.m_CharDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Any count above one, including helpers that belong to other events,
                            // keeps the shared connection point alive. It is released only when
                            // the list held a single helper overall.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // After the release, m_ConnectionPoint must not be used again.
                                // Setting the field to null on the next line ensures later calls
                                // go through Init instead.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a HEMKeyDown handler. On the second add_ to a provider, Init is skipped because
    /// m_ConnectionPoint is already set, and the list grows from one entry to two.
    /// </summary>
    public void add_HEMKeyDown(_DHighEditEvents_HEMKeyDownEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            // The cookie comes back through the out argument, and the value of 0 it starts with is
            // overwritten here.
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HEMKeyDownDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one HEMKeyDown subscription. With cnt = 2 and the match at index 0, RemoveAt(0)
    /// shifts the other helper down to index 0, and since cnt &gt; 1 the connection stays open.
    /// </summary>
    public void remove_HEMKeyDown(_DHighEditEvents_HEMKeyDownEventHandler handler)
    {
        // Shares the instance lock with the add_ methods, so a removal cannot interleave with an
        // Init or an Advise running at the same moment.
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_HEMKeyDownDelegate != null) 
                                    && tmpSinkHelper.m_HEMKeyDownDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a HEMSysKeyDown handler. Calling this twice with the same delegate stores two
    /// helpers in insertion order, each with its own cookie from the source.
    /// </summary>
    public void add_HEMSysKeyDown(_DHighEditEvents_HEMSysKeyDownEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HEMSysKeyDownDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes only the first matching HEMSysKeyDown helper. After two identical adds, one remove
    /// leaves the later helper in place and its connection still advised, so a second remove is
    /// needed to drop it.
    /// </summary>
    public void remove_HEMSysKeyDown(_DHighEditEvents_HEMSysKeyDownEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_HEMSysKeyDownDelegate != null) 
                                    && tmpSinkHelper.m_HEMSysKeyDownDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                // Breaking right after the first match is what limits a call to
                                // one removal, even when duplicates come later in the list.
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a HEMSysKeyUp handler. The handler is not checked for null, so a null delegate is
    /// still advised and stored as a helper with an empty HEMSysKeyUp slot.
    /// </summary>
    public void add_HEMSysKeyUp(_DHighEditEvents_HEMSysKeyUpEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HEMSysKeyUpDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one HEMSysKeyUp subscription. Passing null never matches, because the stored
    /// delegate is tested for null first and Equals on a non-null delegate returns false for null.
    /// </summary>
    public void remove_HEMSysKeyUp(_DHighEditEvents_HEMSysKeyUpEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Both parts of the condition are required: the null test stops a
                        // NullReferenceException on helpers from other events, and Equals then
                        // picks the exact handler.
                        if (((tmpSinkHelper.m_HEMSysKeyUpDelegate != null) 
                                    && tmpSinkHelper.m_HEMSysKeyUpDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a DblClick handler on its own helper. That helper's DblClick slot is the only one
    /// this method sets, and it is the one remove_DblClick compares against.
    /// </summary>
    public void add_DblClick(_DHighEditEvents_DblClickEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_DblClickDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one DblClick subscription. A delegate that was added through add_Click is not found
    /// here even if it is the same method, because this loop reads only the DblClick slot.
    /// </summary>
    public void remove_DblClick(_DHighEditEvents_DblClickEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // A helper whose DblClick slot was never set by add_DblClick fails the
                        // null test here, so the loop moves past helpers that belong to other
                        // events.
                        if (((tmpSinkHelper.m_DblClickDelegate != null) 
                                    && tmpSinkHelper.m_DblClickDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a Click handler. Init runs here only when no other event currently holds a
    /// connection, because all events share the same connection point and list.
    /// </summary>
    public void add_Click(_DHighEditEvents_ClickEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ClickDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Click subscription. If the list holds three helpers, say one each for Click,
    /// Char and Style, removing the Click one gives cnt = 3 &gt; 1, so the connection point remains
    /// for the other two.
    /// </summary>
    public void remove_Click(_DHighEditEvents_ClickEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Equality is value-based, so two separately created delegates pointing to
                        // the same instance method on the same object compare equal and either can
                        // be used to remove the other.
                        if (((tmpSinkHelper.m_ClickDelegate != null) 
                                    && tmpSinkHelper.m_ClickDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a ButtonDown handler. The helper stores the cookie before the delegate. Both are
    /// set before the helper is published to the list, which remove_ reads under the same lock.
    /// </summary>
    public void add_ButtonDown(_DHighEditEvents_ButtonDownEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ButtonDownDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ButtonDown subscription. When the list is null, because no handler has ever been
    /// added or the last one was removed, the method returns at the null test without touching COM.
    /// </summary>
    public void remove_ButtonDown(_DHighEditEvents_ButtonDownEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ButtonDownDelegate != null) 
                                    && tmpSinkHelper.m_ButtonDownDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Only a count of exactly one before the removal leads to teardown,
                            // since cnt is at least one inside the loop.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a HEMMouseMove handler. Every subscription costs one Advise round trip and one
    /// list entry, so n handlers across all events give n cookies on the single connection point.
    /// </summary>
    public void add_HEMMouseMove(_DHighEditEvents_HEMMouseMoveEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HEMMouseMoveDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one HEMMouseMove subscription. Unadvise is called with the cookie that Advise
    /// returned for this helper, so the source drops only this sink.
    /// </summary>
    public void remove_HEMMouseMove(_DHighEditEvents_HEMMouseMoveEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_HEMMouseMoveDelegate != null) 
                                    && tmpSinkHelper.m_HEMMouseMoveDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            // Unadvise is called while still inside the lock, so an add_ on
                            // another thread cannot call Advise on the same connection point until
                            // this call finishes.
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a ButtonUp handler. If Init throws because the container does not offer this
    /// connection point, the exception leaves this method and nothing is stored.
    /// </summary>
    public void add_ButtonUp(_DHighEditEvents_ButtonUpEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ButtonUpDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ButtonUp subscription. The scan goes from index 0 upward and stops at the first
    /// match, so the earliest-added equal handler is the one removed.
    /// </summary>
    public void remove_ButtonUp(_DHighEditEvents_ButtonUpEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ButtonUpDelegate != null) 
                                    && tmpSinkHelper.m_ButtonUpDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Here cnt counts helpers of every event, not only ButtonUp ones. One
                            // ButtonUp helper plus one Font helper gives cnt = 2, so removing the
                            // ButtonUp one keeps the connection.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a HEMKeyUp handler through a new Advise. The lock is held across the COM call, so
    /// concurrent subscribers wait their turn.
    /// </summary>
    public void add_HEMKeyUp(_DHighEditEvents_HEMKeyUpEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HEMKeyUpDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one HEMKeyUp subscription. A handler that was never added makes the loop visit all
    /// cnt entries and exit with no change.
    /// </summary>
    public void remove_HEMKeyUp(_DHighEditEvents_HEMKeyUpEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // The condition reads only the HEMKeyUp slot. The key-down and system-key
                        // slots on other helpers are separate fields and play no part here.
                        if (((tmpSinkHelper.m_HEMKeyUpDelegate != null) 
                                    && tmpSinkHelper.m_HEMKeyUpDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a PrintFoot handler on a new helper. The list and the connection point are shared
    /// with every other event of this provider.
    /// </summary>
    public void add_PrintFoot(_DHighEditEvents_PrintFootEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_PrintFootDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one PrintFoot subscription. With cnt = 1 and a match, teardown follows: Unadvise,
    /// then ReleaseComObject, then both fields cleared, in that order, so the cookie is used before
    /// the wrapper is released.
    /// </summary>
    public void remove_PrintFoot(_DHighEditEvents_PrintFootEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_PrintFootDelegate != null) 
                                    && tmpSinkHelper.m_PrintFootDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // Releasing after Unadvise matters: once the wrapper is released,
                                // Unadvise could no longer be called through it for this or any
                                // other cookie.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a PrintHead handler. When Init has just run, the list it created is the one this
    /// helper is appended to, in the same locked section.
    /// </summary>
    public void add_PrintHead(_DHighEditEvents_PrintHeadEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_PrintHeadDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one PrintHead subscription. Only the matched helper's cookie is unadvised; every
    /// other helper keeps its connection and its place in the list.
    /// </summary>
    public void remove_PrintHead(_DHighEditEvents_PrintHeadEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Helpers that were stored with a null PrintHead slot, whether from other
                        // events or from a null handler, are skipped by the first part of this
                        // test.
                        if (((tmpSinkHelper.m_PrintHeadDelegate != null) 
                                    && tmpSinkHelper.m_PrintHeadDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a HyperLinkClicked handler. The cookie is used only by remove_ through Unadvise,
    /// and nothing else in this code reads it.
    /// </summary>
    public void add_HyperLinkClicked(_DHighEditEvents_HyperLinkClickedEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HyperLinkClickedDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one HyperLinkClicked subscription. Example: the list holds [Click, HyperLinkClicked,
    /// Char], and removing the middle one leaves [Click, Char] with cnt = 3 &gt; 1, so the
    /// connection stays.
    /// </summary>
    public void remove_HyperLinkClicked(_DHighEditEvents_HyperLinkClickedEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_HyperLinkClickedDelegate != null) 
                                    && tmpSinkHelper.m_HyperLinkClickedDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // In this branch other subscriptions remain, so only the one helper is
                            // gone and the shared state is left as it is.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a MenuBarCommand handler by storing it in the MenuBarCommand slot of a new helper
    /// and advising that helper.
    /// </summary>
    public void add_MenuBarCommand(_DHighEditEvents_MenuBarCommandEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_MenuBarCommandDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one MenuBarCommand subscription. If the list is non-null but empty, the count guard
    /// skips the loop and the call does nothing.
    /// </summary>
    public void remove_MenuBarCommand(_DHighEditEvents_MenuBarCommandEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_MenuBarCommandDelegate != null) 
                                    && tmpSinkHelper.m_MenuBarCommandDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // The wrapper count is decremented here. Because the field is set
                                // to null right after, later code cannot reach the released object
                                // through this provider.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an InitPage handler. After a full teardown by an earlier remove_, this call
    /// rebuilds the connection through Init before advising.
    /// </summary>
    public void add_InitPage(_DHighEditEvents_InitPageEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_InitPageDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one InitPage subscription using the same first-match, single-removal rule as the
    /// other remove_ methods, comparing only InitPage slots.
    /// </summary>
    public void remove_InitPage(_DHighEditEvents_InitPageEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // A subscription made with a delegate that has several methods in its
                        // invocation list matches only an equal delegate with the same list in the
                        // same order.
                        if (((tmpSinkHelper.m_InitPageDelegate != null) 
                                    && tmpSinkHelper.m_InitPageDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a Modify handler. The Modify slot is separate from the FieldModify slot, so the
    /// two events are added and removed independently.
    /// </summary>
    public void add_Modify(_DHighEditEvents_ModifyEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ModifyDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Modify subscription. A handler that was added with add_FieldModify is not seen
    /// here even if it is the same delegate object.
    /// </summary>
    public void remove_Modify(_DHighEditEvents_ModifyEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ModifyDelegate != null) 
                                    && tmpSinkHelper.m_ModifyDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // cnt > 1 covers every case in which some helper stays behind,
                            // whatever event it belongs to.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an Align handler on its own helper and connection cookie.
    /// </summary>
    public void add_Align(_DHighEditEvents_AlignEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_AlignDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Align subscription. With two Align helpers holding the same delegate, the first
    /// call removes index 0 and the second call finds the remaining one at the new index 0.
    /// </summary>
    public void remove_Align(_DHighEditEvents_AlignEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_AlignDelegate != null) 
                                    && tmpSinkHelper.m_AlignDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // After RemoveAt the other helpers have moved down by one. Breaking
                            // here avoids stepping over the element that has just moved into this
                            // index.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a Spacing handler. Any exception from Advise leaves the list as it was, so the
    /// subscription count matches the number of successful Advise calls.
    /// </summary>
    public void add_Spacing(_DHighEditEvents_SpacingEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_SpacingDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Spacing subscription by cookie and leaves the rest of the list in its original
    /// order.
    /// </summary>
    public void remove_Spacing(_DHighEditEvents_SpacingEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_SpacingDelegate != null) 
                                    && tmpSinkHelper.m_SpacingDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // A later add_ for any event reconnects from scratch, because
                                // m_ConnectionPoint is null after these steps.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a Style handler, creating the connection first if this is the only subscription
    /// of any kind.
    /// </summary>
    public void add_Style(_DHighEditEvents_StyleEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_StyleDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Style subscription. A removal can only shrink the list by one, so clearing k
    /// Style handlers takes k calls.
    /// </summary>
    public void remove_Style(_DHighEditEvents_StyleEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Only the Style slot is compared. The Font and FontSize slots belong to
                        // their own add_ and remove_ pairs.
                        if (((tmpSinkHelper.m_StyleDelegate != null) 
                                    && tmpSinkHelper.m_StyleDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorBlockMark handler by advising a new helper that carries it in the
    /// ErrorBlockMark slot.
    /// </summary>
    public void add_ErrorBlockMark(_DHighEditEvents_ErrorBlockMarkEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorBlockMarkDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorBlockMark subscription. If it was the provider's only helper, the
    /// connection point is released as well.
    /// </summary>
    public void remove_ErrorBlockMark(_DHighEditEvents_ErrorBlockMarkEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorBlockMarkDelegate != null) 
                                    && tmpSinkHelper.m_ErrorBlockMarkDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // For example, with cnt = 1 the else branch runs. With cnt = 4 only
                            // the break runs and three helpers stay advised.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorFont handler. The lock also protects the null check, so two first
    /// subscribers cannot both run Init.
    /// </summary>
    public void add_ErrorFont(_DHighEditEvents_ErrorFontEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorFontDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorFont subscription. Returning early when the list is null also covers a
    /// remove_ that comes after a full teardown.
    /// </summary>
    public void remove_ErrorFont(_DHighEditEvents_ErrorFontEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Matching needs the handler to equal the stored ErrorFont delegate, not
                        // just to have the same delegate type.
                        if (((tmpSinkHelper.m_ErrorFontDelegate != null) 
                                    && tmpSinkHelper.m_ErrorFontDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorHEFile handler through its own Advise call, with the returned cookie kept
    /// on the helper.
    /// </summary>
    public void add_ErrorHEFile(_DHighEditEvents_ErrorHEFileEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorHEFileDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorHEFile subscription. The scan is linear in the size of the shared list,
    /// which includes helpers of every event.
    /// </summary>
    public void remove_ErrorHEFile(_DHighEditEvents_ErrorHEFileEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorHEFileDelegate != null) 
                                    && tmpSinkHelper.m_ErrorHEFileDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Other helpers may belong to any event, and their presence alone is
                            // enough to keep the connection point.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorLoad handler. Whether or not Init had to run, the new helper ends up at
    /// the end of the list.
    /// </summary>
    public void add_ErrorLoad(_DHighEditEvents_ErrorLoadEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorLoadDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorLoad subscription. It stops after the first match, so an ErrorLoad handler
    /// added twice needs two calls.
    /// </summary>
    public void remove_ErrorLoad(_DHighEditEvents_ErrorLoadEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorLoadDelegate != null) 
                                    && tmpSinkHelper.m_ErrorLoadDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // This is the teardown step of the last-helper case, which also
                                // resets the list to null rather than leaving an empty list
                                // behind.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorMemory handler on a new helper. Helpers are never reused between
    /// subscriptions, even for the same event.
    /// </summary>
    public void add_ErrorMemory(_DHighEditEvents_ErrorMemoryEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorMemoryDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorMemory subscription, unadvising its cookie before the method returns.
    /// </summary>
    public void remove_ErrorMemory(_DHighEditEvents_ErrorMemoryEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // A helper made by add_ErrorMemory with a non-null handler passes the null
                        // test, and then Equals decides the match.
                        if (((tmpSinkHelper.m_ErrorMemoryDelegate != null) 
                                    && tmpSinkHelper.m_ErrorMemoryDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorPrinter handler. The connection point is looked up only once per connect
    /// cycle, not on every call.
    /// </summary>
    public void add_ErrorPrinter(_DHighEditEvents_ErrorPrinterEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorPrinterDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorPrinter subscription. A handler that is not subscribed to ErrorPrinter is
    /// ignored without any error being reported.
    /// </summary>
    public void remove_ErrorPrinter(_DHighEditEvents_ErrorPrinterEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorPrinterDelegate != null) 
                                    && tmpSinkHelper.m_ErrorPrinterDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // Both the release and the null assignments happen under the lock,
                                // so no other add_ or remove_ sees a released wrapper in the
                                // field.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorRTFFile handler and records its cookie so that this connection can be
    /// dropped on its own later.
    /// </summary>
    public void add_ErrorRTFFile(_DHighEditEvents_ErrorRTFFileEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorRTFFileDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorRTFFile subscription by finding its helper, removing it from the list and
    /// unadvising its cookie.
    /// </summary>
    public void remove_ErrorRTFFile(_DHighEditEvents_ErrorRTFFileEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorRTFFileDelegate != null) 
                                    && tmpSinkHelper.m_ErrorRTFFileDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // The count before the removal decides the branch. A list of two gives
                            // cnt = 2, so the branch keeps the connection even though one entry
                            // now remains.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorSave handler. Adding the same handler to ErrorSave and to ErrorLoad gives
    /// two independent helpers.
    /// </summary>
    public void add_ErrorSave(_DHighEditEvents_ErrorSaveEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorSaveDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorSave subscription without touching helpers whose ErrorSave slot was never
    /// set.
    /// </summary>
    public void remove_ErrorSave(_DHighEditEvents_ErrorSaveEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Equals is called on the stored delegate, not on handler, so the null
                        // test on the stored side is the only one this condition needs.
                        if (((tmpSinkHelper.m_ErrorSaveDelegate != null) 
                                    && tmpSinkHelper.m_ErrorSaveDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorStart handler, reusing the existing connection point when one is already
    /// open.
    /// </summary>
    public void add_ErrorStart(_DHighEditEvents_ErrorStartEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorStartDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorStart subscription. Teardown of the shared connection happens only when
    /// this helper was the last one.
    /// </summary>
    public void remove_ErrorStart(_DHighEditEvents_ErrorStartEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorStartDelegate != null) 
                                    && tmpSinkHelper.m_ErrorStartDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // Released only when no helper is left, because every remaining
                                // helper still relies on this connection point for its own
                                // Unadvise.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorTmpClose handler with its own helper, cookie and entry in the list.
    /// </summary>
    public void add_ErrorTmpClose(_DHighEditEvents_ErrorTmpCloseEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorTmpCloseDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorTmpClose subscription. Its counterpart ErrorTmpOpen uses a separate slot
    /// and is not affected.
    /// </summary>
    public void remove_ErrorTmpClose(_DHighEditEvents_ErrorTmpCloseEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Only helpers whose ErrorTmpClose slot is set and equal to the handler
                        // can be removed here.
                        if (((tmpSinkHelper.m_ErrorTmpCloseDelegate != null) 
                                    && tmpSinkHelper.m_ErrorTmpCloseDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorTmpOpen handler. The provider's other event subscriptions have no effect
    /// on this one beyond sharing the connection.
    /// </summary>
    public void add_ErrorTmpOpen(_DHighEditEvents_ErrorTmpOpenEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorTmpOpenDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorTmpOpen subscription, following the same search, Unadvise and conditional
    /// teardown as the other remove_ methods.
    /// </summary>
    public void remove_ErrorTmpOpen(_DHighEditEvents_ErrorTmpOpenEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorTmpOpenDelegate != null) 
                                    && tmpSinkHelper.m_ErrorTmpOpenDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Three helpers before the call give cnt = 3, which takes this branch
                            // and leaves the two others advised.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorSearch handler. The Advise call runs inside the lock, so its cost is paid
    /// while other subscribers wait.
    /// </summary>
    public void add_ErrorSearch(_DHighEditEvents_ErrorSearchEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorSearchDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorSearch subscription. A repeated remove with the same handler after the only
    /// match has gone does nothing.
    /// </summary>
    public void remove_ErrorSearch(_DHighEditEvents_ErrorSearchEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Helpers that were added for ErrorNotFound are not matched here, even
                        // though both events are reported through the same helper type.
                        if (((tmpSinkHelper.m_ErrorSearchDelegate != null) 
                                    && tmpSinkHelper.m_ErrorSearchDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorNotFound handler by storing it on a newly advised helper.
    /// </summary>
    public void add_ErrorNotFound(_DHighEditEvents_ErrorNotFoundEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorNotFoundDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorNotFound subscription. When the list has one helper that belongs to another
    /// event, the loop runs once, finds no match and leaves the connection open.
    /// </summary>
    public void remove_ErrorNotFound(_DHighEditEvents_ErrorNotFoundEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorNotFoundDelegate != null) 
                                    && tmpSinkHelper.m_ErrorNotFoundDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // In this branch the count before removal was 1 and the match was
                                // that single helper, so no subscriptions remain for any event.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorTmpSpace handler, which runs Init first when no connection currently
    /// exists.
    /// </summary>
    public void add_ErrorTmpSpace(_DHighEditEvents_ErrorTmpSpaceEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorTmpSpaceDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorTmpSpace subscription. Its cookie, stored when it was added, identifies the
    /// sink to unadvise.
    /// </summary>
    public void remove_ErrorTmpSpace(_DHighEditEvents_ErrorTmpSpaceEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_ErrorTmpSpaceDelegate != null) 
                                    && tmpSinkHelper.m_ErrorTmpSpaceDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // cnt is the number of helpers before RemoveAt, which is why the test
                            // is > 1 rather than > 0.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an ErrorWriteAccess handler. Each successful call adds exactly one entry to the
    /// list.
    /// </summary>
    public void add_ErrorWriteAccess(_DHighEditEvents_ErrorWriteAccessEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_ErrorWriteAccessDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one ErrorWriteAccess subscription, taking the earliest equal handler if there is
    /// more than one.
    /// </summary>
    public void remove_ErrorWriteAccess(_DHighEditEvents_ErrorWriteAccessEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // The comparison uses the ErrorWriteAccess slot alone and ignores the
                        // helper's other slots.
                        if (((tmpSinkHelper.m_ErrorWriteAccessDelegate != null) 
                                    && tmpSinkHelper.m_ErrorWriteAccessDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a LowMemory handler on a fresh helper and connection.
    /// </summary>
    public void add_LowMemory(_DHighEditEvents_LowMemoryEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_LowMemoryDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one LowMemory subscription. The list and the connection point stay in place while
    /// any helper is left.
    /// </summary>
    public void remove_LowMemory(_DHighEditEvents_LowMemoryEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_LowMemoryDelegate != null) 
                                    && tmpSinkHelper.m_LowMemoryDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // After this release and the two assignments, the provider is back
                                // in the state it had after construction, with only the container
                                // stored.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a WrongFileVersion handler through a new Advise, with the cookie kept for later
    /// removal.
    /// </summary>
    public void add_WrongFileVersion(_DHighEditEvents_WrongFileVersionEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_WrongFileVersionDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one WrongFileVersion subscription. Like the others, it neither reports nor throws
    /// when no match is found.
    /// </summary>
    public void remove_WrongFileVersion(_DHighEditEvents_WrongFileVersionEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // The stored WrongFileVersion delegate is compared for equality with
                        // handler, so delegate identity is not required.
                        if (((tmpSinkHelper.m_WrongFileVersionDelegate != null) 
                                    && tmpSinkHelper.m_WrongFileVersionDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an InitNew handler. InitNew and InitPage are separate slots with separate add_
    /// and remove_ pairs.
    /// </summary>
    public void add_InitNew(_DHighEditEvents_InitNewEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_InitNewDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one InitNew subscription. It is found by scanning from the start, so the helper
    /// added earliest goes first.
    /// </summary>
    public void remove_InitNew(_DHighEditEvents_InitNewEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_InitNewDelegate != null) 
                                    && tmpSinkHelper.m_InitNewDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // Any other helper left in the list, of whatever event, keeps the
                            // connection alive, so the wrapper is released only for the final one.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a PictureSelect handler by advising a new helper that holds it in the
    /// PictureSelect slot.
    /// </summary>
    public void add_PictureSelect(_DHighEditEvents_PictureSelectEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_PictureSelectDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one PictureSelect subscription. On a null list it returns at once, and on an empty
    /// one it skips the loop.
    /// </summary>
    public void remove_PictureSelect(_DHighEditEvents_PictureSelectEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Helpers from the Field events or from other events leave this slot unset
                        // and so fail the null test.
                        if (((tmpSinkHelper.m_PictureSelectDelegate != null) 
                                    && tmpSinkHelper.m_PictureSelectDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a FieldInsert handler. It is kept apart from FieldModify, FieldSelect and
    /// FieldEnd by its own slot.
    /// </summary>
    public void add_FieldInsert(_DHighEditEvents_FieldInsertEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_FieldInsertDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one FieldInsert subscription, leaving helpers for the other Field events untouched.
    /// </summary>
    public void remove_FieldInsert(_DHighEditEvents_FieldInsertEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_FieldInsertDelegate != null) 
                                    && tmpSinkHelper.m_FieldInsertDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // With a FieldInsert and a FieldEnd helper stored, cnt = 2 here, so
                            // removing the FieldInsert one keeps the FieldEnd connection working.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a Font handler. Font and FontSize are distinct slots, so each has to be
    /// subscribed on its own.
    /// </summary>
    public void add_Font(_DHighEditEvents_FontEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_FontDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one Font subscription. A handler added only to FontSize is not matched by this loop.
    /// </summary>
    public void remove_Font(_DHighEditEvents_FontEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Only the Font slot is read. The same delegate stored in FontSize on
                        // another helper does not match.
                        if (((tmpSinkHelper.m_FontDelegate != null) 
                                    && tmpSinkHelper.m_FontDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a FontSize handler through its own helper and cookie.
    /// </summary>
    public void add_FontSize(_DHighEditEvents_FontSizeEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_FontSizeDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one FontSize subscription. If it was the last helper, the connection point is also
    /// released.
    /// </summary>
    public void remove_FontSize(_DHighEditEvents_FontSizeEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_FontSizeDelegate != null) 
                                    && tmpSinkHelper.m_FontSizeDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // The release happens only in the single-helper case, so earlier
                                // removals of FontSize or other helpers leave the wrapper alive.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a FileExists handler, first connecting through Init if no connection point is
    /// held.
    /// </summary>
    public void add_FileExists(_DHighEditEvents_FileExistsEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_FileExistsDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one FileExists subscription by its stored cookie, then stops searching.
    /// </summary>
    public void remove_FileExists(_DHighEditEvents_FileExistsEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // The helper has to carry a non-null FileExists delegate equal to handler,
                        // and helpers of other events are passed over.
                        if (((tmpSinkHelper.m_FileExistsDelegate != null) 
                                    && tmpSinkHelper.m_FileExistsDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a FieldSelect handler on its own newly advised helper.
    /// </summary>
    public void add_FieldSelect(_DHighEditEvents_FieldSelectEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_FieldSelectDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one FieldSelect subscription. Removing a handler twice after adding it once finds
    /// nothing the second time and changes nothing.
    /// </summary>
    public void remove_FieldSelect(_DHighEditEvents_FieldSelectEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_FieldSelectDelegate != null) 
                                    && tmpSinkHelper.m_FieldSelectDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // More than one helper before the call means at least one remains, so
                            // only the search ends here.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a FieldEnd handler by storing it on a helper whose cookie comes from Advise.
    /// </summary>
    public void add_FieldEnd(_DHighEditEvents_FieldEndEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_FieldEndDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one FieldEnd subscription and unadvises it, tearing down the connection only when it
    /// was the sole helper.
    /// </summary>
    public void remove_FieldEnd(_DHighEditEvents_FieldEndEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_FieldEndDelegate != null) 
                                    && tmpSinkHelper.m_FieldEndDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // The wrapper is released and the field is cleared together, so
                                // the add_ methods' null check stays a reliable sign that there is
                                // no live connection.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes an HScroll handler. HScroll and VScroll each have their own slot and are removed
    /// separately.
    /// </summary>
    public void add_HScroll(_DHighEditEvents_HScrollEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_HScrollDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one HScroll subscription. A VScroll handler with the same method does not match
    /// here.
    /// </summary>
    public void remove_HScroll(_DHighEditEvents_HScrollEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Only the HScroll slot is compared, so helpers for VScroll are skipped
                        // even when their delegate is equal.
                        if (((tmpSinkHelper.m_HScrollDelegate != null) 
                                    && tmpSinkHelper.m_HScrollDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a VScroll handler through a new helper and Advise call.
    /// </summary>
    public void add_VScroll(_DHighEditEvents_VScrollEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_VScrollDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one VScroll subscription, keeping the order of the helpers that remain.
    /// </summary>
    public void remove_VScroll(_DHighEditEvents_VScrollEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_VScrollDelegate != null) 
                                    && tmpSinkHelper.m_VScrollDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                // After this, m_aEventSinkHelpers is null too, so an immediate
                                // remove_ for any event returns at its first check.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a QueryCloseChild handler by storing it on a newly advised helper.
    /// </summary>
    public void add_QueryCloseChild(_DHighEditEvents_QueryCloseChildEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_QueryCloseChildDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one QueryCloseChild subscription. Like every remove_ here, it returns nothing, so
    /// the caller cannot tell whether a match was found.
    /// </summary>
    public void remove_QueryCloseChild(_DHighEditEvents_QueryCloseChildEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // A match requires the QueryCloseChild slot to be set and equal to
                        // handler, so helpers for other events are passed over.
                        if (((tmpSinkHelper.m_QueryCloseChildDelegate != null) 
                                    && tmpSinkHelper.m_QueryCloseChildDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Subscribes a DisplayFlags handler. This is the last event pair here, and it shares the same
    /// list and connection point as all the others.
    /// </summary>
    public void add_DisplayFlags(_DHighEditEvents_DisplayFlagsEventHandler handler)
    {
        lock (this)
        {
            if (m_ConnectionPoint == null)
            {
                Init();
            }
 _DHighEditEvents_SinkHelper tmpSinkHelper = new _DHighEditEvents_SinkHelper();
 int cookie = 0;
            m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
            tmpSinkHelper.m_dwCookie = cookie;
            tmpSinkHelper.m_DisplayFlagsDelegate = handler;
            m_aEventSinkHelpers.Add(tmpSinkHelper);
        }
    }
    /// <summary>
    /// Removes one DisplayFlags subscription using the same first-match rule and last-helper
    /// teardown as the other remove_ methods.
    /// </summary>
    public void remove_DisplayFlags(_DHighEditEvents_DisplayFlagsEventHandler handler)
    {
        lock (this)
        {
            if (m_aEventSinkHelpers != null)
            {
                int cnt = m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < cnt))
                {
                    do
                    {
                        _DHighEditEvents_SinkHelper tmpSinkHelper = (_DHighEditEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (((tmpSinkHelper.m_DisplayFlagsDelegate != null) 
                                    && tmpSinkHelper.m_DisplayFlagsDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // For example, a list holding only this DisplayFlags helper gives cnt
                            // = 1, skips this branch and runs the teardown below.
                            if ((cnt > 1))
                            {
                                break;
                            }
                            else
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                        }
                        index = (index + 1);
                    }
                    while ((index < cnt));
                }
            }
        }
    }
    /// <summary>
    /// Only stores the container, so no COM connection exists until the first add_ call. The cast
    /// throws InvalidCastException when the object does not expose IConnectionPointContainer.
    /// </summary>
    public _DHighEditEvents_EventProvider(object container)
    {
        m_ConnectionPointContainer = ((IConnectionPointContainer)(container));
    }
    /// <summary>
    /// The order matters: GC.SuppressFinalize runs only after ReleaseEventSinks returns, so if that
    /// call throws, finalization of this instance is not suppressed.
    /// </summary>
    public void Dispose()
    {
        this.ReleaseEventSinks();
        System.GC.SuppressFinalize(this);
    }
}
}

#pragma warning restore 1591
