using GalraNo.Core.Xml;


namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// An iREM message (the engine's internal message) for an agent: an XML document under the iREM root; in the
    /// namespace its callers name it by (GalraNo.Interfaces.Common), beside AgentInfo it is built for;
    /// filled node by node.
    /// </summary>
    public class EZiREM : EZDom
    {
        public EZiREM(AgentInfo agentInfo)
        {
            AgentInfo = agentInfo;
            LoadXml("<iREM/>");
        }

        /// <summary>A message that no agent is building (the gateway fills one to hand to an agent).</summary>
        public EZiREM()
            : this(null)
        {
        }

        public AgentInfo AgentInfo { get; private set; }

        /// <summary>The message's purpose (its header/purpose node).</summary>
        public Purpose Purpose
        {
            get { return (Purpose)System.Enum.Parse(typeof(Purpose), GetNodeValue("/iREM/header/purpose"), true); }
        }

        /// <summary>Validates the message against the schemas loaded into it (the iREM schema is not in the repository).</summary>
        public void Validate()
        {
            if (Schemas.Count > 0)
                Validate((System.Xml.Schema.ValidationEventHandler)null);
        }
    }
}
