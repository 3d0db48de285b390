using System;
using System.Xml;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>
    /// The patients of a report's results that a message is sent to: the report's XML (its //results/person
    /// nodes, each naming a person by its person_id attribute or its text) saved as rows of
    /// ngweb_report_results under this object's id, which the delivery list expands.
    /// </summary>
    [Serializable]
    public class GaldaRelReportResults : NGWebObject
    {
        public string ReportXML { get; set; }

        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (string.IsNullOrEmpty(Id))
                Id = Guid.NewGuid().ToString();
            XmlDocument report = new XmlDocument();
            report.LoadXml(ReportXML ?? "<results/>");
            foreach (XmlNode person in report.SelectNodes("//results/person"))
            {
                XmlAttribute id = person.Attributes == null ? null : person.Attributes["person_id"];
                cdb.ExecuteNonQuery("INSERT INTO ngweb_report_results (report_id, person_id) VALUES (@report_id, @person_id)",
                    new SmartParam("@report_id", Id), new SmartParam("@person_id", (id != null ? id.Value : person.InnerText).Trim()));
            }
            return true;
        }
    }
}

namespace GalraNo.GaldaRel
{
    /// <summary>The portal is not set up for what was asked (its message is shown to the user).</summary>
    [Serializable]
    public class GaldaRelConfigurationException : Exception
    {
        public GaldaRelConfigurationException(string message)
            : base(message)
        { }
    }
}

namespace GalraNo.NextMD.Interop
{
    using GalraNo.GaldaRel.Interop;

    /// <summary>
    /// The EHR's report engine (a COM component of the host): for the enterprise, practice and user set, it
    /// lets the user pick a memorized or an ad hoc report and gives its results as XML (empty where none).
    /// No source gives its ProgId; it is named after the component. Where it is not registered, creating it throws.
    /// </summary>
    public class EmrReportEngine : LateBoundComponent
    {
        private const string ProgId = "NGEMRReports.EmrReportEngine";

        public EmrReportEngine(string executableFolder)
            : base(Activator.CreateInstance(Type.GetTypeFromProgID(ProgId, true)))
        { }

        public string EnterpriseId { get { return GetString("EnterpriseId"); } set { Set("EnterpriseId", value); } }
        public string PracticeId { get { return GetString("PracticeId"); } set { Set("PracticeId", value); } }
        public int UserId { get { return Convert.ToInt32(Get("UserId")); } set { Set("UserId", value); } }
        public bool UseReportServerAsSource { get { return Convert.ToBoolean(Get("UseReportServerAsSource")); } set { Set("UseReportServerAsSource", value); } }

        public string SelectMemorizedReport()
        {
            return Convert.ToString(Invoke("SelectMemorizedReport"));
        }

        public string SelectAdHocReport()
        {
            return Convert.ToString(Invoke("SelectAdHocReport"));
        }
    }
}
