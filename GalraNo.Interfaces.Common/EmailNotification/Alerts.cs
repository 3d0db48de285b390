using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Mail;
using System.Text;
using System.Xml.Linq;
using GalraNo.Interfaces.Common.Remoting;

namespace GalraNo.Interfaces.Common.EmailNotification
{
    /// <summary>How alerts are mailed: the SMTP server and the sender.</summary>
    [Serializable]
    public class NotificationOptions
    {
        public NotificationOptions()
        {
            SmtpPort = 25;
        }

        public string SmtpServer { get; set; }
        public int SmtpPort { get; set; }
        public string From { get; set; }
    }

    /// <summary>
    /// One configured alert (an alert element of rosettaSection/alertConfig/alertList): its kind
    /// (alertType), the addresses it mails and, for agent-level alerts, the agents it watches.
    /// </summary>
    [Serializable]
    public abstract class Alert
    {
        protected Alert()
        {
            Recipients = new List<string>();
            Agents = new List<string>();
            Enabled = true;
        }

        public string ID { get; set; }
        public bool Enabled { get; set; }
        public List<string> Recipients { get; private set; }
        /// <summary>Names of the agents an agent-level alert watches.</summary>
        public List<string> Agents { get; private set; }

        /// <summary>Whether a service-level alert is to be sent now.</summary>
        public virtual bool Evaluate()
        {
            return Enabled;
        }

        /// <summary>Whether an agent-level alert is to be sent for this agent's state.</summary>
        public virtual bool Evaluate(AgentSummary agentSummary)
        {
            return Enabled && agentSummary != null && Watches(agentSummary.Name);
        }

        protected bool Watches(string agentName)
        {
            return Agents.Any(a => string.Equals(a, agentName, StringComparison.OrdinalIgnoreCase));
        }

        public abstract string Subject { get; }

        public void SendNotification(NotificationOptions options)
        {
            Send(options, Subject, Subject + " at " + DateTime.Now);
        }

        public void SendNotification(AgentSummary agentSummary, NotificationOptions options)
        {
            Send(options, Subject + ": " + agentSummary.Name, Describe(agentSummary));
        }

        /// <summary>The status report: one line per agent (none when the service could not be reached).</summary>
        public void SendNotification(List<AgentSummary> agentSummaries, NotificationOptions options)
        {
            StringBuilder body = new StringBuilder();
            if (agentSummaries == null)
            {
                body.AppendLine("The Rosetta service could not be reached.");
            }
            else
            {
                foreach (AgentSummary summary in agentSummaries)
                {
                    body.AppendLine(Describe(summary));
                }
            }
            Send(options, Subject, body.ToString());
            Sent();
        }

        protected virtual void Sent()
        {
        }

        protected static string Describe(AgentSummary summary)
        {
            return string.Format("{0}: {1}, last activity {2}", summary.Name, summary.IsRunning ? "running" : "stopped", summary.LastActivity);
        }

        protected virtual void Send(NotificationOptions options, string subject, string body)
        {
            if (options == null || string.IsNullOrEmpty(options.SmtpServer) || Recipients.Count == 0)
            {
                return;
            }
            using (MailMessage message = new MailMessage())
            {
                message.From = new MailAddress(options.From);
                foreach (string recipient in Recipients)
                {
                    message.To.Add(recipient);
                }
                message.Subject = subject;
                message.Body = body;
                using (SmtpClient client = new SmtpClient(options.SmtpServer, options.SmtpPort))
                {
                    client.Send(message);
                }
            }
        }

        internal virtual void ReadXml(XElement element)
        {
            ID = (string)element.Attribute("id") ?? Guid.NewGuid().ToString();
            Enabled = !string.Equals((string)element.Attribute("enabled"), "false", StringComparison.OrdinalIgnoreCase);
            XElement recipients = element.Element("recipients");
            if (recipients != null) Recipients.AddRange(recipients.Elements("address").Select(e => e.Value));
            XElement agents = element.Element("agentList");
            if (agents != null) Agents.AddRange(agents.Elements("agent").Select(e => e.Value));
        }

