using System.Collections.Generic;

namespace GalraNo.iFX.Server.SessionManagement
{
    /// <summary>
    /// The process's open sessions by session id.
    /// </summary>
    public static class SessionManager
    {
        private static readonly object s_Lock = new object();
        private static readonly Dictionary<string, Session> s_Sessions = new Dictionary<string, Session>();

        /// <summary>The session of that id, or null when none is open.</summary>
        public static Session Get(string sessionId)
        {
            lock (s_Lock)
            {
                Session session;
                return sessionId != null && s_Sessions.TryGetValue(sessionId, out session) ? session : null;
            }
        }

        /// <summary>Opens the session under that id, in place of any session of the same id.</summary>
        public static void Add(string sessionId, Session session)
        {
            lock (s_Lock)
            {
                s_Sessions[sessionId] = session;
            }
        }
    }
}
