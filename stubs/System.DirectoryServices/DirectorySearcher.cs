// Stands in for System.DirectoryServices' directory search (DirectorySearcher) over the directory stand-in's file,
// ActiveDirectory.txt (see DirectoryEntry.cs). Its users and computers are the objects searched, with the attributes
// a domain gives them: objectClass (top, person, organizationalPerson, user; computer too for a computer), cn and
// name (the logon name), sAMAccountName (a computer's ends in $), distinguishedName (CN=<name>,CN=Users or
// CN=Computers,DC=<each part of the domain>), userPrincipalName (<name>@<domain>, users) and, from the line's marks
// givenName=<first name> and sn=<last name>. Filters: (&...), (|...), (!...) and (attribute=value), where * in the
// value is a wildcard and \hh an escaped character. Only the members that 235's directory search screens call.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Text;

namespace System.DirectoryServices
{
    /// <summary>A user or computer of the directory file, with its attributes.</summary>
    internal sealed class DirectoryObject
    {
        public string Domain;
        public string DistinguishedName;
        private readonly Dictionary<string, object[]> m_attributes = new Dictionary<string, object[]>(StringComparer.OrdinalIgnoreCase);

        public IEnumerable<string> Names { get { return m_attributes.Keys; } }

        public object[] Values(string name)
        {
            object[] values;
            return m_attributes.TryGetValue(name, out values) ? values : new object[0];
        }

        /// <summary>The distinguished name of a domain: DC=corp,DC=example,DC=com for corp.example.com.</summary>
        public static string DomainName(string domain)
        {
            return string.Join(",", domain.Split('.').Select(p => "DC=" + p));
        }

        public static List<DirectoryObject> Read()
        {
            var objects = new List<DirectoryObject>();
            foreach (string[] f in DirectoryEntry.Directory())
            {
                if (f.Length < 3 || (f[1] != "user" && f[1] != "computer"))
                    continue;
                bool computer = f[1] == "computer";
                var o = new DirectoryObject { Domain = f[0] };
                o.DistinguishedName = "CN=" + f[2] + (computer ? ",CN=Computers," : ",CN=Users,") + DomainName(f[0]);
                o.m_attributes["objectClass"] = computer ? new object[] { "top", "person", "organizationalPerson", "user", "computer" }
                    : new object[] { "top", "person", "organizationalPerson", "user" };
                o.m_attributes["cn"] = new object[] { f[2] };
                o.m_attributes["name"] = new object[] { f[2] };
                o.m_attributes["sAMAccountName"] = new object[] { computer ? f[2] + "$" : f[2] };
                o.m_attributes["distinguishedName"] = new object[] { o.DistinguishedName };
                if (!computer)
                    o.m_attributes["userPrincipalName"] = new object[] { f[2] + "@" + f[0] };
                foreach (string mark in (f.Length > 5 ? f[5] : string.Empty).Split(';').Select(m => m.Trim()))
                {
                    foreach (string attribute in new[] { "givenName", "sn" })
                        if (mark.StartsWith(attribute + "=", StringComparison.OrdinalIgnoreCase))
                            o.m_attributes[attribute] = new object[] { mark.Substring(attribute.Length + 1) };
                }
                objects.Add(o);
            }
            return objects;
        }
    }

    /// <summary>A search filter, read into a test of a directory object.</summary>
    internal static class SearchFilter
    {
        public static Func<DirectoryObject, bool> Parse(string filter)
        {
            string text = (filter ?? string.Empty).Trim();
            if (!text.StartsWith("("))
                text = "(" + text + ")";
            int pos = 0;
            Func<DirectoryObject, bool> test = Read(text, ref pos);
            if (pos != text.Length)
                throw Invalid(filter);
            return test;
        }

        private static Func<DirectoryObject, bool> Read(string text, ref int pos)
        {
            if (pos >= text.Length || text[pos] != '(')
                throw Invalid(text);
            pos++;
            Func<DirectoryObject, bool> test;
            char op = pos < text.Length ? text[pos] : ')';
            if (op == '&' || op == '|' || op == '!')
            {
                pos++;
                var parts = new List<Func<DirectoryObject, bool>>();
                while (pos < text.Length && text[pos] == '(')
                    parts.Add(Read(text, ref pos));
                if (op == '!' && parts.Count != 1)
                    throw Invalid(text);
                if (op == '&')
                    test = o => parts.All(p => p(o));
                else if (op == '|')
                    test = o => parts.Any(p => p(o));
                else
                    test = o => !parts[0](o);
            }
            else
            {
                int end = text.IndexOf(')', pos);
                if (end < 0)
                    throw Invalid(text);
                test = Item(text.Substring(pos, end - pos), text);
                pos = end;
            }
            if (pos >= text.Length || text[pos] != ')')
                throw Invalid(text);
            pos++;
            return test;
        }

        /// <summary>attribute=value: * alone asks for any value; otherwise each * stands for any characters.</summary>
        private static Func<DirectoryObject, bool> Item(string item, string text)
        {
            int eq = item.IndexOf('=');
            if (eq <= 0)
                throw Invalid(text);
            string attribute = item.Substring(0, eq);
            string value = item.Substring(eq + 1);
            if (value == "*")
                return o => o.Values(attribute).Length > 0;
            string[] pieces = value.Split('*').Select(Unescape).ToArray();
            return o => o.Values(attribute).Any(v => Like(Convert.ToString(v), pieces));
        }

