// The e-prescribing message library: reading and writing the SCRIPT message envelope
// (<Message version=".."><Header/><Body><Kind/></Body></Message>) and its common parts.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Xml;
using GalraNo.Erx.Data;

namespace GalraNo.Erx
{
    internal static class MessageXml
    {
        internal const string Namespace = "http://www.surescripts.com/messaging";

        static readonly string[] DateFormats = { "yyyyMMdd", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.f", "yyyy-MM-ddTHH:mm:ss.fZ", "yyyy-MM-ddTHH:mm:ssZ" };

        internal static XmlDocument Load(string xml)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(xml);
            return doc;
        }

        /// <summary>First descendant element of that local name (any namespace), or null.</summary>
        internal static XmlElement Find(XmlNode parent, string name)
        {
            if (parent == null) return null;
            foreach (XmlNode n in parent.ChildNodes)
            {
                XmlElement e = n as XmlElement;
                if (e == null) continue;
                if (e.LocalName == name) return e;
            }
            foreach (XmlNode n in parent.ChildNodes)
            {
                XmlElement found = Find(n as XmlElement, name);
                if (found != null) return found;
            }
            return null;
        }

        internal static string Text(XmlNode parent, string path)
        {
            XmlNode node = parent;
            foreach (string part in path.Split('/'))
            {
                node = Find(node, part);
                if (node == null) return string.Empty;
            }
            return node.InnerText.Trim();
        }

