// Stands in for System.DirectoryServices.AccountManagement (Active Directory principals), which Mono does not
// ship, and for the domain's directory service that it asks. The directory is a small file: ActiveDirectory.txt in
// the Windows folder (the folder that the WINDIR setting names; /var/lib/galrano/windows where none is set). One
// principal a line, its fields parted by tabs ('#' starts a comment line):
//   <domain>  user      <logon name>     <password>  <groups, parted by ';'>  <marks, parted by ';'>
//   <domain>  computer  <computer name>  -           <groups>                 <marks>
// Marks: disabled, locked, passwordneverexpires, expires=yyyy-MM-dd, passwordset=yyyy-MM-dd. No user is built in:
// a domain that no line names cannot be reached, as a domain without a reachable domain controller.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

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

    /// <summary>One principal of the directory file.</summary>
    internal sealed class DirectoryRecord
    {
        public string Domain;
        public string Kind;
        public string Name;
        public string Password;
        public string[] Groups;
        public string[] Marks;

        public bool Marked(string mark)
        {
            return Marks.Contains(mark, StringComparer.OrdinalIgnoreCase);
        }

        public DateTime? Date(string mark)
        {
            string value = Marks.FirstOrDefault(m => m.StartsWith(mark + "=", StringComparison.OrdinalIgnoreCase));
            if (value == null)
                return null;
            return DateTime.ParseExact(value.Substring(mark.Length + 1), "yyyy-MM-dd", CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The directory file, read at each use.</summary>
    internal static class DirectoryFile
    {
        public static string Path
        {
            get
            {
                string windows = Environment.GetEnvironmentVariable("WINDIR");
                if (string.IsNullOrEmpty(windows))
                    windows = Environment.GetEnvironmentVariable("windir");
                if (string.IsNullOrEmpty(windows))
                    windows = "/var/lib/galrano/windows";
                return System.IO.Path.Combine(windows, "ActiveDirectory.txt");
            }
        }

        public static List<DirectoryRecord> Read()
        {
            var records = new List<DirectoryRecord>();
            if (!File.Exists(Path))
                return records;
            foreach (string line in File.ReadAllLines(Path))
            {
                if (line.Trim().Length == 0 || line.TrimStart().StartsWith("#"))
                    continue;
                string[] f = line.Split('\t');
                Func<int, string> field = i => i < f.Length ? f[i].Trim() : string.Empty;
                Func<int, string[]> list = i => field(i).Split(';').Select(s => s.Trim()).Where(s => s.Length > 0).ToArray();
                records.Add(new DirectoryRecord
                {
                    Domain = field(0), Kind = field(1), Name = field(2), Password = field(3), Groups = list(4), Marks = list(5)
                });
            }
            return records;
        }
    }

    /// <summary>The store principals are looked up in: a domain of the directory file.</summary>
    public class PrincipalContext : IDisposable
    {
        public PrincipalContext(ContextType contextType, string name) : this(contextType, name, null, ContextOptions.Negotiate, null, null) { }

        public PrincipalContext(ContextType contextType, string name, string container) : this(contextType, name, container, ContextOptions.Negotiate, null, null) { }

        public PrincipalContext(ContextType contextType, string name, string container, ContextOptions options, string userName, string password)
        {
            ContextType = contextType;
            Name = name;
            Container = container;
            if (!Records.Any())
                throw new PrincipalServerDownException("The server could not be contacted: no directory server is reachable for '" + name + "'.");
            // The account that the context signs on with (a proxy account) has to be a user of the domain with that password.
            if (userName != null && !Records.Any(r => r.Kind == "user" && SameName(r.Name, userName) && r.Password == password))
                throw new PrincipalException("The user name or password is incorrect.");
        }

        public ContextType ContextType { get; private set; }
        public string Name { get; private set; }
        public string Container { get; private set; }

        /// <summary>The principals of this context's domain.</summary>
        internal IEnumerable<DirectoryRecord> Records
        {
            get { return DirectoryFile.Read().Where(r => string.Equals(r.Domain, Name, StringComparison.OrdinalIgnoreCase)); }
        }

        /// <summary>A logon name as given: plain, DOMAIN\name or name@domain.</summary>
        internal static bool SameName(string stored, string given)
        {
            string name = given.Contains("\\") ? given.Substring(given.LastIndexOf('\\') + 1) : given;
            if (name.Contains("@"))
                name = name.Substring(0, name.IndexOf('@'));
            return string.Equals(stored, name, StringComparison.OrdinalIgnoreCase);
        }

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

        internal DirectoryRecord Record { get; set; }

        /// <summary>The groups that the principal belongs to directly.</summary>
        public PrincipalSearchResult<Principal> GetGroups()
        {
            if (Record == null)
                throw new InvalidOperationException("The principal has not been read from the directory.");
            return new PrincipalSearchResult<Principal>(Record.Groups.Select(g => (Principal)new GroupPrincipal(Context) { Name = g, SamAccountName = g }));
        }

        internal abstract string Kind { get; }

        /// <summary>Whether the record is one that this principal, as a query filter, asks for.</summary>
        internal virtual bool Matches(DirectoryRecord record)
        {
            return record.Kind == Kind && (SamAccountName == null || PrincipalContext.SameName(record.Name, SamAccountName))
                && (Name == null || Like(record.Name, Name));
        }

        private static bool Like(string value, string pattern)
        {
            string regex = "^" + Regex.Escape(pattern).Replace("\\*", ".*") + "$";
            return Regex.IsMatch(value, regex, RegexOptions.IgnoreCase);
        }

        internal abstract Principal Load(DirectoryRecord record);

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
            return Record != null && Record.Marked("locked");
        }

        /// <summary>The principal as the directory holds it.</summary>
        internal T Fill<T>(T principal, DirectoryRecord record) where T : AuthenticablePrincipal
        {
            principal.Record = record;
            principal.Name = record.Name;
            principal.SamAccountName = record.Name;
            principal.Enabled = !record.Marked("disabled");
            principal.PasswordNeverExpires = record.Marked("passwordneverexpires");
            principal.AccountExpirationDate = record.Date("expires");
            principal.LastPasswordSet = record.Date("passwordset");
            return principal;
        }
    }

    public class UserPrincipal : AuthenticablePrincipal
    {
        public UserPrincipal(PrincipalContext context) : base(context) { }

        internal override string Kind { get { return "user"; } }

        internal override Principal Load(DirectoryRecord record)
        {
            var user = Fill(new UserPrincipal(Context), record);
            user.UserPrincipalName = record.Name + "@" + record.Domain;
            return user;
        }
    }

    public class ComputerPrincipal : AuthenticablePrincipal
    {
        public ComputerPrincipal(PrincipalContext context) : base(context) { }

        internal override string Kind { get { return "computer"; } }

        internal override Principal Load(DirectoryRecord record)
        {
            return Fill(new ComputerPrincipal(Context), record);
        }
    }

    public class GroupPrincipal : Principal
    {
        public GroupPrincipal(PrincipalContext context) : base(context) { }

        internal override string Kind { get { return "group"; } }

        internal override Principal Load(DirectoryRecord record)
        {
            return new GroupPrincipal(Context) { Record = record, Name = record.Name, SamAccountName = record.Name };
        }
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
            return new PrincipalSearchResult<Principal>(QueryFilter.Context.Records.Where(QueryFilter.Matches).Select(QueryFilter.Load));
        }

        public void Dispose() { }
    }

    public class PrincipalSearchResult<T> : IEnumerable<T>, IDisposable
    {
        private readonly List<T> m_items;

        internal PrincipalSearchResult(IEnumerable<T> items)
        {
            m_items = items.ToList();
        }

        public IEnumerator<T> GetEnumerator() { return m_items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
        public void Dispose() { }
    }
}