        private static bool Like(string value, string[] pieces)
        {
            if (pieces.Length == 1)
                return string.Equals(value, pieces[0], StringComparison.OrdinalIgnoreCase);
            if (!value.StartsWith(pieces[0], StringComparison.OrdinalIgnoreCase))
                return false;
            int at = pieces[0].Length;
            for (int i = 1; i < pieces.Length - 1; i++)
            {
                int found = value.IndexOf(pieces[i], at, StringComparison.OrdinalIgnoreCase);
                if (found < 0)
                    return false;
                at = found + pieces[i].Length;
            }
            string last = pieces[pieces.Length - 1];
            return value.Length - at >= last.Length && value.EndsWith(last, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>\hh is the byte hh (of UTF-8 text).</summary>
        private static string Unescape(string piece)
        {
            var bytes = new List<byte>();
            for (int i = 0; i < piece.Length; i++)
            {
                if (piece[i] == '\\' && i + 2 < piece.Length && Uri.IsHexDigit(piece[i + 1]) && Uri.IsHexDigit(piece[i + 2]))
                {
                    bytes.Add(Convert.ToByte(piece.Substring(i + 1, 2), 16));
                    i += 2;
                }
                else
                    bytes.AddRange(Encoding.UTF8.GetBytes(piece[i].ToString()));
            }
            return Encoding.UTF8.GetString(bytes.ToArray());
        }

        private static ArgumentException Invalid(string filter)
        {
            return new ArgumentException("The (" + filter + ") search filter is invalid.");
        }
    }

    /// <summary>Searches the domain of the search root (the machine's domain where none is set) for the filter's objects.</summary>
    public class DirectorySearcher
    {
        private readonly StringCollection m_propertiesToLoad = new StringCollection();

        public DirectorySearcher(DirectoryEntry searchRoot)
        {
            SearchRoot = searchRoot;
            Filter = "(objectClass=*)";
        }

        public DirectorySearcher(string filter)
        {
            Filter = filter;
        }

        public DirectoryEntry SearchRoot { get; set; }
        public string Filter { get; set; }
        public int SizeLimit { get; set; }

        /// <summary>The attributes that the results carry (all where none is named).</summary>
        public StringCollection PropertiesToLoad
        {
            get { return m_propertiesToLoad; }
        }

        public SearchResultCollection FindAll()
        {
            DirectoryEntry root = SearchRoot ?? new DirectoryEntry();
            object bound = root.NativeObject;
            string domain = root.Domain;
            Func<DirectoryObject, bool> test = SearchFilter.Parse(Filter);
            IEnumerable<DirectoryObject> found = DirectoryObject.Read().Where(o => string.Equals(o.Domain, domain, StringComparison.OrdinalIgnoreCase) && test(o));
            if (SizeLimit > 0)
                found = found.Take(SizeLimit);
            string[] load = m_propertiesToLoad.Cast<string>().ToArray();
            return new SearchResultCollection(found.Select(o => new SearchResult(root, "LDAP://" + domain + "/" + o.DistinguishedName, o, load)).ToList());
        }

        public SearchResult FindOne()
        {
            return FindAll().Cast<SearchResult>().FirstOrDefault();
        }
    }

    public class SearchResultCollection : IEnumerable
    {
        private readonly List<SearchResult> m_results;

        internal SearchResultCollection(List<SearchResult> results)
        {
            m_results = results;
        }

        public IEnumerator GetEnumerator()
        {
            return m_results.GetEnumerator();
        }
    }

    /// <summary>An object found: its path, and the attributes to load.</summary>
    public class SearchResult
    {
        private readonly DirectoryEntry m_root;
        private readonly string m_path;
        private readonly ResultPropertyCollection m_properties = new ResultPropertyCollection();

        internal SearchResult(DirectoryEntry root, string path, DirectoryObject found, string[] load)
        {
            m_root = root;
            m_path = path;
            foreach (string name in load.Length > 0 ? load : found.Names.ToArray())
            {
                if (found.Values(name).Length > 0)
                    m_properties.Add(name, found.Values(name));
            }
        }

        public ResultPropertyCollection Properties
        {
            get { return m_properties; }
        }

        /// <summary>The object's entry, bound as the search root is.</summary>
        public DirectoryEntry GetDirectoryEntry()
        {
            return new DirectoryEntry(m_path, m_root.Username, m_root.Password, m_root.AuthenticationType);
        }
    }

    /// <summary>A result's attributes by name (any case); an attribute not loaded has no values.</summary>
    public class ResultPropertyCollection : DictionaryBase
    {
        internal void Add(string name, object[] values)
        {
            Dictionary[name.ToLowerInvariant()] = new ResultPropertyValueCollection(values);
        }

        public ResultPropertyValueCollection this[string name]
        {
            get { return (ResultPropertyValueCollection)Dictionary[name.ToLowerInvariant()] ?? new ResultPropertyValueCollection(new object[0]); }
        }
    }

    public class ResultPropertyValueCollection : ReadOnlyCollectionBase
    {
        internal ResultPropertyValueCollection(object[] values)
        {
            InnerList.AddRange(values);
        }

    }
}
