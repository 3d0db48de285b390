using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.BusinessObjects
{
    public class ResponseBo
    {
        public ResponseBo()
        {
        }

        public ResponseBo(bool status)
        {
            Status = status;
        }

        public ResponseBo(bool status, string message)
        {
            Status = status;
            Message = message;
        }

        public string Message { get; set; }
        public bool Status { get; set; }
    }

    /// <summary>
    /// An LDAP distinguished name ("uid=x,OU=HCProfessional,O=org,DC=hpd") read into its parts.
    /// </summary>
    public class DistinguishedName
    {
        private readonly List<KeyValuePair<string, string>> fields = new List<KeyValuePair<string, string>>();

        public DistinguishedName(string distinguishedName)
        {
            Value = distinguishedName;
            if (string.IsNullOrEmpty(distinguishedName)) return;
            foreach (var part in distinguishedName.Split(','))
            {
                int equals = part.IndexOf('=');
                if (equals <= 0) continue;
                fields.Add(new KeyValuePair<string, string>(part.Substring(0, equals).Trim(), part.Substring(equals + 1).Trim()));
            }
        }

        public string Value { get; private set; }

        /// <summary>The organizational unit (the OU part).</summary>
        public string OrganizationalUnit
        {
            get { return GetField("OU"); }
        }

        /// <summary>The value of the first part of that name (OU, O, DC, uid; any case); null when there is none.</summary>
        public string GetField(string name)
        {
            foreach (var field in fields)
            {
                if (string.Equals(field.Key, name, StringComparison.OrdinalIgnoreCase)) return field.Value;
            }
            return null;
        }

        public override string ToString()
        {
            return Value;
        }
    }

    /// <summary>An OID made of a root and one more arc: "root.arc".</summary>
    public class Oid
    {
        public Oid(string root, string arc)
        {
            Root = root;
            Arc = arc;
        }

        public string Root { get; private set; }

        public string Arc { get; private set; }

        public override string ToString()
        {
            return string.IsNullOrEmpty(Arc) ? Root : Root + "." + Arc;
        }
    }
}
