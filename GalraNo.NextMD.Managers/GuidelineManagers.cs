using System;
using System.Collections.Generic;
using System.Data;
using System.Net.Mail;
using System.Security;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

// Clinical-guideline runs of the site's queue processors, written from their callers (132's plug-ins):
// booked appointments become guideline requests (table guideline_requests, db/261_clinical_guidelines.sql),
// and each pending request gets the CCD document the guideline service is asked about.

namespace GalraNo.GaldaRel.Managers
{
    public enum GuidelineRequestStatus
    {
        PendingCCD = 0,
        PendingCDSC,
        Complete
    }

    public interface IGuidelineAppointmentManager
    {
        /// <summary>Makes a guideline request for each booked appointment that has none; answers how many.</summary>
        int ProcessPendingAppointments(int maxRecords, bool practiceFilter, bool providerFilter);
    }

    public interface IGuidelineStatisticsForClinicalGuidelines
    {
        /// <summary>The mail server the statistics are sent through when none is given.</summary>
        string SMTPServer { get; set; }

        /// <summary>Mails the counts of the guideline requests of the last days, per practice and status.</summary>
        void GenerateCDSCStatisticsServer(int maxRecords, int reportHistoryLength, string emailServer, string fromAddress, string toAddress);
    }

    public interface ICDSCGuidelineManager
    {
        /// <summary>Gives each request waiting for its CCD the document; answers how many.</summary>
        int ProcessPendingGuidelineRequests(int maxRecords);

        /// <summary>At most maxRecords requests of a status, oldest first.</summary>
        GuidelineRequest[] GetGuidelineRequests(int maxRecords, GuidelineRequestStatus status);

        /// <summary>Takes a request that has its CCD off the guideline service's queue: it is complete.</summary>
        void ProcessPendingCDSCRequest(GuidelineRequest request);
    }

    /// <summary>A guideline request of an appointment (table guideline_requests).</summary>
    [Serializable]
    public class GuidelineRequest
    {
        public string RequestId { get; set; }

        public string AppointmentId { get; set; }

        public string NxPracticeId { get; set; }

        public string ResourceId { get; set; }

        public string AppointmentDate { get; set; }

        public GuidelineRequestStatus Status { get; set; }

        public string CcdXml { get; set; }
    }

    public class GuidelineAppointmentManager : PortalManagerBase, IGuidelineAppointmentManager, IGuidelineStatisticsForClinicalGuidelines
    {
        public string SMTPServer { get; set; }

        /// <summary>At most maxRecords rows (practice, status, count) of the requests made in the last reportHistoryLength days.</summary>
        public void GenerateCDSCStatisticsServer(int maxRecords, int reportHistoryLength, string emailServer, string fromAddress, string toAddress)
        {
            StringBuilder body = new StringBuilder("<table><tr><th>Practice</th><th>Status</th><th>Requests</th></tr>");
            int rows = 0;
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT nx_practice_id, status, COUNT(*) FROM guideline_requests WHERE create_timestamp >= @since " +
                "GROUP BY nx_practice_id, status ORDER BY nx_practice_id, status", CommandBehavior.Default,
                new SmartParam("@since", DateTime.Now.Date.AddDays(-reportHistoryLength))))
            {
                while ((maxRecords <= 0 || rows < maxRecords) && reader.Read())
                {
                    body.Append("<tr><td>" + SecurityElement.Escape(reader.GetValue(0).ToString()) + "</td><td>" +
                        (GuidelineRequestStatus)Convert.ToInt32(reader.GetValue(1)) + "</td><td>" + reader.GetValue(2) + "</td></tr>");
                    rows++;
                }
            }
            body.Append("</table>");

