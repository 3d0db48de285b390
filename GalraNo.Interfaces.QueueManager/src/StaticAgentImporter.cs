using System;
using System.IO;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;

namespace GalraNo.Interfaces.QueueManager
{
    /// <summary>
    /// Imports Static Agents as Embedded Resources, stored with Solution
    /// Hardcoded to import only the following agents:
    /// RosettaDocumentAgent.xml
    /// RosettaMedicationAgent.xml
    /// RosettaLabAgent.xml
    /// </summary>
    public class StaticAgentImporter
    {
        #region Constructors

        public StaticAgentImporter()
        { }

        #endregion //Constructors

        /// <summary>
        /// Import Document, Medication, and Lab Agents
        /// </summary>
        /// <returns></returns>
        public bool ImportAllAgents()
        {
            // The && operator short-circuits. Once one import fails, the later agents are not
            // attempted. The result is true only if all three succeed, in the order document,
            // medication, lab.
            bool success = true;
            success = success && ImportStaticDocumentAgent();
            success = success && ImportStaticMedicationAgent();
            success = success && ImportStaticLabAgent();
            return success;
        }

        /// <summary>
        /// Imports RosettaDocumentAgent.xml as an Embedded Resource, which is stored in the same 
        /// assembly as this object
        /// </summary>
        /// <returns></returns>
        public bool ImportStaticDocumentAgent()
        {
            // This must match the embedded resource's manifest name exactly, or no stream is found
            // and the import returns false.
            return ImportStaticAgent(
                @"GalraNo.Interfaces.QueueManager.EmbeddedResources.RosettaDocumentAgent.xml",
                StaticAgentNames.DocumentProgramAgent.ToString());
        }

        /// <summary>
        /// Imports RosettaMedicationAgent.xml as an Embedded Resource, which is saved in the same 
        /// assembly as this object
        /// </summary>
        /// <returns></returns>
        public bool ImportStaticMedicationAgent()
        {
            return ImportStaticAgent(
                @"GalraNo.Interfaces.QueueManager.EmbeddedResources.RosettaMedicationAgent.xml",
                StaticAgentNames.MedicationProgramAgent.ToString());
        }

        /// <summary>
        /// Imports RosettaLabAgent.xml as an Embedded Resource, which is stored in the same 
        /// assembly as this object
        /// </summary>
        /// <returns></returns>
        public bool ImportStaticLabAgent()
        {
            return ImportStaticAgent(
                @"GalraNo.Interfaces.QueueManager.EmbeddedResources.RosettaLabAgent.xml",
                StaticAgentNames.LabProgramAgent.ToString());
        }

        /// <summary>
        /// Imports staticAgent.xml as an Embedded Resource, which is stored in the same 
        /// assembly as this object
        /// </summary>
        /// <param name="resourceName">name of embedded resource</param>
        /// <param name="agentName">name of agent</param>
        /// <returns></returns>
        private bool ImportStaticAgent(string resourceName, string agentName)
        {
            // Any exception, including a missing resource or a database error, is logged and
            // turned into false instead of propagating.
            try
            {
                string xmlResource = GetAgentXMLFromResource(resourceName);
                return ImportAgentIntoDatabase(xmlResource, agentName);
            }
            catch (Exception e)
            {
                Logger.Error("StaticAgentImporter.ImportStaticAgent(" + agentName + ") threw exception: " + e);
                Logger.Info("Failed to Import " + agentName + " into Database");
                return false;
            }
        }

        /// <summary>
        /// Uses the resource name to get the agent xml contained in an embedded resource, stored in the same 
        /// assembly as this object
        /// </summary>
        /// <param name="resourceName">name of embedded resource</param>
        /// <returns>Xml string</returns>
        private string GetAgentXMLFromResource(string resourceName)
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            // GetManifestResourceStream returns null for an unknown name. The StreamReader
            // constructor then throws, and ImportStaticAgent catches it.
            using (StreamReader sr = new StreamReader(assembly.GetManifestResourceStream(resourceName)))
            {
                return sr.ReadToEnd();
            }
        }

        /// <summary>
        /// Imports agent xml into Rosetta Agent database
        /// </summary>
        /// <param name="xmlString">Agent as xml</param>
        /// <param name="agentName">name of agent</param>
        /// <returns></returns>
        private bool ImportAgentIntoDatabase(string xmlString, string agentName)
        {

            using (DatabaseClient conn = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The import target uses the same data source and credentials as the process
                // instance's connection.
                DatabaseInfo target = new DatabaseInfo(
                    conn.DataSourceName, conn.NGUserName, conn.NGPassword, conn.NGServerName, conn.NGDatabase);

                var importer = new AgentXMLImporter(xmlString, target);
                // Only the first agent parsed from the XML is imported. If the XML yields no
                // agents, the method returns false.
                if (importer.AgentList.Count > 0)
                {
                    var agent = importer.AgentList[0];
                    // Overwrites the name from the XML, so the stored agent always carries the
                    // StaticAgentNames value.
                    agent.Information.Name = agentName;
                    return importer.ImportAgentToDatabase(agent);
                }
            }

            return false;
        }
    }
}
