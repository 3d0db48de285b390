using System;
using GalraNo.iFX.Contract;
using StructureMap;

namespace GalraNo.iFX.Server.SessionManagement
{
    /// <summary>
    /// One caller's session on the server: the container its services are resolved from, the session id of the
    /// header it was opened with, and, once signed in, the user, product and time zone.
    /// </summary>
    public class Session
    {
        private readonly IContainer m_ServiceContainer;

        public Session(IContainer container, SessionHeader header)
        {
            if (container == null)
                throw new ArgumentNullException("container");
            if (header == null)
                throw new ArgumentNullException("header");
            m_ServiceContainer = container;
            SessionId = header.SessionId;
        }

        /// <summary>The container the session's services are resolved from.</summary>
        public IContainer ServiceContainer
        {
            get { return m_ServiceContainer; }
        }

        public string SessionId { get; private set; }

        /// <summary>The signed-in user; null until a sign-in sets it.</summary>
        public SessionUser User { get; set; }

        public string ProductId { get; set; }

        public string TimeZone { get; set; }
    }

    /// <summary>The user a session is signed in as.</summary>
    public class SessionUser
    {
        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public string UserId { get; set; }
    }
}
