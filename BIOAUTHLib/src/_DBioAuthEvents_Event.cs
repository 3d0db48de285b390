// Declarations of the type library that the part's files use and lacked: the coclass interface
// BioAuth and the event interface _DBioAuthEvents_Event (events of the source interface _DBioAuthEvents).
namespace BIOAUTHLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("7BB4E453-24BC-47D0-B527-638DCA4CE47F")]
    [CoClass(typeof(BioAuthClass))]
    public interface BioAuth : _DBioAuth, _DBioAuthEvents_Event
    {
    }

    [ComEventInterface(typeof(_DBioAuthEvents), typeof(_DBioAuthEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DBioAuthEvents_Event
    {
        event _DBioAuthEvents_OnUserAuthenticatedEventHandler OnUserAuthenticated;
        event _DBioAuthEvents_OnUserEnrolledEventHandler OnUserEnrolled;
    }

    public partial class BioAuthClass
    {
        public virtual extern event _DBioAuthEvents_OnUserAuthenticatedEventHandler OnUserAuthenticated;
        public virtual extern event _DBioAuthEvents_OnUserEnrolledEventHandler OnUserEnrolled;
    }

    internal sealed partial class _DBioAuthEvents_EventProvider
    {
        event _DBioAuthEvents_OnUserAuthenticatedEventHandler _DBioAuthEvents_Event.OnUserAuthenticated { add { add_OnUserAuthenticated(value); } remove { remove_OnUserAuthenticated(value); } }
        event _DBioAuthEvents_OnUserEnrolledEventHandler _DBioAuthEvents_Event.OnUserEnrolled { add { add_OnUserEnrolled(value); } remove { remove_OnUserEnrolled(value); } }

        ~_DBioAuthEvents_EventProvider()
        {
            ReleaseEventSinks();
        }

        /// <summary>Unadvises every sink still connected and releases the connection point.</summary>
        private void ReleaseEventSinks()
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DBioAuthEvents_SinkHelper helper = (_DBioAuthEvents_SinkHelper)m_aEventSinkHelpers[i];
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (System.Exception)
            {
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
