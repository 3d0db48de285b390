// Stands in for System.DirectoryServices.ActiveDirectory's forest over the directory stand-in's file (see
// DirectoryEntry.cs): the domains that the file names make up the forest, which a machine reaches when the file names
// its own domain. Only the members that 235's directory search screens call.
using System;
using System.Collections;
using System.Linq;
using System.Net.NetworkInformation;

namespace System.DirectoryServices.ActiveDirectory
{
    public class ActiveDirectoryOperationException : Exception
    {
        public ActiveDirectoryOperationException(string message) : base(message) { }
    }

    public abstract class ActiveDirectoryPartition
    {
        protected ActiveDirectoryPartition(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
    }

    public class Domain : ActiveDirectoryPartition
    {
        internal Domain(string name) : base(name) { }
    }

    public class DomainCollection : ReadOnlyCollectionBase
    {
        internal DomainCollection(Domain[] domains)
        {
            InnerList.AddRange(domains);
        }
    }

    public class Forest
    {
        private readonly string[] m_domains;

        private Forest(string[] domains)
        {
            m_domains = domains;
        }

        /// <summary>The forest of the machine's domain: every domain of the file, where the file names that domain.</summary>
        public static Forest GetCurrentForest()
        {
            string[] domains = DirectoryEntry.Directory().Select(f => f[0]).Distinct(StringComparer.OrdinalIgnoreCase).ToArray();
            string own = IPGlobalProperties.GetIPGlobalProperties().DomainName;
            if (!domains.Contains(own, StringComparer.OrdinalIgnoreCase))
                throw new ActiveDirectoryOperationException("Current security context is not associated with an Active Directory domain or forest.");
            return new Forest(domains);
        }

        public DomainCollection Domains
        {
            get { return new DomainCollection(m_domains.Select(d => new Domain(d)).ToArray()); }
        }
    }
}
