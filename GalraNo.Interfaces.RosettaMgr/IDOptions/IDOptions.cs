using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Linq;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.RosettaMgr.IDOptions
{
    /// <summary>
    /// The kinds of patient identifier an agent can match on, save or send. Callers name some kinds
    /// under more than one name; those names stand for the same member.
    /// </summary>
    public enum IDType
    {
        ExternalID,
        SSN,
        ChartNo,
        OtherId,
        MedicalRecordNumber,
        OtherDBLocation,
        PracticeID,
        PersonID,

        External = ExternalID,
        ExternalPatientId = ExternalID,
        PatientNumber = ChartNo,
        OtherIDNumber = OtherId,
        NgExternalDb = OtherDBLocation,

        // Values the gateway names that no source gives; only their uniqueness matters.
        LocalId = PersonID + 1,
        ProviderId = PersonID + 2,
        // The patient's identifier of the interface agents' defaults (PID3); no source gives its value, only
        // its uniqueness matters.
        Patient = PersonID + 3
    }

    /// <summary>
    /// One identifier setting of an agent: which identifier, where it sits in the message, whether
    /// it is matched on (primary or secondary) or saved, and its type code, assigning authority
    /// and external system.
    /// </summary>
    [Serializable]
    public class IDItem
    {
        public IDItem(IDType idType)
        {
            IDType = idType;
            MsgLocation = string.Empty;
            TypeCode = string.Empty;
            Authority = string.Empty;
            ExtSystem = string.Empty;
            OtherDBLocation = string.Empty;
        }

        public IDType IDType { get; set; }
        public string MsgLocation { get; set; }
        public bool Match { get; set; }
        public bool PrimaryMatch { get; set; }
        public bool SecondaryMatch { get; set; }
        public bool Save { get; set; }
        public bool SendEmpty { get; set; }
        public string TypeCode { get; set; }
        public string Authority { get; set; }
        public string ExtSystem { get; set; }
        public string OtherDBLocation { get; set; }

        internal XElement ToXml()
        {
            return new XElement("ID",
                new XAttribute("type", IDType.ToString()),
                new XAttribute("msgLocation", MsgLocation ?? string.Empty),
                new XAttribute("match", Match),
                new XAttribute("primaryMatch", PrimaryMatch),
                new XAttribute("secondaryMatch", SecondaryMatch),
                new XAttribute("save", Save),
                new XAttribute("sendEmpty", SendEmpty),
                new XAttribute("typeCode", TypeCode ?? string.Empty),
                new XAttribute("authority", Authority ?? string.Empty),
                new XAttribute("extSystem", ExtSystem ?? string.Empty),
                new XAttribute("otherDBLocation", OtherDBLocation ?? string.Empty));
        }

        internal static IDItem FromXml(XElement element)
        {
            IDItem item = new IDItem((IDType)Enum.Parse(typeof(IDType), (string)element.Attribute("type"), true));
            item.MsgLocation = (string)element.Attribute("msgLocation") ?? string.Empty;
            item.Match = (bool?)element.Attribute("match") ?? false;
            item.PrimaryMatch = (bool?)element.Attribute("primaryMatch") ?? false;
            item.SecondaryMatch = (bool?)element.Attribute("secondaryMatch") ?? false;
            item.Save = (bool?)element.Attribute("save") ?? false;
            item.SendEmpty = (bool?)element.Attribute("sendEmpty") ?? false;
            item.TypeCode = (string)element.Attribute("typeCode") ?? string.Empty;
            item.Authority = (string)element.Attribute("authority") ?? string.Empty;
            item.ExtSystem = (string)element.Attribute("extSystem") ?? string.Empty;
            item.OtherDBLocation = (string)element.Attribute("otherDBLocation") ?? string.Empty;
            return item;
        }
    }

    /// <summary>
    /// An agent's identifier settings, kept in its IDSettings option as the text SerializeThis
    /// writes (an IDSettings element with one ID element per item).
    /// </summary>
    [Serializable]
    public class IDCollection : List<IDItem>
    {
        public const string OptionName = "IDSettings";

        [NonSerialized]
        private readonly Agent agent;

        /// <summary>Reads the serialized settings; null or empty text gives an empty collection.</summary>
        public IDCollection(string serialized)
        {
            Load(serialized);
        }

        /// <summary>Reads the IDSettings option of a running agent's options; a missing option gives an empty collection.</summary>
        public IDCollection(AgentOptions options)
        {
            object value = options.OptionExist(OptionName) ? options[OptionName] : null;
            Load(value == null ? null : value.ToString());
        }

        /// <summary>Reads the agent's IDSettings property; Update writes the collection back to it.</summary>
        public IDCollection(Agent agent)
        {
            if (agent == null)
            {
                throw new ArgumentNullException("agent");
            }
            this.agent = agent;
            object value = agent.PropertyTable[OptionName];
            Load(value == null ? null : value.ToString());
        }

        public string SerializeThis()
        {
            XElement root = new XElement(OptionName);
            foreach (IDItem item in this)
            {
                root.Add(item.ToXml());
            }
            return root.ToString(SaveOptions.DisableFormatting);
        }

        /// <summary>Stores the collection in the IDSettings property of the agent it was read from.</summary>
        public void Update()
        {
            if (agent == null)
            {
                throw new InvalidOperationException("The ID settings were not read from an agent.");
            }
            agent.PropertyTable[OptionName] = SerializeThis();
        }

        private void Load(string serialized)
        {
            if (string.IsNullOrEmpty(serialized) || serialized.Trim().Length == 0)
            {
                return;
            }
            XElement root;
            try
            {
                root = XElement.Parse(serialized);
            }
            catch (XmlException ex)
            {
                throw new InvalidDataException("The ID settings are not readable: " + ex.Message, ex);
            }
            foreach (XElement element in root.Elements("ID"))
            {
                Add(IDItem.FromXml(element));
            }
        }
    }

    /// <summary>
    /// How an agent type handles identifiers: its direction and message format, from its
    /// definition in the agent types list (Options.xml). A type the list lacks is NA/NA.
    /// </summary>
    public class IDBehaviorEngine
    {
        public IDBehaviorEngine(string agentType)
        {
            AgentType = agentType;
            Direction = AgentBehaviorInfo.DirectionEnum.NA;
            DTLFormat = AgentBehaviorInfo.DTLFormatEnum.NA;
            AgentTypeInfo info = string.IsNullOrEmpty(agentType) ? null : AgentManager.GetAgentType(agentType);
            if (info != null)
            {
                Direction = (AgentBehaviorInfo.DirectionEnum)Enum.Parse(typeof(AgentBehaviorInfo.DirectionEnum), info.Direction);
                DTLFormat = (AgentBehaviorInfo.DTLFormatEnum)Enum.Parse(typeof(AgentBehaviorInfo.DTLFormatEnum), info.DtlFormat);
            }
        }

        public string AgentType { get; private set; }

        public AgentBehaviorInfo.DirectionEnum Direction { get; private set; }

        public AgentBehaviorInfo.DTLFormatEnum DTLFormat { get; private set; }
    }
}
