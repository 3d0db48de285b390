// Stand-in for the e-prescribing network's message relay, as the queue processors (078) call it: every
// message a site uploads is kept (while the server runs) and offered to the other sites when they download;
// a site's status answer (UpdateStatus) takes the message out of its downloads. The pharmacy directory it
// holds is the table in pharmacies.xml in the site's folder (a DataTable written with its schema), if any.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Web;
using System.Web.Services;

namespace SureScripts.WebService
{
    internal static class Mailbox
    {
        internal sealed class Entry
        {
            public string From;
            public string MessageID;
            public string MessageType;
            public string Message;
            public readonly Dictionary<string, string> Status = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        }

        internal static readonly List<Entry> Entries = new List<Entry>();

        /// <summary>Keeps the rows (message_id, message_type, message_text) a site sends; the number kept.</summary>
        internal static int Upload(string site, DataTable rows)
        {
            int n = 0;
            lock (Entries)
            {
                foreach (DataRow r in rows.Rows)
                {
                    string text = Column(r, "message_text", "message", "request_message");
                    if (string.IsNullOrEmpty(text))
                        continue;
                    Entries.Add(new Entry { From = site, MessageID = Column(r, "message_id", "unique_message_id"), MessageType = Column(r, "message_type", "request_type"), Message = text });
                    n++;
                }
            }
            return n;
        }

        /// <summary>The messages of other sites this site has not answered yet.</summary>
        internal static DataTable Download(string site, string idColumn)
        {
            var t = new DataTable("messages");
            t.Columns.Add(idColumn);
            t.Columns.Add("message_type");
            t.Columns.Add("message_text");
            lock (Entries)
            {
                foreach (Entry e in Entries)
                    if (!string.Equals(e.From, site, StringComparison.OrdinalIgnoreCase) && !e.Status.ContainsKey(site))
                        t.Rows.Add(e.MessageID, e.MessageType, e.Message);
            }
            return t;
        }

        /// <summary>Records a site's answer to a message; false for a message it was never offered.</summary>
        internal static bool SetStatus(string site, string messageID, string status)
        {
            lock (Entries)
            {
                foreach (Entry e in Entries)
                    if (e.MessageID == messageID && !string.Equals(e.From, site, StringComparison.OrdinalIgnoreCase))
                    {
                        e.Status[site] = status;
                        return true;
                    }
            }
            return false;
        }

        private static string Column(DataRow r, params string[] names)
        {
            foreach (string name in names)
                if (r.Table.Columns.Contains(name) && r[name] != DBNull.Value)
                    return r[name].ToString();
            return string.Empty;
        }
    }

    [WebService(Namespace = "http://tempuri.org/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    public class SureScriptsWebServicev4 : System.Web.Services.WebService
    {
        /// <summary>The site's pending messages, as one table; the number of rows.</summary>
        [WebMethod]
        public int DownloadData(string SiteID, ref DataSet Data)
        {
            Data = new DataSet("Messages");
            Data.Tables.Add(Mailbox.Download(SiteID, "message_id"));
            return Data.Tables[0].Rows.Count;
        }

        /// <summary>
        /// Sends the messages of the data set's first table; the number accepted. Each row comes back with
        /// the network's answer: status "S" and a Status message (code 000) relating to it, or status "E"
        /// and code 900 for a row without a message.
        /// </summary>
        [WebMethod]
        public int UploadData(string SiteID, ref DataSet Data)
        {
            if (Data == null || Data.Tables.Count == 0)
                return 0;
            DataTable t = Data.Tables[0];
            foreach (string c in new[] { "status", "response_status", "response_text", "Description", "code", "Data" })
                if (!t.Columns.Contains(c))
                    t.Columns.Add(c);
            foreach (DataRow r in t.Rows)
            {
                bool ok = t.Columns.Contains("message") && r["message"] != DBNull.Value && r["message"].ToString().Length > 0;
                string code = ok ? "000" : "900";
                r["status"] = ok ? "S" : "E";
                r["response_status"] = code;
                r["code"] = code;
                r["response_text"] = "<Message version=\"010\"><Header><MessageID>" + Guid.NewGuid().ToString("N") + "</MessageID><RelatesToMessageID>" +
                    System.Security.SecurityElement.Escape(Convert.ToString(r["message_id"])) + "</RelatesToMessageID></Header><Body><" + (ok ? "Status" : "Error") +
                    "><Code>" + code + "</Code></" + (ok ? "Status" : "Error") + "></Body></Message>";
            }
            return Mailbox.Upload(SiteID, t);
        }

        [WebMethod]
        public bool UpdateStatus(string SiteID, string MessageID, string Status)
        {
            return Mailbox.SetStatus(SiteID, MessageID, Status);
        }

        /// <summary>The pharmacy directory the network holds (pharmacies.xml in the site's folder); empty without one.</summary>
        [WebMethod]
        public DataTable GetPharmacyDownload(string SiteID, string ZipCodes, string NCPDPIds)
        {
            var t = new DataTable("pharmacies");
            string file = Path.Combine(HttpRuntime.AppDomainAppPath, "pharmacies.xml");
            if (File.Exists(file))
                t.ReadXml(file);
            return t;
        }

        [WebMethod]
        public bool GetPharmacyByNCPDP(string SiteID, ref DataSet Results, ref string NCPDPID)
        {
            Results = new DataSet("Pharmacies");
            return false;
        }
    }

    [WebService(Namespace = "http://tempuri.org/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    public class erxhandler : System.Web.Services.WebService
    {
        [WebMethod]
        public DataTable DownloadData(string SiteID)
        {
            return Mailbox.Download(SiteID, "unique_message_id");
        }

        /// <summary>Sends the rows; the rows back with process_ind "S" for each kept.</summary>
        [WebMethod]
        public DataTable UploadData(string SiteID, DataTable Messages)
        {
            Mailbox.Upload(SiteID, Messages);
            var result = new DataTable("message_statuses");
            result.Columns.Add("unique_message_id");
            result.Columns.Add("process_ind");
            foreach (DataRow r in Messages.Rows)
                result.Rows.Add(r.Table.Columns.Contains("unique_message_id") ? r["unique_message_id"] : r["message_id"], "S");
            return result;
        }

        [WebMethod]
        public bool UpdateStatus(string SiteID, DataTable Messages)
        {
            bool all = true;
            foreach (DataRow r in Messages.Rows)
                all &= Mailbox.SetStatus(SiteID, r["unique_message_id"].ToString(), r["process_ind"].ToString());
            return all;
        }
    }
}
