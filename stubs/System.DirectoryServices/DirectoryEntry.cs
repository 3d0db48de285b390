// Stands in for System.DirectoryServices' DirectoryEntry bind (Mono's NativeObject is not implemented): the entry
// binds with its user name and password against the directory stand-in's file, ActiveDirectory.txt in the Windows
// folder (WINDIR; /var/lib/galrano/windows where none is set), as described in
// stubs/System.DirectoryServices.AccountManagement. Only the members that the sign-ons call (105, 110, 235).
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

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

    public class DirectoryEntry : IDisposable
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

        /// <summary>The domain of the path (LDAP://domain/..., WinNT://domain).</summary>
        private string Domain
        {
            get
            {
                string path = Path ?? string.Empty;
                int scheme = path.IndexOf("://", StringComparison.Ordinal);
                string rest = scheme < 0 ? path : path.Substring(scheme + 3);
                int slash = rest.IndexOf('/');
                return slash < 0 ? rest : rest.Substring(0, slash);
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

        private static string[][] Directory()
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

        public void Dispose() { }
    }

}
