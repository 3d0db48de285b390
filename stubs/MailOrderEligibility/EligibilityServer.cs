// Stand-in for the mail-order (PBM) network's eligibility server: an outside server that can't be had here. 138's
// RX270V2 handler (EligibityCheckV2, server side) posts it an X12 5010 270 (text/plain, UTF-8, Basic authentication with
// the interchange's sender id ISA06 as user and its security information ISA04 as password) at the URL of its clearing
// house row, and reads the answer as a 271. This stand-in matches the 270's subscriber (last and first name, date of
// birth, zip) against a members file and answers a 271 with that member's coverage: the PBM (HL 1), the provider of the
// request (HL 2), the member (HL 3) with EB*1**30 and its plan, group, BIN/PCN references, EB*1**90 for mail order and
// EB*1**88 for retail. A subscriber it does not hold is answered with the subscriber level rejected (AAA reason 75,
// subscriber not found). The 271 carries the request's interchange control number (ISA13, IEA02) as received.
//   mono MailOrderEligibility.exe <port> [members file]    (listens on http://127.0.0.1:<port>/; members.tsv beside it
//                                                           where no file is given)
// The members file is tab-separated with a header line naming its columns: LastName, FirstName, BirthDate (CCYYMMDD),
// Zip, PbmId, PbmName, MemberId, PlanId, PlanName, GroupId, GroupName, Bin, Pcn, Mail and Retail (Y or N), and where the
// plan has them FormularyId, AlternativesId, CoverageId and CopayId.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace MailOrderEligibility
{
    public sealed class EligibilityServer : IDisposable
    {
        private readonly HttpListener m_Listener = new HttpListener();
        private readonly List<Dictionary<string, string>> m_Members;
        private int m_GroupControlNumber;

        public EligibilityServer(int port, List<Dictionary<string, string>> members)
        {
            m_Members = members;
            m_Listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            m_Listener.Start();
            new Thread(Serve) { IsBackground = true, Name = "Mail-order eligibility" }.Start();
        }

        /// <summary>One member a line, by the header's column names.</summary>
        public static List<Dictionary<string, string>> ReadMembers(string path)
        {
            var members = new List<Dictionary<string, string>>();
            if (!File.Exists(path))
                return members;
            string[] lines = File.ReadAllLines(path, Encoding.UTF8).Where(l => l.Trim().Length > 0).ToArray();
            if (lines.Length == 0)
                return members;
            string[] columns = lines[0].Split('\t').Select(c => c.Trim()).ToArray();
            foreach (string line in lines.Skip(1))
            {
                string[] values = line.Split('\t');
                var member = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                for (int i = 0; i < columns.Length; i++)
                    member[columns[i]] = i < values.Length ? values[i].Trim() : string.Empty;
                members.Add(member);
            }
            return members;
        }

        private void Serve()
        {
            while (m_Listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = m_Listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                try
                {
                    string body;
                    using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                        body = reader.ReadToEnd();
                    int status;
                    string answer = context.Request.HttpMethod == "POST"
                        ? Answer(body, context.Request.Headers["Authorization"], out status)
                        : Refuse(405, "POST an X12 270", out status);
                    Console.WriteLine("{0} {1}", status, status == 200 ? "271" : answer);
                    byte[] bytes = Encoding.UTF8.GetBytes(answer);
                    context.Response.StatusCode = status;
                    context.Response.ContentType = "text/plain; charset=utf-8";
                    context.Response.ContentLength64 = bytes.Length;
                    context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                }
                catch (Exception ex)
                {
                    Console.WriteLine(ex);
                    context.Response.StatusCode = 500;
                }
                finally
                {
                    context.Response.Close();
                }
            }
        }

        private static string Refuse(int code, string why, out int status)
        {
            status = code;
            return why;
        }

        /// <summary>The 271 that answers a 270 (status 200), or the refusal of a request that is not one, or not signed in as its sender.</summary>
        private string Answer(string body, string authorization, out int status)
        {
            string text = body.TrimStart();
            if (!text.StartsWith("ISA", StringComparison.Ordinal) || text.Length < 106)
                return Refuse(400, "Not an X12 interchange", out status);
            char element = text[3];
            // ISA16 (the component separator) and the segment terminator follow the ISA's sixteenth element separator.
            int isa16 = -1;
            for (int i = 0; i < 16 && (i == 0 || isa16 >= 0); i++)
                isa16 = text.IndexOf(element, isa16 + 1);
            if (isa16 < 0 || isa16 + 2 >= text.Length)
                return Refuse(400, "Incomplete ISA", out status);
            char component = text[isa16 + 1];
            char terminator = text[isa16 + 2];
            List<string[]> segments = text.Split(terminator).Select(s => s.Trim('\r', '\n')).Where(s => s.Length > 0)
                .Select(s => s.Split(element)).ToList();
            string[] isa = segments[0];
            string[] gs = segments.FirstOrDefault(s => s[0] == "GS");
            if (isa.Length < 17 || isa[12] != "00501" || gs == null || !segments.Any(s => s[0] == "ST" && E(s, 1) == "270"))
                return Refuse(400, "Only 005010X279A1 270 requests are answered", out status);

            string expected = "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(isa[6].Trim() + ":" + isa[4].Trim()));
            if (authorization != expected)
                return Refuse(401, "The interchange sender " + isa[6].Trim() + " is not signed in", out status);

            // The request's loops: the information source (HL 20), the provider (HL 21) and the subscriber (HL 22).
            string level = string.Empty;
            string[] bht = null, source = null, provider = null, subscriber = null, n3 = null, n4 = null, dmg = null;
            foreach (string[] s in segments)
            {
                switch (s[0])
                {
                    case "BHT": bht = s; break;
                    case "HL": level = E(s, 3); break;
                    case "NM1":
                        if (level == "20") source = s;
                        else if (level == "21") provider = s;
                        else if (level == "22") subscriber = s;
                        break;
                    case "N3": if (level == "22") n3 = s; break;
                    case "N4": if (level == "22") n4 = s; break;
                    case "DMG": if (level == "22") dmg = s; break;
                }
            }
            if (subscriber == null || provider == null)
                return Refuse(400, "The 270 names no provider or no subscriber", out status);

            string zip = E(n4, 3);
            Dictionary<string, string> member = m_Members.FirstOrDefault(m =>
                string.Equals(m["LastName"], E(subscriber, 3), StringComparison.OrdinalIgnoreCase) &&
                string.Equals(m["FirstName"], E(subscriber, 4), StringComparison.OrdinalIgnoreCase) &&
                m["BirthDate"] == E(dmg, 2) &&
                Zip5(m["Zip"]) == Zip5(zip));

            DateTime now = DateTime.Now;
            string group = Interlocked.Increment(ref m_GroupControlNumber).ToString();
            var x12 = new StringBuilder();
            int count = 0;
            Action<string[]> segment = elements =>
            {
                int last = elements.Length - 1;
                while (last > 0 && string.IsNullOrEmpty(elements[last])) last--;
                x12.Append(string.Join(element.ToString(), elements, 0, last + 1)).Append(terminator);
                count++;
            };

            // The envelope goes back from the receiver to the sender, with the request's own control number.
            x12.Append(string.Join(element.ToString(), new[] { "ISA", "00", new string(' ', 10), "00", new string(' ', 10), isa[7], isa[8], isa[5], isa[6],
                now.ToString("yyMMdd"), now.ToString("HHmm"), isa[11], "00501", isa[13], "0", isa[15], component.ToString() })).Append(terminator);
            segment(new[] { "GS", "HB", E(gs, 3), E(gs, 2), now.ToString("yyyyMMdd"), now.ToString("HHmm"), group, "X", "005010X279A1" });
            count = 0;
            segment(new[] { "ST", "271", "0001", "005010X279A1" });
            segment(new[] { "BHT", "0022", "11", E(bht, 3), now.ToString("yyyyMMdd"), now.ToString("HHmm") });
            segment(new[] { "HL", "1", "", "20", "1" });
            if (member != null)
                segment(new[] { "NM1", "2B", "2", member["PbmName"], "", "", "", "", "PI", member["PbmId"] });
            else if (source != null)
                segment(source);
            segment(new[] { "HL", "2", "1", "21", "1" });
            segment(provider);
            segment(new[] { "HL", "3", "2", "22", "0" });
            if (member == null)
            {
                segment(new[] { "NM1", "IL", "1", E(subscriber, 3), E(subscriber, 4), E(subscriber, 5), "", E(subscriber, 7) });
                segment(new[] { "AAA", "Y", "", "75", "C" });
            }
            else
            {
                segment(new[] { "NM1", "IL", "1", E(subscriber, 3), E(subscriber, 4), E(subscriber, 5), "", E(subscriber, 7), "MI", member["MemberId"] });
                if (n3 != null) segment(n3);
                if (n4 != null) segment(n4);
                segment(new[] { "DMG", "D8", member["BirthDate"], E(dmg, 3) });
                segment(new[] { "EB", "1", "", "30", "", member["PlanName"] });
                segment(new[] { "REF", "18", member["PlanId"], member["PlanName"] });
                segment(new[] { "REF", "6P", member["GroupId"], member["GroupName"] });
                segment(new[] { "REF", "N6", member["Bin"], member["Pcn"] });
                foreach (var reference in new[] { new[] { "FO", "FormularyId" }, new[] { "ALS", "AlternativesId" }, new[] { "CLI", "CoverageId" }, new[] { "IG", "CopayId" } })
                {
                    string value;
                    if (member.TryGetValue(reference[1], out value) && value.Length > 0)
                        segment(new[] { "REF", reference[0], value });
                }
                if (member["Mail"] == "Y")
                    segment(new[] { "EB", "1", "", "90" });
                if (member["Retail"] == "Y")
                    segment(new[] { "EB", "1", "", "88" });
            }
            segment(new[] { "SE", (count + 1).ToString(), "0001" });
            segment(new[] { "GE", "1", group });
            segment(new[] { "IEA", "1", isa[13] });
            status = 200;
            return x12.ToString();
        }

        /// <summary>Element i of a segment (empty where the segment is missing or shorter).</summary>
        private static string E(string[] segment, int i)
        {
            return segment != null && i < segment.Length ? segment[i].Trim() : string.Empty;
        }

        private static string Zip5(string zip)
        {
            return zip.Length > 5 ? zip.Substring(0, 5) : zip;
        }

        public void Dispose()
        {
            try
            {
                m_Listener.Stop();
                m_Listener.Close();
            }
            catch (ObjectDisposedException)
            {
            }
        }

        public static int Main(string[] args)
        {
            int port;
            if (args.Length < 1 || !int.TryParse(args[0], out port))
            {
                Console.Error.WriteLine("usage: MailOrderEligibility <port> [members file]");
                return 1;
            }
            string path = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "members.tsv");
            List<Dictionary<string, string>> members = ReadMembers(path);
            using (new EligibilityServer(port, members))
            {
                Console.WriteLine("Mail-order eligibility stand-in on http://127.0.0.1:{0}/ ({1} members)", port, members.Count);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