        internal virtual XElement ToXml()
        {
            XElement element = new XElement("alert", new XAttribute("id", ID), new XAttribute("enabled", Enabled ? "true" : "false"),
                new XElement("alertType", GetType().Name),
                new XElement("recipients", Recipients.Select(r => new XElement("address", r))));
            if (Agents.Count > 0) element.Add(new XElement("agentList", Agents.Select(a => new XElement("agent", a))));
            return element;
        }
    }

    [Serializable]
    public class ServiceStartedAlert : Alert
    {
        public override string Subject { get { return "Rosetta service started"; } }
    }

    [Serializable]
    public class ServiceStoppedAlert : Alert
    {
        public override string Subject { get { return "Rosetta service stopped unexpectedly"; } }
    }

    [Serializable]
    public class ServiceStoppedByUserAlert : Alert
    {
        public override string Subject { get { return "Rosetta service stopped by a user"; } }
    }

    [Serializable]
    public class AgentStartedAlert : Alert
    {
        public override string Subject { get { return "Agent started"; } }

        public override bool Evaluate(AgentSummary agentSummary)
        {
            return base.Evaluate(agentSummary) && agentSummary.IsRunning;
        }
    }

    [Serializable]
    public class AgentStoppedAlert : Alert
    {
        public override string Subject { get { return "Agent stopped"; } }

        public override bool Evaluate(AgentSummary agentSummary)
        {
            return base.Evaluate(agentSummary) && !agentSummary.IsRunning;
        }
    }

    /// <summary>Fires for a watched running agent that has had no activity for IdleMinutes.</summary>
    [Serializable]
    public class AgentIdleAlert : Alert
    {
        public AgentIdleAlert()
        {
            IdleMinutes = 60;
        }

        public int IdleMinutes { get; set; }

        public override string Subject { get { return "Agent idle"; } }

        public override bool Evaluate(AgentSummary agentSummary)
        {
            return base.Evaluate(agentSummary) && agentSummary.IsRunning
                && DateTime.Now - agentSummary.LastActivity >= TimeSpan.FromMinutes(IdleMinutes);
        }

        internal override void ReadXml(XElement element)
        {
            base.ReadXml(element);
            int minutes;
            if (int.TryParse((string)element.Element("idleMinutes"), out minutes)) IdleMinutes = minutes;
        }

        internal override XElement ToXml()
        {
            XElement element = base.ToXml();
            element.Add(new XElement("idleMinutes", IdleMinutes));
            return element;
        }
    }

    /// <summary>Fires for a watched agent whose summary reports it as no longer valid (its errors passed the limit).</summary>
    [Serializable]
    public class ThresholdAlert : Alert
    {
        public override string Subject { get { return "Agent error threshold reached"; } }

        public override bool Evaluate(AgentSummary agentSummary)
        {
            return base.Evaluate(agentSummary) && !agentSummary.IsValid;
        }
    }

    /// <summary>The daily status report: due once a day from ReportHour on.</summary>
    [Serializable]
    public class StatusAlert : Alert
    {
        public int ReportHour { get; set; }
        public DateTime LastSent { get; set; }

        public override string Subject { get { return "Rosetta daily status"; } }

        public override bool Evaluate()
        {
            DateTime now = DateTime.Now;
            return base.Evaluate() && now.Hour >= ReportHour && LastSent.Date < now.Date;
        }

        protected override void Sent()
        {
            LastSent = DateTime.Now;
        }

        internal override void ReadXml(XElement element)
        {
            base.ReadXml(element);
            int hour;
            if (int.TryParse((string)element.Element("reportHour"), out hour)) ReportHour = hour;
        }

        internal override XElement ToXml()
        {
            XElement element = base.ToXml();
            element.Add(new XElement("reportHour", ReportHour));
            return element;
        }
    }

    /// <summary>The configured alerts by ID.</summary>
    [Serializable]
    public class AlertList
    {
        private readonly Dictionary<string, Alert> alerts = new Dictionary<string, Alert>();

        public List<string> IDs { get { return alerts.Keys.ToList(); } }

