/*
 * Rewrites the gateway configuration's diagnostic settings by rebuilding two sections: the WCF
 * message-logging block under system.serviceModel and the top-level system.diagnostics block.
 * ExecuteInternal takes the Config document and runs the serviceModel step first, then the
 * system.diagnostics step, reporting progress 50 between them and 100 at the end, and returns one
 * activity per step. Each step removes any existing section of the same name before appending a
 * newly built one, so a rerun leaves a single copy. A missing parent element gives a Failure
 * activity instead of an exception, and the second step still runs. The system.diagnostics content
 * links its parts by name: sources refer to switches and shared listeners.
 */
using System;
using System.Collections.Generic;

using System.Xml.Linq;
using System.Xml.XPath;
using System.Diagnostics;

using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    /// <summary>
    /// Adds diagnostic features (message logging and tracing) to the configuration.
    /// </summary>
    [UpgradeAttribute("5.6.5", 0.86, "5.6.5", 0.87, Description = "Advanced Logging Features")]
    public class UpgradeUnit010 : BaseUpgradeUnit
    {
        /// <summary>
        /// Target configuration version, matching the 0.87 in the attribute; every activity this
        /// unit returns is stamped with it.
        /// </summary>
        private const double VERSION = 0.87;

        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.Config);

            // Build document activities into a common list to be returned.
            List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>();
           
            // Only one activity is added here; the system.diagnostics activity is appended after
            // the progress report below.
            upgradeActivities.AddRange(new[]{
                AddServiceModelDiagnostics(config.Document)
            });

            // Halfway mark: one of the two steps is done, whatever its result.
            progressReporter.ReportProgress(50);

            upgradeActivities.Add(AddSystemDiagnostics(config.Document));

            progressReporter.ReportProgress(100);

            return upgradeActivities;
        }

        #region Private

        private static UpgradeActivity AddServiceModelDiagnostics(XDocument configDocument)
        {
            // Captured before any lookup so the activity's start and end times cover the whole
            // step, including failure returns.
            DateTime dateStarted = DateTime.Now;

            // An absolute path, so it matches system.serviceModel only as a direct child of the
            // root configuration element.
            var serviceModelElement = configDocument.XPathSelectElement("/configuration/system.serviceModel");

            if (serviceModelElement == null)
            {
                // Returns before touching the document, so a config without this section is left
                // unchanged by this step.
                return new UpgradeActivity(ActivityIndicator.Failure, VERSION, "A configuration serviceModel section was not found in this configuration.")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }

            // Element returns only the first child named diagnostics, and only that one is removed
            // before the new one is added.
            var existingDiagnosticsSection = serviceModelElement.Element("diagnostics");
            if (existingDiagnosticsSection != null) { existingDiagnosticsSection.Remove(); }

            // Every logging flag is false, so after the upgrade the section exists but no messages
            // are logged until someone switches a flag on.
            XElement diagnosticsElement = new XElement("diagnostics",
                new XElement("messageLogging",
                    new XAttribute("logMalformedMessages", "false"),
                    new XAttribute("logMessagesAtServiceLevel", "false"),
                    new XAttribute("logMessagesAtTransportLevel", "false"),
                    new XAttribute("logEntireMessage", "false"),
                    new XAttribute("maxSizeOfMessageToLog", "1073741824")));

              // Add appends, so the rebuilt diagnostics element becomes the last child of
              // system.serviceModel, whatever position the removed one had.
              serviceModelElement.Add(diagnosticsElement);

            return new UpgradeActivity(ActivityIndicator.Success, VERSION, "Added serviceModel diagnostics logging section.")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };
        }



        private static UpgradeActivity AddSystemDiagnostics(XDocument configDocument)
        {
            DateTime dateStarted = DateTime.Now;

            // Selects the root element itself; if the root has a different name this returns null
            // and the Failure path below is taken.
            var configurationElement = configDocument.XPathSelectElement("/configuration");

            if (configurationElement == null)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, VERSION, "A configuration section was expected.")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }


            // As in the serviceModel step, an existing section is dropped and replaced, not
            // merged, so any hand-made tracing settings in it are lost.
            var existingDiagnosticsSection = configurationElement.Element("system.diagnostics");
            if (existingDiagnosticsSection != null) { existingDiagnosticsSection.Remove(); }

            // Children are added in this order: sources, then switches, then sharedListeners, then
            // trace.
            var systemDiagnosticsElement = new XElement("system.diagnostics",
                                                        CreateSources(),
                                                        CreateSwitches(),
                                                        CreateSharedListeners(),
                                                        CreateTrace());

            configurationElement.Add(systemDiagnosticsElement);

            return new UpgradeActivity(ActivityIndicator.Success, VERSION, "Added system.diagnostics configuration section.")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };
        }

        /// <summary>
        /// The two System.Net sources name their switches through switchName, and those switches
        /// are defined in CreateSwitches, so the names must stay in step. Both send output to the
        /// shared listener named System.Net. The MessageLogging source sets its level directly with
        /// switchValue All and writes to the System.ServiceModel shared listener.
        /// </summary>
        private static XElement CreateSources()
        {

            return new XElement("sources",
                                new XElement("source",
                                                new XAttribute("name", "System.Net"),
                                                new XAttribute("switchName", "System.Net"),
                                                new XAttribute("maxdatasize", "5120"),
                                                new XAttribute("tracemode", "protocolonly"),        // = System.Net.TraceMode.ProtocolOnly
                                                new XElement("listeners",
                                                    new XElement("add",
                                                        new XAttribute("name", "System.Net")))),
                                new XElement("source", 
                                                new XAttribute("name", "System.Net.Sockets"),
                                                new XAttribute("switchName", "System.Net.Sockets"),
                                                new XAttribute("maxdatasize", "5120"),
                                                new XAttribute("tracemode", "protocolonly"),
                                                new XElement("listeners", 
                                                    new XElement("add",
                                                        new XAttribute("name", "System.Net")))),
                                new XElement("source", 
                                                new XAttribute("name", "System.ServiceModel.MessageLogging"),
                                                new XAttribute("switchValue", "All"),
                                                new XElement("listeners",
                                                    new XElement("add",
                                                        new XAttribute("name", "System.ServiceModel"),
                                                        new XElement("filter",
                                                            new XAttribute("type", ""))))));
            
        }

        /// <summary>
        /// Both network switches are Off, so the System.Net and System.Sockets sources stay silent
        /// until someone edits the value, even though they are fully configured.
        /// </summary>
        private static XElement CreateSwitches()
        {
            return new XElement("switches",
                                new XElement("add",
                                                new XAttribute("name", "System.Net"),
                                                new XAttribute("value", "Off")),
                                new XElement("add",
                                                new XAttribute("name", "System.Net.Sockets"),
                                                new XAttribute("value", "Off")));
        }

        /// <summary>
        /// Defines the two listeners that the sources use by name. System.ServiceModel writes XML
        /// with timestamps to an .svclog file, and System.Net writes plain text to a .log file.
        /// Each file name is relative, given through initializeData.
        /// </summary>
        private static XElement CreateSharedListeners()
        {
            return new XElement("sharedListeners",
                                new XElement("add",
                                                new XAttribute("name", "System.ServiceModel"),
                                                new XAttribute("initializeData", "HIEGateway_Service.svclog"),
                                                new XAttribute("type", "System.Diagnostics.XmlWriterTraceListener, System, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"),
                                                new XAttribute("traceOutputOptions", "Timestamp"),
                                                    new XElement("filter",
                                                            new XAttribute("type", ""))),
                                new XElement("add",
                                                new XAttribute("name", "System.Net"),
                                                new XAttribute("initializeData", "HIEGateway_Network.log"),
                                                new XAttribute("type", "System.Diagnostics.TextWriterTraceListener")));
        }


        /// <summary>
        /// With autoflush set, trace output is flushed after each write, not buffered.
        /// </summary>
        private static XElement CreateTrace()
        {
            return new XElement("trace", new XAttribute("autoflush", "true"));
        }

        #endregion Private

    }
}
