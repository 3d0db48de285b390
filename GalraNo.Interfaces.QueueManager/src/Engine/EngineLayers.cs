// The Rosetta interface engine's own layers that the holding tank calls: its CDT import business logic,
// its lab results processor and its agent XML importer. The engine project is not in this repository and
// no file gives its translation/import rules, so each of these stops with an error saying so (as the
// engine's AgentFactory does when no assembly holds a layer). Only the members the holding tank calls.
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;

namespace GalraNo.Interfaces.BusinessLogicLayer
{
    /// <summary>The engine's clinical (CDT) import business logic: a parked message is re-run through it.</summary>
    public class CDTImport : IBusinessLogicLayer
    {
        public CDTImport(AgentInfo agentInfo, IImporter importer)
        {
            throw new NotSupportedException("The Rosetta engine's CDT import business logic (GalraNo.Interfaces.BusinessLogicLayer.CDTImport) is not held here: its import rules are the engine's own.");
        }

        public void Start()
        {
        }

        public void Stop()
        {
        }
    }

    /// <summary>The engine's lab results processing.</summary>
    public static class LabResultsProcessor
    {
        /// <summary>The order status the engine gives a lab order from its panels' statuses and its own.</summary>
        public static string GetFinalOrderStatus(List<string> panelStatusList, string orderStatus)
        {
            throw new NotSupportedException("The Rosetta engine's lab results processor (GalraNo.Interfaces.BusinessLogicLayer.LabResultsProcessor) is not held here: its order status rules are the engine's own.");
        }
    }
}

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>The engine's importer of an agent definition exported as XML into the agent tables of a database.</summary>
    public class AgentXMLImporter
    {
        public AgentXMLImporter(string agentXml, ConfigManager.DatabaseInfo target)
        {
            throw new NotSupportedException("The Rosetta engine's agent XML importer (GalraNo.Interfaces.RosettaMgr.AgentXMLImporter) is not held here: its agent XML format and import are the engine's own.");
        }

        public List<Agent> AgentList { get; private set; }

        public bool ImportAgentToDatabase(Agent agent)
        {
            throw new NotSupportedException("The Rosetta engine's agent XML importer is not held here.");
        }
    }
}
