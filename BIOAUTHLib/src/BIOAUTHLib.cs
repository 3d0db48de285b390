/*
 * Exposes a COM biometric authentication control to .NET: BioAuthClass and _DBioAuth declare its
 * methods by dispatch id, _DBioAuthEvents declares the two events it raises, and two delegate
 * types carry those events to managed handlers. The event provider wraps the control's connection
 * point container. The first subscription looks up the connection point, and each subscription
 * advises a new sink helper that holds one handler and the cookie Advise returned. A sink helper
 * receives every event sent through its connection but forwards only the kind whose delegate it
 * holds. Removing a handler unadvises its sink by cookie, and removing the last one releases the
 * connection point so the next subscription looks it up again.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using System.Runtime.InteropServices.ComTypes;

namespace BIOAUTHLib
{

    /// <summary>
    /// Sink object handed to Advise, on which COM calls the _DBioAuthEvents methods. The provider
    /// sets only one of the two delegate fields on each helper, so a helper forwards one event kind
    /// and ignores the other.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _DBioAuthEvents_SinkHelper : _DBioAuthEvents
    {
        /// <summary>
        /// Set only by add_OnUserEnrolled, and null on helpers created for authentication handlers.
        /// </summary>
        public _DBioAuthEvents_OnUserEnrolledEventHandler m_OnUserEnrolledDelegate;

        public _DBioAuthEvents_OnUserAuthenticatedEventHandler m_OnUserAuthenticatedDelegate;

        /// <summary>
        /// Cookie returned by Advise, which the remove_ methods pass to Unadvise to detach this
        /// helper; it stays zero until the provider stores it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// The COM object calls this for every enrollment event on this connection; with no
        /// enrollment delegate it returns without effect, which keeps helpers made for
        /// authentication handlers silent.
        /// </summary>
        public void OnUserEnrolled(string szUserId, string szGUID, int lEnrolledFingers, int lResult)
        {
            if (m_OnUserEnrolledDelegate != null)
            {
                m_OnUserEnrolledDelegate(szUserId, szGUID, lEnrolledFingers, lResult);
                return;
            }
        }

        /// <summary>
        /// Mirrors OnUserEnrolled: a helper holding only an enrollment handler drops authentication
        /// events.
        /// </summary>
        public void OnUserAuthenticated(string szUserId, string szGUID, int lFinger, int lResult)
        {
            if (m_OnUserAuthenticatedDelegate != null)
            {
                m_OnUserAuthenticatedDelegate(szUserId, szGUID, lFinger, lResult);
                return;
            }
        }

        /// <summary>
        /// Internal so that only the provider creates helpers; it fills in the cookie and one
        /// delegate after Advise succeeds.
        /// </summary>
        internal _DBioAuthEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnUserEnrolledDelegate = null;
            m_OnUserAuthenticatedDelegate = null;
        }
    }

    internal sealed partial class _DBioAuthEvents_EventProvider : _DBioAuthEvents_Event, IDisposable 
    {
        /// <summary>
        /// Set from the constructor argument; Init queries it each time a connection point is
        /// needed.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One entry per live subscription, of either event kind, in the order added. It is null
        /// before the first subscription and again after the last one is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first add_ call and null again after the last removal releases it; the
        /// add_ methods test this field to decide whether to call Init.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Finds the connection point for the event interface and starts an empty sink list. The
        /// add_ methods call it under the lock only when m_ConnectionPoint is null, which is also
        /// when the list is null.
        /// </summary>
        private void Init()
        {
            IConnectionPoint val = null;
            // These 16 bytes form the interface identifier passed to FindConnectionPoint; it has
            // to name the source interface the sink helpers implement.
            Guid eventsGuid = new Guid(new byte[16]
            {
                231,
                244,
                229,
                148,
                213,
                221,
                70,
                75,
                191,
                30,
                212,
                41,
                97,
                213,
                56,
                100
            });
            // The ComTypes signature turns a failing HRESULT into an exception, so a failed lookup
            // leaves both fields unset and the next add_ call tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out val);
            m_ConnectionPoint = (IConnectionPoint)val;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Every call advises a separate sink, so adding the same delegate twice gives two sinks
        /// and two calls per event; each needs its own remove call.
        /// </summary>
        public void add_OnUserEnrolled(_DBioAuthEvents_OnUserEnrolledEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                // Advise runs before the helper is added to the list, so an exception from Advise
                // leaves the list unchanged.
                _DBioAuthEvents_SinkHelper element = new _DBioAuthEvents_SinkHelper();
                int pdwCookie = 0;       
                m_ConnectionPoint.Advise(element, out pdwCookie);
                // The cookie must be stored before the helper is listed, because removal unadvises
                // by this value.
                element.m_dwCookie = pdwCookie;
                element.m_OnUserEnrolledDelegate = handler;
                m_aEventSinkHelpers.Add(element);
            }
        }

        /// <summary>
        /// Removes the first helper whose enrollment delegate equals the handler (delegate equality
        /// compares target and method) and unadvises it. A handler that was never added, or a
        /// provider with no subscriptions, leaves everything unchanged.
        /// </summary>
        public void remove_OnUserEnrolled(_DBioAuthEvents_OnUserEnrolledEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    // count is read before RemoveAt, but the loop breaks right after a removal, so
                    // the shifted list is never indexed again.
                    for (int i = 0; i < count; i++)
                    {
                        _DBioAuthEvents_SinkHelper val = (_DBioAuthEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (val.m_OnUserEnrolledDelegate != null && val.m_OnUserEnrolledDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(val.m_dwCookie);
                            // count covers helpers of both event kinds, so the connection point is
                            // kept while any handler of either kind remains. With count 1, the
                            // removed helper was the last one; the connection is then released and
                            // both fields are reset for a later Init.
                            if (count > 1)
                            {
                                break;
                            }
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as add_OnUserEnrolled, except that the sink gets the authentication delegate.
        /// </summary>
        public void add_OnUserAuthenticated(_DBioAuthEvents_OnUserAuthenticatedEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _DBioAuthEvents_SinkHelper element = new _DBioAuthEvents_SinkHelper();
                int pdwCookie = 0;
                m_ConnectionPoint.Advise(element, out pdwCookie);
                element.m_dwCookie = pdwCookie;
                element.m_OnUserAuthenticatedDelegate = handler;
                m_aEventSinkHelpers.Add(element);
            }
        }

        /// <summary>
        /// Same matching and release steps as remove_OnUserEnrolled, comparing the authentication
        /// delegate instead.
        /// </summary>
        public void remove_OnUserAuthenticated(_DBioAuthEvents_OnUserAuthenticatedEventHandler handler)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DBioAuthEvents_SinkHelper val = (_DBioAuthEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (val.m_OnUserAuthenticatedDelegate != null && val.m_OnUserAuthenticatedDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(val.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Only casts and stores the container; no COM call happens until the first handler is
        /// added. A container that does not implement IConnectionPointContainer makes the cast
        /// throw InvalidCastException.
        /// </summary>
        public _DBioAuthEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        public void Dispose()
        {
            // ReleaseEventSinks releases any remaining subscriptions. SuppressFinalize then stops the
            // runtime from running it a second time.
            ReleaseEventSinks();
            GC.SuppressFinalize(this);
        }
    }

    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("BIOAUTHLib._DBioAuthEvents\0\0")]
    [Guid("CC3ED0DE-1E77-4C47-8343-193EF28BF270")]
    [ClassInterface(ClassInterfaceType.None)]
    public partial class BioAuthClass : _DBioAuth, BioAuth, _DBioAuthEvents_Event
    {
        /// <summary>
        /// The runtime supplies these extern bodies and forwards each call to the COM object.
        /// PreserveSig hands back the native int result directly instead of turning it into an
        /// exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern int Disconnect();

        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int Connect();

        /// <summary>
        /// szGUID is a ref BStr, so the control can replace the caller's string with a value it
        /// writes back.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int EnrollUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] ref string szGUID);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern int RemoveEnrollment([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID);

        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int IsEnrolled([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID);

        /// <summary>
        /// Both strings are passed by ref, so the control can write values back into either one.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int AuthenticateAgainstAllUsers([MarshalAs(UnmanagedType.BStr)] ref string szUserId, [MarshalAs(UnmanagedType.BStr)] ref string szGUID);

        /// <summary>
        /// The same pattern as EnrollUser: szGUID is passed by ref while the two name strings go in
        /// only.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int AuthenticateUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] ref string szGUID, short iVisual);

        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int THDauthenticateAgainstAllUsers();

        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int THDauthenticateUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId, int lVisual);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern int THDenrollUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId);

        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int Unload();

        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int GetEnrollmentCount();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern int GetAuthMode([MarshalAs(UnmanagedType.BStr)] string szGroupId);

        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern int IsBioAuthEnabled();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern int Initialize();

        /// <summary>
        /// -552 is the standard dispatch id for an ActiveX control's About box.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void AboutBox();
    }

    [ComImport]
    [Guid("7BB4E453-24BC-47D0-B527-638DCA4CE47F")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public partial interface _DBioAuth
    {
        /// <summary>
        /// Calls on this dispatch interface go through IDispatch using these DispId values, so the
        /// ids must match the control's own; the order of declaration does not matter.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int Disconnect();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        int Connect();

        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int EnrollUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] ref string szGUID);

        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int RemoveEnrollment([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID);

        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int IsEnrolled([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID);

        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int AuthenticateAgainstAllUsers([MarshalAs(UnmanagedType.BStr)] ref string szUserId, [MarshalAs(UnmanagedType.BStr)] ref string szGUID);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        int AuthenticateUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] ref string szGUID, short iVisual);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        int THDauthenticateAgainstAllUsers();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        int THDauthenticateUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId, int lVisual);

        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int THDenrollUser([MarshalAs(UnmanagedType.BStr)] string szUsername, [MarshalAs(UnmanagedType.BStr)] string szUserId);

        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int Unload();

        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetEnrollmentCount();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        int GetAuthMode([MarshalAs(UnmanagedType.BStr)] string szGroupId);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        int IsBioAuthEnabled();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        int Initialize();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// Source interface that the sink helpers implement; the control invokes its members by
    /// dispatch id, 1 for enrollment and 2 for authentication.
    /// </summary>
    [ComImport]
    [Guid("94E5F4E7-DDD5-4B46-BF1E-D42961D53864")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DBioAuthEvents
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnUserEnrolled([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID, int lEnrolledFingers, int lResult);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void OnUserAuthenticated([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID, int lFinger, int lResult);
    }

    /// <summary>
    /// ComVisible(false) keeps the delegate types out of COM. The remove_ methods match on equality
    /// of these delegates, so a handler has to be removed with an equal delegate instance.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DBioAuthEvents_OnUserAuthenticatedEventHandler([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID, int lFinger, int lResult);

    [ComVisible(false)]
    public delegate void _DBioAuthEvents_OnUserEnrolledEventHandler([MarshalAs(UnmanagedType.BStr)] string szUserId, [MarshalAs(UnmanagedType.BStr)] string szGUID, int lEnrolledFingers, int lResult);
}