        internal static DateTime Date(XmlNode parent, string name)
        {
            XmlElement e = Find(parent, name);
            if (e == null) return Utility.DefaultDate();
            string s = e.InnerText.Trim();
            DateTime d;
            if (DateTime.TryParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            return Utility.DefaultDate();
        }

        internal static XmlElement Body(XmlDocument doc)
        {
            XmlElement body = Find(doc.DocumentElement, "Body");
            if (body == null) return null;
            foreach (XmlNode n in body.ChildNodes)
            {
                if (n is XmlElement) return (XmlElement)n;
            }
            return null;
        }

        internal static enumERxMailType MailType(XmlElement e)
        {
            enumERxMailType t;
            if (e != null && Enum.TryParse(e.GetAttribute("Qualifier"), out t)) return t;
            return enumERxMailType.Unknown;
        }

        internal static RoutingInfo ReadHeader(XmlDocument doc)
        {
            RoutingInfo h = new RoutingInfo();
            XmlElement header = Find(doc.DocumentElement, "Header");
            if (header == null) return h;
            h.To = Text(header, "To");
            h.From = Text(header, "From");
            h.ToMailType = MailType(Find(header, "To"));
            h.FromMailType = MailType(Find(header, "From"));
            h.MessageID = Text(header, "MessageID");
            h.RelatesToMessageID = Text(header, "RelatesToMessageID");
            h.PrescriberOrderNumber = Text(header, "PrescriberOrderNumber");
            h.SentTime = Date(header, "SentTime");
            h.LoginID = Text(header, "Security/UsernameToken/Username");
            h.Password = Text(header, "Security/UsernameToken/Password");
            h.AuthenticateInd = h.LoginID.Length > 0;
            h.AppVersion.ApplicationVersion = Text(header, "ApplicationVersion");
            h.TestMessageInd = Text(header, "TestMessage") == "1";
            h.Sender.SecondaryIdentification = Text(header, "Security/Sender/SecondaryIdentification");
            h.Receiver.SecondaryIdentification = Text(header, "Security/Receiver/SecondaryIdentification");
            return h;
        }

        internal static List<Identification> ReadIDs(XmlElement party)
        {
            List<Identification> ids = new List<Identification>();
            XmlElement idNode = Find(party, "Identification");
            if (idNode == null) return ids;
            foreach (XmlNode n in idNode.ChildNodes)
            {
                XmlElement e = n as XmlElement;
                enumSureScriptsIDType t;
                if (e != null && Enum.TryParse(e.LocalName, out t))
                    ids.Add(new Identification(e.InnerText.Trim(), t));
            }
            return ids;
        }

        internal static Name ReadName(XmlElement party)
        {
            Name n = new Name();
            XmlElement e = Find(party, "Name");
            n.LastName = Text(e, "LastName");
            n.FirstName = Text(e, "FirstName");
            n.MiddleName = Text(e, "MiddleName");
            return n;
        }

        internal static Address ReadAddress(XmlElement party)
        {
            Address a = new Address();
            XmlElement e = Find(party, "Address");
            a.AddressLine1 = Text(e, "AddressLine1");
            a.AddressLine2 = Text(e, "AddressLine2");
            a.City = Text(e, "City");
            a.State = Text(e, "State");
            a.Zip = Text(e, "ZipCode");
            return a;
        }

        internal static erxPatient ReadPatient(XmlElement body)
        {
            erxPatient p = new erxPatient();
            XmlElement e = Find(body, "Patient");
            if (e == null) return p;
            p.PatientIds = ReadIDs(e);
            p.Name = ReadName(e);
            p.Address = ReadAddress(e);
            p.DateOfBirth = Date(Find(e, "DateOfBirth"), "Date");
            enumGender g;
            if (Enum.TryParse("_" + Text(e, "Gender"), out g)) p.Gender = g;
            return p;
        }

        internal static Prescriber ReadPrescriber(XmlElement body)
        {
            Prescriber p = new Prescriber();
            XmlElement e = Find(body, "Prescriber");
            if (e == null) return p;
            p.PrescriberIDs = ReadIDs(e);
            p.Name = ReadName(e);
            p.Address = ReadAddress(e);
            return p;
        }

        internal static Pharmacy ReadPharmacy(XmlElement body)
        {
            Pharmacy p = new Pharmacy();
            XmlElement e = Find(body, "Pharmacy");
            if (e == null) return p;
            p.PharmacyIDs = ReadIDs(e);
            p.StoreName = Text(e, "StoreName");
            p.Address = ReadAddress(e);
            return p;
        }

        internal static Medication ReadMedication(XmlElement body, string name)
        {
            Medication m = new Medication();
            XmlElement e = Find(body, name);
            if (e == null) return m;
            m.DrugDescription = Text(e, "DrugDescription");
            m.DrugCoded.ProductCode = Text(e, "DrugCoded/ProductCode");
            m.Quantity.Value = Text(e, "Quantity/Value");
            m.Quantity.PotencyUnitCode = Text(e, "Quantity/PotencyUnitCode");
            m.DaysSupplied = Text(e, "DaysSupply");
            m.Directions = Text(e, "Directions");
            m.Note = Text(e, "Note");
            string q = Text(e, "Refills/Qualifier");
            enumSureScriptRefillType rt;
            if (Enum.TryParse(q, out rt)) m.Refills.RefillType = rt;
            m.Refills.Quantity = Text(e, "Refills/Value");
            m.SubstitutionAllowed = Text(e, "Substitutions") == "0";
            m.WrittenDate = Date(Find(e, "WrittenDate"), "Date");
            m.LastFillDate = Date(Find(e, "LastFillDate"), "Date");
            return m;
        }

        internal static ApprovalStatus ReadApproval(XmlElement body)
        {
            ApprovalStatus a = new ApprovalStatus();
            XmlElement resp = Find(body, "Response");
            if (resp == null) return a;
            foreach (XmlNode n in resp.ChildNodes)
            {
                XmlElement e = n as XmlElement;
                enumSureScriptsRefillStatus s;
                if (e != null && Enum.TryParse(e.LocalName, out s))
                {
                    a.Response = s;
                    a.Note = Text(e, "Note");
                    break;
                }
            }
            return a;
        }

        internal static void ReadRequest(XmlDocument doc, NewRxRequest r)
        {
            XmlElement body = Body(doc);
            r.Header = ReadHeader(doc);
            r.Patient = ReadPatient(body);
            r.Prescriber = ReadPrescriber(body);
            r.Pharmacy = ReadPharmacy(body);
            r.MedicationPrescribed = ReadMedication(body, "MedicationPrescribed");
        }

        // ---- writing ----

        internal static XmlWriter Start(System.IO.StringWriter sw, enumMessageSchema schema, RoutingInfo h)
        {
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.OmitXmlDeclaration = true;
            XmlWriter w = XmlWriter.Create(sw, settings);
            w.WriteStartElement("Message", Namespace);
            w.WriteAttributeString("version", Utility.SchemaVersion(schema));
            w.WriteStartElement("Header", Namespace);
            WriteMail(w, "To", h.To, h.ToMailType);
            WriteMail(w, "From", h.From, h.FromMailType);
            w.WriteElementString("MessageID", Namespace, h.MessageID);
            if (!string.IsNullOrEmpty(h.RelatesToMessageID)) w.WriteElementString("RelatesToMessageID", Namespace, h.RelatesToMessageID);
            w.WriteElementString("SentTime", Namespace, h.SentTime.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture));
            bool secondary = !string.IsNullOrEmpty(h.Sender.SecondaryIdentification) || !string.IsNullOrEmpty(h.Receiver.SecondaryIdentification);
            if (h.AuthenticateInd || !string.IsNullOrEmpty(h.LoginID) || secondary)
            {
                w.WriteStartElement("Security", Namespace);
                if (h.AuthenticateInd || !string.IsNullOrEmpty(h.LoginID))
                {
                    w.WriteStartElement("UsernameToken", Namespace);
                    w.WriteElementString("Username", Namespace, h.LoginID);
                    w.WriteElementString("Password", Namespace, h.Password);
                    w.WriteEndElement();
                }
                WriteSecondary(w, "Sender", h.Sender.SecondaryIdentification);
                WriteSecondary(w, "Receiver", h.Receiver.SecondaryIdentification);
                w.WriteEndElement();
            }
            if (!string.IsNullOrEmpty(h.AppVersion.ApplicationVersion)) w.WriteElementString("ApplicationVersion", Namespace, h.AppVersion.ApplicationVersion);
            if (!string.IsNullOrEmpty(h.PrescriberOrderNumber)) w.WriteElementString("PrescriberOrderNumber", Namespace, h.PrescriberOrderNumber);
            if (h.TestMessageInd) w.WriteElementString("TestMessage", Namespace, "1");
            w.WriteEndElement();
            w.WriteStartElement("Body", Namespace);
            return w;
        }

