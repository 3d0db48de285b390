// Stands in for System.DirectoryServices' DirectoryEntry bind (Mono's NativeObject is not implemented): the entry
// binds with its user name and password against the directory stand-in's file, ActiveDirectory.txt in the Windows
// folder (WINDIR; /var/lib/galrano/windows where none is set), as described in
// stubs/System.DirectoryServices.AccountManagement; its properties and GUID are those of the file's object that the
// path names (LDAP://<domain>/<distinguished name>, as a search result gives it). Only the members that the sign-ons
// (105, 110, 235) and 235's directory search screens call.
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;

namespace System.DirectoryServices
{
    [Flags]
    public enum AuthenticationTypes
    {
        None = 0,
        Secure = 1,
        Encryption = 2,
        SecureSocketsLayer = 2,
        ReadonlyServer = 4,
        Anonymous = 16,
        FastBind = 32,
        Signing = 64,
        Sealing = 128,
        Delegation = 256,
        ServerBind = 512
    }

    public class DirectoryEntry : System.ComponentModel.Component
    {
        public DirectoryEntry() : this(null, null, null, AuthenticationTypes.Secure) { }

        public DirectoryEntry(string path) : this(path, null, null, AuthenticationTypes.Secure) { }

        public DirectoryEntry(string path, string username, string password) : this(path, username, password, AuthenticationTypes.Secure) { }

        public DirectoryEntry(string path, string username, string password, AuthenticationTypes authenticationType)
        {
            Path = path;
            Username = username;
            Password = password;
            AuthenticationType = authenticationType;
        }

        public string Path { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public AuthenticationTypes AuthenticationType { get; set; }

        /// <summary>The domain of the path (LDAP://domain/..., WinNT://domain); a path without one is the machine's domain.</summary>
        internal string Domain
        {
            get
            {
                string path = Path ?? string.Empty;
                int scheme = path.IndexOf("://", StringComparison.Ordinal);
                string rest = scheme < 0 ? path : path.Substring(scheme + 3);
                int slash = rest.IndexOf('/');
                string domain = slash < 0 ? rest : rest.Substring(0, slash);
                return domain.Length > 0 ? domain : IPGlobalProperties.GetIPGlobalProperties().DomainName;
            }
        }

        /// <summary>The distinguished name of the path's object: what follows the domain, else the domain's own (DC=...).</summary>
        private string DistinguishedName
        {
            get
            {
                string path = Path ?? string.Empty;
                int scheme = path.IndexOf("://", StringComparison.Ordinal);
                int slash = path.IndexOf('/', scheme < 0 ? 0 : scheme + 3);
                return slash < 0 ? DirectoryObject.DomainName(Domain) : path.Substring(slash + 1);
            }
        }

        /// <summary>The object of the file that the path names (none for the domain itself); binds first.</summary>
        private DirectoryObject FileObject
        {
            get
            {
                object bound = NativeObject;
                string dn = DistinguishedName;
                if (string.Equals(dn, DirectoryObject.DomainName(Domain), StringComparison.OrdinalIgnoreCase))
                    return null;
                DirectoryObject found = DirectoryObject.Read().FirstOrDefault(o => string.Equals(o.Domain, Domain, StringComparison.OrdinalIgnoreCase)
                    && string.Equals(o.DistinguishedName, dn, StringComparison.OrdinalIgnoreCase));
                if (found == null)
                    throw new COMException("There is no such object on the server.");
                return found;
            }
        }

        /// <summary>The object's attributes (none for the domain itself).</summary>
        public PropertyCollection Properties
        {
            get { return new PropertyCollection(FileObject); }
        }

        /// <summary>The object's GUID as the provider writes it: its 16 bytes in hex, here taken from its distinguished name.</summary>
        public string NativeGuid
        {
            get
            {
                DirectoryObject found = FileObject;
                using (MD5 md5 = MD5.Create())
                    return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes((found == null ? DistinguishedName : found.DistinguishedName).ToLowerInvariant())).Select(b => b.ToString("x2")));
            }
        }

        /// <summary>Binds to the directory: the domain has to be in the file, and the entry's user there with that password.</summary>
        public object NativeObject
        {
            get
            {
                string[][] lines = Directory();
                if (!lines.Any(f => string.Equals(f[0], Domain, StringComparison.OrdinalIgnoreCase)))
                    throw new COMException("The server is not operational.");
                if (Username == null)
                    return this;
                string name = Username.Contains("\\") ? Username.Substring(Username.LastIndexOf('\\') + 1) : Username;
                if (name.Contains("@"))
                    name = name.Substring(0, name.IndexOf('@'));
                if (!lines.Any(f => f.Length > 3 && string.Equals(f[0], Domain, StringComparison.OrdinalIgnoreCase) && f[1] == "user"
                        && string.Equals(f[2], name, StringComparison.OrdinalIgnoreCase) && f[3] == Password))
                    throw new COMException("The user name or password is incorrect.");
                return this;
            }
        }

        /// <summary>A property of the domain through its provider; MaxPasswordAge (seconds) is 0: the directory sets no maximum.</summary>
        public object InvokeGet(string propertyName)
        {
            if (NativeObject != null && propertyName == "MaxPasswordAge")
                return 0;
            throw new COMException("Unknown name.");
        }

        internal static string[][] Directory()
        {
            string windows = Environment.GetEnvironmentVariable("WINDIR");
            if (string.IsNullOrEmpty(windows))
                windows = Environment.GetEnvironmentVariable("windir");
            if (string.IsNullOrEmpty(windows))
                windows = "/var/lib/galrano/windows";
            string file = System.IO.Path.Combine(windows, "ActiveDirectory.txt");
            if (!File.Exists(file))
                return new string[0][];
            return File.ReadAllLines(file).Where(l => l.Trim().Length > 0 && !l.TrimStart().StartsWith("#"))
                .Select(l => l.Split('\t').Select(f => f.Trim()).ToArray()).ToArray();
        }
    }

    /// <summary>The attributes of a directory object, by name (any case).</summary>
    public class PropertyCollection
    {
        private readonly DirectoryObject m_object;

        internal PropertyCollection(DirectoryObject directoryObject)
        {
            m_object = directoryObject;
        }

        public PropertyValueCollection this[string propertyName]
        {
            get { return new PropertyValueCollection(m_object == null ? new object[0] : m_object.Values(propertyName)); }
        }
    }

    /// <summary>The values of one attribute.</summary>
    public class PropertyValueCollection : CollectionBase
    {
        internal PropertyValueCollection(object[] values)
        {
            foreach (object value in values)
                List.Add(value);
        }

        /// <summary>No value: null; one: that value; more: all of them.</summary>
        public object Value
        {
            get
            {
                if (Count == 0)
                    return null;
                if (Count == 1)
                    return List[0];
                return InnerList.ToArray();
            }
        }
    }
}