            using (MailMessage mail = new MailMessage(fromAddress, toAddress, "Clinical guideline statistics: " + Environment.MachineName, body.ToString()))
            {
                mail.IsBodyHtml = true;
                new SmtpClient(string.IsNullOrEmpty(emailServer) ? SMTPServer : emailServer).Send(mail);
            }
        }

        public GuidelineAppointmentManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        /// <summary>
        /// With the practice filter only the practices set up for guidelines (guideline_practices) are scanned,
        /// with the provider filter only the providers (resources) set up for them (guideline_providers).
        /// </summary>
        public int ProcessPendingAppointments(int maxRecords, bool practiceFilter, bool providerFilter)
        {
            string sql = "SELECT appt_id, nx_practice_id, resource_id, slot_date FROM appointment_slots " +
                "WHERE appt_id IS NOT NULL AND appt_id NOT IN (SELECT appt_id FROM guideline_requests)" +
                (practiceFilter ? " AND nx_practice_id IN (SELECT nx_practice_id FROM guideline_practices)" : "") +
                (providerFilter ? " AND resource_id IN (SELECT resource_id FROM guideline_providers)" : "") +
                " ORDER BY slot_date, begintime";
            List<string[]> appointments = new List<string[]>();
            using (ClientDatabaseConnection cdb = Connect())
            {
                using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default))
                {
                    while ((maxRecords <= 0 || appointments.Count < maxRecords) && reader.Read())
                        appointments.Add(new[] { reader.GetValue(0).ToString(), reader.GetValue(1).ToString(), reader.GetValue(2).ToString(), reader.GetValue(3).ToString() });
                }
                foreach (string[] appt in appointments)
                    cdb.ExecuteNonQuery("INSERT INTO guideline_requests (request_id, appt_id, nx_practice_id, resource_id, appt_date, status, create_timestamp) " +
                        "VALUES (@request_id, @appt_id, @nx_practice_id, @resource_id, @appt_date, @status, @create_timestamp)",
                        new SmartParam("@request_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@appt_id", appt[0]),
                        new SmartParam("@nx_practice_id", appt[1]), new SmartParam("@resource_id", appt[2]), new SmartParam("@appt_date", appt[3]),
                        new SmartParam("@status", (int)GuidelineRequestStatus.PendingCCD), new SmartParam("@create_timestamp", DateTime.Now));
            }
            return appointments.Count;
        }
    }

    public class GuidelineManager : PortalManagerBase, ICDSCGuidelineManager
    {
        public GuidelineManager(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : base(session, configProvider, sessionProvider)
        { }

        /// <summary>The requests waiting for their CCD get it and then wait for the guideline service.</summary>
        public int ProcessPendingGuidelineRequests(int maxRecords)
        {
            List<string[]> requests = new List<string[]>();
            using (ClientDatabaseConnection cdb = Connect())
            {
                using (IDataReader reader = cdb.Query("SELECT request_id, appt_id, nx_practice_id, resource_id, appt_date FROM guideline_requests " +
                    "WHERE status = @status ORDER BY create_timestamp", CommandBehavior.Default, new SmartParam("@status", (int)GuidelineRequestStatus.PendingCCD)))
                {
                    while ((maxRecords <= 0 || requests.Count < maxRecords) && reader.Read())
                        requests.Add(new[] { reader.GetValue(0).ToString(), reader.GetValue(1).ToString(), reader.GetValue(2).ToString(), reader.GetValue(3).ToString(), reader.GetValue(4).ToString() });
                }
                foreach (string[] r in requests)
                    cdb.ExecuteNonQuery("UPDATE guideline_requests SET ccd_xml = @ccd_xml, status = @status, modify_timestamp = @modify_timestamp WHERE request_id = @request_id",
                        new SmartParam("@ccd_xml", Ccd(r[0], r[1], r[2], r[3], r[4])), new SmartParam("@status", (int)GuidelineRequestStatus.PendingCDSC),
                        new SmartParam("@modify_timestamp", DateTime.Now), new SmartParam("@request_id", r[0]));
            }
            return requests.Count;
        }

        /// <summary>Stores a guideline request sent from the other side (insert, or update where its id is there).</summary>
        public void SaveGuidelineRequest(GuidelineRequest request)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                SmartParam[] parms = new SmartParam[]
                {
                    new SmartParam("@request_id", request.RequestId), new SmartParam("@appt_id", request.AppointmentId),
                    new SmartParam("@nx_practice_id", request.NxPracticeId), new SmartParam("@resource_id", request.ResourceId),
                    new SmartParam("@appt_date", request.AppointmentDate), new SmartParam("@status", (int)request.Status),
                    new SmartParam("@ccd_xml", request.CcdXml), new SmartParam("@create_timestamp", DateTime.Now)
                };
                if (cdb.ExecuteScalar("SELECT COUNT(*) FROM guideline_requests WHERE request_id = @request_id", new SmartParam("@request_id", request.RequestId)) > 0)
                    cdb.ExecuteNonQuery("UPDATE guideline_requests SET appt_id = @appt_id, nx_practice_id = @nx_practice_id, resource_id = @resource_id, appt_date = @appt_date, " +
                        "status = @status, ccd_xml = @ccd_xml, modify_timestamp = @create_timestamp WHERE request_id = @request_id", parms);
                else
                    cdb.ExecuteNonQuery("INSERT INTO guideline_requests (request_id, appt_id, nx_practice_id, resource_id, appt_date, status, ccd_xml, create_timestamp) " +
                        "VALUES (@request_id, @appt_id, @nx_practice_id, @resource_id, @appt_date, @status, @ccd_xml, @create_timestamp)", parms);
            }
        }

        public GuidelineRequest[] GetGuidelineRequests(int maxRecords, GuidelineRequestStatus status)
        {
            List<GuidelineRequest> requests = new List<GuidelineRequest>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT request_id, appt_id, nx_practice_id, resource_id, appt_date, status, ccd_xml FROM guideline_requests " +
                "WHERE status = @status ORDER BY create_timestamp", CommandBehavior.Default, new SmartParam("@status", (int)status)))
            {
                while ((maxRecords <= 0 || requests.Count < maxRecords) && reader.Read())
                    requests.Add(new GuidelineRequest
                    {
                        RequestId = reader.GetValue(0).ToString(),
                        AppointmentId = reader.GetValue(1).ToString(),
                        NxPracticeId = Convert.ToString(reader.GetValue(2)),
                        ResourceId = Convert.ToString(reader.GetValue(3)),
                        AppointmentDate = Convert.ToString(reader.GetValue(4)),
                        Status = (GuidelineRequestStatus)Convert.ToInt32(reader.GetValue(5)),
                        CcdXml = Convert.ToString(reader.GetValue(6))
                    });
            }
            return requests.ToArray();
        }

        public void ProcessPendingCDSCRequest(GuidelineRequest request)
        {
            if (string.IsNullOrEmpty(request.CcdXml))
                throw new Exception("Guideline request " + request.RequestId + " has no CCD");
            using (ClientDatabaseConnection cdb = Connect())
                cdb.ExecuteNonQuery("UPDATE guideline_requests SET status = @status, modify_timestamp = @modify_timestamp WHERE request_id = @request_id",
                    new SmartParam("@status", (int)GuidelineRequestStatus.Complete), new SmartParam("@modify_timestamp", DateTime.Now),
                    new SmartParam("@request_id", request.RequestId));
            request.Status = GuidelineRequestStatus.Complete;
        }

        /// <summary>The CCD (an HL7 CDA document) of the appointment the request is for.</summary>
        private static string Ccd(string requestId, string apptId, string nxPracticeId, string resourceId, string apptDate)
        {
            return "<ClinicalDocument xmlns=\"urn:hl7-org:v3\"><id root=\"" + SecurityElement.Escape(requestId) + "\"/>" +
                "<code code=\"34133-9\" codeSystem=\"2.16.840.1.113883.6.1\" displayName=\"Summarization of Episode Note\"/>" +
                "<effectiveTime value=\"" + SecurityElement.Escape(apptDate) + "\"/>" +
                "<componentOf><encompassingEncounter><id root=\"" + SecurityElement.Escape(apptId) + "\"/>" +
                "<location><healthCareFacility><id root=\"" + SecurityElement.Escape(nxPracticeId) + "\"/></healthCareFacility></location>" +
                "<responsibleParty><assignedEntity><id root=\"" + SecurityElement.Escape(resourceId) + "\"/></assignedEntity></responsibleParty>" +
                "</encompassingEncounter></componentOf></ClinicalDocument>";
        }
    }
}