        public Alert this[string id] { get { return alerts[id]; } }

        public int Count { get { return alerts.Count; } }

        public void Add(Alert alert)
        {
            if (string.IsNullOrEmpty(alert.ID)) alert.ID = Guid.NewGuid().ToString();
            alerts[alert.ID] = alert;
        }

        public bool Remove(string id)
        {
            return alerts.Remove(id);
        }
    }

    /// <summary>
    /// The alert set-up of the Rosetta configuration (rosettaSection/alertConfig): mail options and
    /// the alert list. The monitor service evaluates it; the main service hands it out.
    /// </summary>
    [Serializable]
    public class AlertSystemConfiguration
    {
        private static readonly Type[] AlertTypes =
        {
            typeof(ServiceStartedAlert), typeof(ServiceStoppedAlert), typeof(ServiceStoppedByUserAlert), typeof(AgentStartedAlert),
            typeof(AgentStoppedAlert), typeof(AgentIdleAlert), typeof(ThresholdAlert), typeof(StatusAlert)
        };

        public AlertSystemConfiguration()
        {
            Options = new NotificationOptions();
            AlertList = new AlertList();
        }

        public NotificationOptions Options { get; set; }

        public AlertList AlertList { get; set; }

        /// <summary>Whether the monitor logs at every level (alertConfig verboseLogging="true").</summary>
        public bool VerboseLogging { get; set; }

        /// <summary>
        /// Takes another configuration's settings and alerts; a daily status alert that stays
        /// (same ID) keeps the time it was last sent. Null leaves this one as it is.
        /// </summary>
        public void Merge(AlertSystemConfiguration other)
        {
            if (other == null)
            {
                return;
            }
            Options = other.Options;
            VerboseLogging = other.VerboseLogging;
            AlertList merged = new AlertList();
            foreach (string id in other.AlertList.IDs)
            {
                Alert alert = other.AlertList[id];
                StatusAlert status = alert as StatusAlert;
                if (status != null && AlertList.IDs.Contains(id) && AlertList[id] is StatusAlert)
                {
                    status.LastSent = ((StatusAlert)AlertList[id]).LastSent;
                }
                merged.Add(alert);
            }
            AlertList = merged;
        }

        /// <summary>Reads an alertConfig element; an alertType this library does not know is an error.</summary>
        public static AlertSystemConfiguration FromXml(XElement element)
        {
            AlertSystemConfiguration config = new AlertSystemConfiguration();
            if (element == null)
            {
                return config;
            }
            config.VerboseLogging = string.Equals((string)element.Attribute("verboseLogging"), "true", StringComparison.OrdinalIgnoreCase);
            XElement smtp = element.Element("smtp");
            if (smtp != null)
            {
                int port;
                config.Options.SmtpServer = (string)smtp.Attribute("server");
                config.Options.From = (string)smtp.Attribute("from");
                if (int.TryParse((string)smtp.Attribute("port"), out port)) config.Options.SmtpPort = port;
            }
            XElement list = element.Element("alertList");
            if (list != null)
            {
                foreach (XElement alertElement in list.Elements("alert"))
                {
                    string typeName = (string)alertElement.Element("alertType");
                    Type type = AlertTypes.FirstOrDefault(t => t.Name == typeName);
                    if (type == null)
                    {
                        throw new FormatException("Unknown alertType '" + typeName + "'.");
                    }
                    Alert alert = (Alert)Activator.CreateInstance(type);
                    alert.ReadXml(alertElement);
                    config.AlertList.Add(alert);
                }
            }
            return config;
        }

        public XElement ToXml()
        {
            return new XElement("alertConfig", new XAttribute("verboseLogging", VerboseLogging ? "true" : "false"),
                new XElement("smtp", new XAttribute("server", Options.SmtpServer ?? string.Empty), new XAttribute("port", Options.SmtpPort),
                    new XAttribute("from", Options.From ?? string.Empty)),
                new XElement("alertList", AlertList.IDs.Select(id => AlertList[id].ToXml())));
        }
    }
}
