// Stands in for System.DirectoryServices.AccountManagement (Active Directory principals), which Mono does not
// ship. There is no directory server here: a domain context cannot be opened, as on a machine that reaches no
// domain controller, so the callers' directory sign-in and group checks fail the way they do then.
using System;
using System.Collections;
using System.Collections.Generic;

namespace System.DirectoryServices.AccountManagement
{
    public enum ContextType
    {
        Machine = 0,
        Domain = 1
    }

    [Flags]
    public enum ContextOptions
    {
        Negotiate = 1,
        Signing = 8,
        Sealing = 16
    }

    public class PrincipalException : Exception
    {
        public PrincipalException(string message) : base(message) { }
    }

    public class PrincipalServerDownException : PrincipalException
    {
        public PrincipalServerDownException(string message) : base(message) { }
    }

    /// <summary>The store principals are looked up in; only a domain or directory server can be named, and none is reachable here.</summary>
    public class PrincipalContext : IDisposable
    {
        public PrincipalContext(ContextType contextType, string name) : this(contextType, name, null, ContextOptions.Negotiate, null, null) { }

        public PrincipalContext(ContextType contextType, string name, string container) : this(contextType, name, container, ContextOptions.Negotiate, null, null) { }

        public PrincipalContext(ContextType contextType, string name, string container, ContextOptions options, string userName, string password)
        {
            ContextType = contextType;
            Name = name;
            Container = container;
            throw new PrincipalServerDownException("The server could not be contacted: no directory server is reachable for '" + name + "'.");
        }

        public ContextType ContextType { get; private set; }
        public string Name { get; private set; }
        public string Container { get; private set; }

        public void Dispose() { }
    }

    public abstract class Principal : IDisposable
    {
        protected Principal(PrincipalContext context)
        {
            if (context == null)
                throw new ArgumentException("A principal needs a context.", "context");
            Context = context;
        }

        public PrincipalContext Context { get; private set; }
        public string Name { get; set; }
        public string SamAccountName { get; set; }
        public string UserPrincipalName { get; set; }

        public PrincipalSearchResult<Principal> GetGroups()
        {
            throw new PrincipalServerDownException("The server could not be contacted.");
        }

        public void Dispose() { }
    }

    public abstract class AuthenticablePrincipal : Principal
    {
        protected AuthenticablePrincipal(PrincipalContext context) : base(context) { }

        public bool? Enabled { get; set; }
        public bool PasswordNeverExpires { get; set; }
        public DateTime? AccountExpirationDate { get; set; }
        public DateTime? LastPasswordSet { get; private set; }

        public bool IsAccountLockedOut()
        {
            throw new PrincipalServerDownException("The server could not be contacted.");
        }
    }

    public class UserPrincipal : AuthenticablePrincipal
    {
        public UserPrincipal(PrincipalContext context) : base(context) { }
    }

    public class ComputerPrincipal : AuthenticablePrincipal
    {
        public ComputerPrincipal(PrincipalContext context) : base(context) { }
    }

    public class GroupPrincipal : Principal
    {
        public GroupPrincipal(PrincipalContext context) : base(context) { }
    }

    /// <summary>Finds the principals of the filter's context that match the filter.</summary>
    public class PrincipalSearcher : IDisposable
    {
        public PrincipalSearcher() { }

        public PrincipalSearcher(Principal queryFilter)
        {
            QueryFilter = queryFilter;
        }

        public Principal QueryFilter { get; set; }

        public PrincipalSearchResult<Principal> FindAll()
        {
            if (QueryFilter == null)
                throw new InvalidOperationException("The searcher has no query filter.");
            throw new PrincipalServerDownException("The server could not be contacted.");
        }

        public void Dispose() { }
    }

    public class PrincipalSearchResult<T> : IEnumerable<T>, IDisposable
    {
        private readonly List<T> m_items = new List<T>();

        public IEnumerator<T> GetEnumerator() { return m_items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
        public void Dispose() { }
    }
}
