// Stand-in for the SNOMED terminology server's web service (SNOMEDServer.asmx), as the SNOMED browser's helper (246,
// GalraNo.WebService.SNOMED.Client.Common.NGSServerHelper) calls it: namespaces, property types, concept search and
// concept details, answered from the small concept table App_Data/concepts.tsv of the site.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Services;
using System.Xml.Serialization;

namespace SNOMEDServer
{
    /// <summary>A concept as the server sends it (the same shape as the client proxy's DTSConcept).</summary>
    [XmlType(Namespace = SNOMEDServerService.C_NAMESPACE)]
    public class DTSConcept
    {
        public int Id;
        public int NamespaceId;
        public string Namespace;
        public string Code;
        public string Name;
        public string PreferredTerm;
        public string[][] Synonyms;
        public string[][] Properties;
        public string[][] SuperConcepts;
        public string[][] SubConcepts;
        public string[][] Associations;
        public string[][] InverseAssociations;
    }

    [WebService(Namespace = C_NAMESPACE)]
    [WebServiceBinding(Name = "SNOMEDServerSoap", ConformsTo = WsiProfiles.None)]
    public class SNOMEDServerService : WebService
    {
        public const string C_NAMESPACE = "http://GalraNoSoftware/NGServer/";

        private sealed class Row
        {
            public int NamespaceId;
            public string Namespace;
            public int Id;
            public string Code;
            public string Name;
            public string PreferredTerm;
            public int[] Parents;
            public string[] Synonyms;
            public string[][] Properties;
            public string[][] Associations;
        }

        private static List<Row> s_Table;

        private static List<Row> Table
        {
            get
            {
                if (s_Table == null)
                    s_Table = Load(Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "concepts.tsv"));
                return s_Table;
            }
        }

        private static string[] Split(string value, char separator)
        {
            return string.IsNullOrEmpty(value) ? new string[0] : value.Split(separator);
        }

        private static List<Row> Load(string file)
        {
            var rows = new List<Row>();
            foreach (string line in File.ReadAllLines(file))
            {
                if (line.Length == 0 || line[0] == '#')
                    continue;
                string[] f = line.Split('\t');
                rows.Add(new Row
                {
                    NamespaceId = int.Parse(f[0]),
                    Namespace = f[1],
                    Id = int.Parse(f[2]),
                    Code = f[3],
                    Name = f[4],
                    PreferredTerm = f[5],
                    Parents = Split(f[6], '|').Select(int.Parse).ToArray(),
                    Synonyms = Split(f[7], '|'),
                    Properties = Split(f[8], '|').Select(p => p.Split(new[] { '=' }, 2)).ToArray(),
                    Associations = Split(f.Length > 9 ? f[9] : null, '|').Select(p => p.Split(new[] { '=' }, 2)).ToArray()
                });
            }
            return rows;
        }

        private static Row Find(int conceptId, int namespaceId)
        {
            return Table.FirstOrDefault(r => r.Id == conceptId && r.NamespaceId == namespaceId);
        }

        private static string[] Ref(Row r)
        {
            return new[] { r.Name, r.Id.ToString(), r.NamespaceId.ToString() };
        }

        /// <summary>Rows [0] name, [1] namespace id, [2] root concept id.</summary>
        [WebMethod]
        public string[][] GetAllAvailableNamespaces()
        {
            return Table.Where(r => r.Parents.Length == 0)
                .Select(r => new[] { r.Namespace, r.NamespaceId.ToString(), r.Id.ToString() }).ToArray();
        }

        /// <summary>Rows [0] property type name.</summary>
        [WebMethod]
        public string[][] GetAllAvailablePropertyTypes()
        {
            return Table.SelectMany(r => r.Properties).Select(p => p[0]).Distinct().OrderBy(n => n)
                .Select(n => new[] { n }).ToArray();
        }

        /// <summary>
        /// Concepts whose name or a synonym (with a property type: that property's value) holds the term, ignoring case,
        /// or equals it for an exact match. Namespace -1: all; maximum -1: no cap. Rows [0] name, [1] id, [2] namespace id.
        /// </summary>
        [WebMethod]
        public string[][] ConceptSearch(string term, int namespaceId, string propertyType, int maximumResults, bool exactMatch)
        {
            term = term ?? string.Empty;
            Func<string, bool> matches = text => text != null && (exactMatch
                ? string.Equals(text, term, StringComparison.OrdinalIgnoreCase)
                : text.IndexOf(term, StringComparison.OrdinalIgnoreCase) >= 0);
            IEnumerable<Row> found = Table.Where(r => namespaceId == -1 || r.NamespaceId == namespaceId);
            if (string.IsNullOrEmpty(propertyType))
                found = found.Where(r => matches(r.Name) || r.Synonyms.Any(matches));
            else
                found = found.Where(r => r.Properties.Any(p => p[0] == propertyType && p.Length > 1 && matches(p[1])));
            if (maximumResults >= 0)
                found = found.Take(maximumResults);
            return found.Select(Ref).ToArray();
        }

        /// <summary>The concept's details, or null (an empty answer) when the table has no such concept.</summary>
        [WebMethod]
        public DTSConcept GetConceptInfo(int conceptId, int namespaceId)
        {
            Row r = Find(conceptId, namespaceId);
            if (r == null)
                return null;
            return new DTSConcept
            {
                Id = r.Id,
                NamespaceId = r.NamespaceId,
                Namespace = r.Namespace,
                Code = r.Code,
                Name = r.Name,
                PreferredTerm = r.PreferredTerm,
                Synonyms = r.Synonyms.Select(s => new[] { s, r.Id.ToString(), r.NamespaceId.ToString() }).ToArray(),
                Properties = r.Properties,
                SuperConcepts = r.Parents.Select(p => Find(p, r.NamespaceId)).Where(p => p != null).Select(Ref).ToArray(),
                SubConcepts = Table.Where(c => c.NamespaceId == r.NamespaceId && c.Parents.Contains(r.Id)).Select(Ref).ToArray(),
                Associations = r.Associations.Select(a => Association(a[0], Find(int.Parse(a[1]), r.NamespaceId))).Where(a => a != null).ToArray(),
                InverseAssociations = Table.Where(c => c.NamespaceId == r.NamespaceId)
                    .SelectMany(c => c.Associations.Where(a => int.Parse(a[1]) == r.Id).Select(a => Association(a[0], c))).ToArray()
            };
        }

        /// <summary>An association row: [0] name, [1] namespace id, [2] concept id, [3] the related concept's name.</summary>
        private static string[] Association(string name, Row related)
        {
            return related == null ? null : new[] { name, related.NamespaceId.ToString(), related.Id.ToString(), related.Name };
        }
    }
}