        static void WriteSecondary(XmlWriter w, string name, string value)
        {
            if (string.IsNullOrEmpty(value)) return;
            w.WriteStartElement(name, Namespace);
            w.WriteElementString("SecondaryIdentification", Namespace, value);
            w.WriteEndElement();
        }

        static void WriteMail(XmlWriter w, string name, string value, enumERxMailType type)
        {
            w.WriteStartElement(name, Namespace);
            if (type != enumERxMailType.Unknown) w.WriteAttributeString("Qualifier", type.ToString());
            w.WriteString(value ?? string.Empty);
            w.WriteEndElement();
        }

        internal static string Finish(System.IO.StringWriter sw, XmlWriter w)
        {
            w.WriteEndElement();
            w.WriteEndElement();
            w.Flush();
            w.Close();
            return sw.ToString();
        }

        internal static void WriteDate(XmlWriter w, string name, DateTime d, enumMessageSchema schema)
        {
            if (d == Utility.DefaultDate()) return;
            w.WriteStartElement(name, Namespace);
            w.WriteElementString("Date", Namespace, Utility.FormatDate(d, schema));
            w.WriteEndElement();
        }

        internal static void WriteParty(XmlWriter w, string name, List<Identification> ids, Name n, enumMessageSchema schema)
        {
            w.WriteStartElement(name, Namespace);
            w.WriteStartElement("Identification", Namespace);
            foreach (Identification id in ids) w.WriteElementString(id.IDType.ToString(), Namespace, id.ID);
            w.WriteEndElement();
            if (n != null)
            {
                w.WriteStartElement("Name", Namespace);
                w.WriteElementString("LastName", Namespace, n.LastName);
                w.WriteElementString("FirstName", Namespace, n.FirstName);
                if (!string.IsNullOrEmpty(n.MiddleName)) w.WriteElementString("MiddleName", Namespace, n.MiddleName);
                w.WriteEndElement();
            }
        }

        internal static void WritePatient(XmlWriter w, erxPatient p, enumMessageSchema schema)
        {
            WriteParty(w, "Patient", p.PatientIds, p.Name, schema);
            if (p.Gender != enumGender._U) w.WriteElementString("Gender", Namespace, p.Gender.ToString().Substring(1));
            WriteDate(w, "DateOfBirth", p.DateOfBirth, schema);
            w.WriteEndElement();
        }

        internal static void WriteMedication(XmlWriter w, string name, Medication m, enumMessageSchema schema)
        {
            WriteMedicationContent(w, name, m, schema);
            w.WriteEndElement();
        }

        /// <summary>A medication's element and content, left open for what a caller adds (the dispensing prescriber).</summary>
        internal static void WriteMedicationContent(XmlWriter w, string name, Medication m, enumMessageSchema schema)
        {
            w.WriteStartElement(name, Namespace);
            w.WriteElementString("DrugDescription", Namespace, m.DrugDescription);
            if (!string.IsNullOrEmpty(m.DrugCoded.ProductCode) || !string.IsNullOrEmpty(m.DrugCoded.DrugDBCode))
            {
                w.WriteStartElement("DrugCoded", Namespace);
                if (!string.IsNullOrEmpty(m.DrugCoded.ProductCode)) w.WriteElementString("ProductCode", Namespace, m.DrugCoded.ProductCode);
                if (!string.IsNullOrEmpty(m.DrugCoded.DrugDBCode))
                {
                    w.WriteElementString("DrugDBCode", Namespace, m.DrugCoded.DrugDBCode);
                    w.WriteElementString("DrugDBCodeQualifier", Namespace, m.DrugCoded.DrugDBCodeQualifier ?? string.Empty);
                }
                w.WriteEndElement();
            }
            w.WriteStartElement("Quantity", Namespace);
            w.WriteElementString("Value", Namespace, m.Quantity.Value);
            if (!string.IsNullOrEmpty(m.Quantity.PotencyUnitCode)) w.WriteElementString("PotencyUnitCode", Namespace, m.Quantity.PotencyUnitCode);
            w.WriteEndElement();
            if (!string.IsNullOrEmpty(m.DaysSupplied)) w.WriteElementString("DaysSupply", Namespace, m.DaysSupplied);
            w.WriteElementString("Directions", Namespace, m.Directions);
            if (!string.IsNullOrEmpty(m.Note)) w.WriteElementString("Note", Namespace, m.Note);
            w.WriteStartElement("Refills", Namespace);
            w.WriteElementString("Qualifier", Namespace, m.Refills.RefillType.ToString());
            if (!string.IsNullOrEmpty(m.Refills.Quantity)) w.WriteElementString("Value", Namespace, m.Refills.Quantity);
            w.WriteEndElement();
            w.WriteElementString("Substitutions", Namespace, m.SubstitutionAllowed ? "0" : "1");
            WriteDate(w, "WrittenDate", m.WrittenDate, schema);
            WriteDate(w, "LastFillDate", m.LastFillDate, schema);
        }
    }
}
