/*
 * Updates the Source configuration for MVC 5: the webpages:Version setting, the
 * System.Web.Helpers, System.Web.Mvc and System.Web.WebPages compilation assemblies, and their
 * runtime binding redirects. ExecuteInternal keeps the document in a field and calls DoUpgrade,
 * which runs the steps in a fixed order. UpdateAttribute and UpdateRuntimeAssembly either change a
 * matching element or let the caller add one. Every helper appends its outcome to the shared
 * result list, and DoUpgrade finishes with one overall Success or Failed entry. The namespace
 * manager and assemblyBinding fields are set partway through DoUpgrade and must exist before
 * UpdateRuntimeAssembly runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.2", 1.35, "5.8.2", 1.36, "C39B8713-26FE-4899-8138-73A7D8F85E04", Description = "Upgrading from MVC 3 to MVC 5")]
    public class UpgradeUnit057 : BaseUpgradeUnit
    {
        /// <summary>
        /// Activities from all helpers, in the order they happen. The list is never cleared, and
        /// ExecuteInternal returns this same list.
        /// </summary>
        private readonly List<UpgradeActivity> result = new List<UpgradeActivity>();
        private XDocument configDocument;
        private DateTime started;
        /// <summary>
        /// Maps the abns prefix used in the runtime XPaths to the assembly binding namespace;
        /// created in DoUpgrade.
        /// </summary>
        private XmlNamespaceManager xmlNsManager;
        /// <summary>
        /// Same namespace as abns, used when building new runtime elements so they land in that
        /// namespace.
        /// </summary>
        private XNamespace xns;
        /// <summary>
        /// The assemblyBinding element that new dependentAssembly entries are appended to.
        /// </summary>
        private XElement runtimeAssemblies;
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // started is read by UpgradeActivityResult, so it must be set before any helper logs.
            started = DateTime.Now;
            var webConfig = GetConfig(configDocuments, VersionedDocumentType.Source);
            configDocument = webConfig.Document;
            // DoUpgrade catches its own exceptions, so failures come back as entries in result
            // rather than as a thrown exception.
            DoUpgrade();
            return result;
        }

        private void DoUpgrade()
        {
            // success only turns false when assemblyBinding is missing or an exception reaches the
            // catch below; Failed entries added inside UpdateAttribute do not change it.
            var success = true;
            // adding webpages:Version key if doesn't exist or needs change and validating changes
            try
            {
                //Update webpages:Version  3.0.0.0
                if (!UpdateAttribute("value", "3.0.0.0", "/configuration/appSettings/add[@key=\"webpages:Version\" and @value=\"3.0.0.0\"]",
                    "/configuration/appSettings/add[@key=\"webpages:Version\" and @value=\"1.0.0.0\"]",
                    "/configuration/appSettings/add[@key=\"webpages:Version\"]"))
                {
                    // Reached when no path matched, so a new add element with the target value is
                    // appended. If appSettings itself is missing, Add throws and the catch below
                    // records a failure.
                    var appSettings = configDocument.XPathSelectElement("/configuration/appSettings");
                    appSettings.Add(new XElement("add",
                                          new XAttribute("key", "webpages:Version"),
                                          new XAttribute("value", "3.0.0.0")));
                }

                //Update assembly    System.Web.Helpers, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35
                if (!UpdateAttribute("assembly", "System.Web.Helpers, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35", "/configuration/system.web/compilation/assemblies/add[@assembly=\"System.Web.Helpers, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35\"]",
                    "/configuration/system.web/compilation/assemblies/add[@assembly=\"System.Web.Helpers, Version=1.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35\"]",
                    "/configuration/system.web/compilation/assemblies/add[contains(@assembly,\"System.Web.Helpers\") and contains(@assembly,\"PublicKeyToken=31BF3856AD364E35\")]"))
                {
                    var sysWeb = configDocument.XPathSelectElement("/configuration/system.web/compilation/assemblies");
                    sysWeb.Add(new XElement("add",
                        new XAttribute("assembly", "System.Web.Helpers, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35")));
                }

                //Update assembly    System.Web.Mvc, Version=5.2.2.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35
                if (!UpdateAttribute("assembly", "System.Web.Mvc, Version=5.2.2.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35", "/configuration/system.web/compilation/assemblies/add[@assembly=\"System.Web.Mvc, Version=5.2.2.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35\"]",
                    "/configuration/system.web/compilation/assemblies/add[@assembly=\"System.Web.Mvc, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35\"]",
                    "/configuration/system.web/compilation/assemblies/add[contains(@assembly,\"System.Web.Mvc\") and contains(@assembly,\"PublicKeyToken=31BF3856AD364E35\")]"))
                {
                    var sysWeb = configDocument.XPathSelectElement("/configuration/system.web/compilation/assemblies");
                    sysWeb.Add(new XElement("add",
                        new XAttribute("assembly", "System.Web.Mvc, Version=5.2.2.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35")));
                }

                //Update assembly    System.Web.WebPages, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35
                if (!UpdateAttribute("assembly", "System.Web.WebPages, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35", "/configuration/system.web/compilation/assemblies/add[@assembly=\"System.Web.WebPages, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35\"]",
                    "/configuration/system.web/compilation/assemblies/add[@assembly=\"System.Web.WebPages, Version=1.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35\"]",
                    "/configuration/system.web/compilation/assemblies/add[contains(@assembly,\"System.Web.WebPages\") and contains(@assembly,\"PublicKeyToken=31BF3856AD364E35\")]"))
                {
                    var sysWeb = configDocument.XPathSelectElement("/configuration/system.web/compilation/assemblies");
                    sysWeb.Add(new XElement("add",
                        new XAttribute("assembly", "System.Web.WebPages, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31BF3856AD364E35")));
                }

                //Update Runtime Assemblies .System.Web.Helper, System.Web.Mvc, System.Web.WebPages
                xmlNsManager = new XmlNamespaceManager(new NameTable());
                // The runtime elements live in the urn:schemas-microsoft-com:asm.v1 namespace, so
                // the XPath queries need a prefix mapped to it to match them.
                xmlNsManager.AddNamespace("abns", "urn:schemas-microsoft-com:asm.v1");
                xns = "urn:schemas-microsoft-com:asm.v1";
                // This XPath and those in UpdateRuntimeAssembly must be evaluated with
                // xmlNsManager, or the abns prefix cannot be resolved.
                runtimeAssemblies = configDocument.XPathSelectElement("/configuration/runtime/abns:assemblyBinding", xmlNsManager);
                if (runtimeAssemblies == null)
                {
                    // Without assemblyBinding there is nowhere to put redirects, so all three
                    // runtime updates are skipped; the earlier attribute changes remain in the
                    // document.
                    result.Add(UpgradeActivityResult(ActivityIndicator.Failed, "Could not find /configuration/runtime/assemblyBinding in the configuration file."));
                    success = false;
                }
                else
                {

                    //System.Web.Helpers, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35
                    UpdateRuntimeAssembly("Runtime Assembly System.Web.Helpers", @"/configuration/runtime/abns:assemblyBinding/abns:dependentAssembly
                                                            [
                                                            abns:assemblyIdentity[@name=""System.Web.Helpers"" and @publicKeyToken=""31bf3856ad364e35""] 
                                                            and 
                                                            abns:bindingRedirect
                                                            ]",
                                                        @"/configuration/runtime/abns:assemblyBinding/abns:dependentAssembly
                                                            [
                                                            abns:assemblyIdentity[@name=""System.Web.Helpers"" and @publicKeyToken=""31bf3856ad364e35""] 
                                                            and 
                                                            abns:bindingRedirect[@oldVersion=""1.0.0.0-3.0.0.0"" and @newVersion=""3.0.0.0""]
                                                            ]",
                                                        "System.Web.Helpers", "1.0.0.0-3.0.0.0", "3.0.0.0");

                    //System.Web.Mvc / 5.2.2.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35
                    UpdateRuntimeAssembly("Runtime Assembly System.Web.Mvc", @"/configuration/runtime/abns:assemblyBinding/abns:dependentAssembly
                                                            [
                                                            abns:assemblyIdentity[@name=""System.Web.Mvc"" and @publicKeyToken=""31bf3856ad364e35""] 
                                                            and 
                                                            abns:bindingRedirect
                                                            ]",
                                               @"/configuration/runtime/abns:assemblyBinding/abns:dependentAssembly
                                                            [
                                                            abns:assemblyIdentity[@name=""System.Web.Mvc"" and @publicKeyToken=""31bf3856ad364e35""] 
                                                            and 
                                                            abns:bindingRedirect[@oldVersion=""0.0.0.0-5.2.2.0"" and @newVersion=""5.2.2.0""]
                                                            ]",
                                               "System.Web.Mvc", "0.0.0.0-5.2.2.0", "5.2.2.0");

                    //System.Web.WebPages, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35
                    UpdateRuntimeAssembly("Runtime Assembly System.Web.WebPages", @"/configuration/runtime/abns:assemblyBinding/abns:dependentAssembly
                                                            [
                                                            abns:assemblyIdentity[@name=""System.Web.WebPages"" and @publicKeyToken=""31bf3856ad364e35""] 
                                                            and 
                                                            abns:bindingRedirect
                                                            ]",
                                                        @"/configuration/runtime/abns:assemblyBinding/abns:dependentAssembly
                                                            [
                                                            abns:assemblyIdentity[@name=""System.Web.WebPages"" and @publicKeyToken=""31bf3856ad364e35""] 
                                                            and 
                                                            abns:bindingRedirect[@oldVersion=""0.0.0.0-3.0.0.0"" and @newVersion=""3.0.0.0""]
                                                            ]",
                                                        "System.Web.WebPages", "0.0.0.0-3.0.0.0", "3.0.0.0");
                }
            }
            catch (Exception ex)
            {
                // Any exception stops the remaining steps, and changes made before it stay in the
                // document.
                result.Add(UpgradeActivityResult(ActivityIndicator.Failed, $"Exception occured.\nException details:\nMessage: {ex.Message}\nSource: {ex.Source}\nStack trace: {ex.StackTrace}"));
                success = false;
            }

            // The overall entry is always the last one added to result.
            if (success)
            {
                result.Add(UpgradeActivityResult(ActivityIndicator.Success, "Upgrade Successful."));
            }
            else
            {
                result.Add(UpgradeActivityResult(ActivityIndicator.Failed, "Upgrade Failed."));
            }
        }

        private void UpdateRuntimeAssembly(string description, string dependentAssemblyXPath, string upgradedXPath, string name, string newOldVersion, string newNewVersion)
        {
            // Copied to a list so the matches keep their indexes while duplicates are removed.
            var dependentAssemblies = configDocument.XPathSelectElements(dependentAssemblyXPath, xmlNsManager).ToList();
            if (dependentAssemblies.Any())
            {
                // we remove duplictes
                if (dependentAssemblies.Count() > 1)
                {
                    // remove duplicates
                    for (var i = 1; i < dependentAssemblies.Count(); i++)
                    {
                        // The first match in document order is kept, and every later one is
                        // removed, whatever versions they held.
                        dependentAssemblies[i].Remove();
                    }

                    result.Add(UpgradeActivityResult(ActivityIndicator.Warning, $"Duplicates were found and removed for {description}."));
                }

                // The check runs after duplicates are gone, so it can only find the one kept
                // element already at the target versions.
                if (!IsUpgraded(description, upgradedXPath))
                {
                    // Only the first bindingRedirect child of the kept element is changed.
                    var bindingRedirect = dependentAssemblies[0].XPathSelectElement("abns:bindingRedirect", xmlNsManager);
                    bindingRedirect.SetAttributeValue("oldVersion", newOldVersion);
                    bindingRedirect.SetAttributeValue("newVersion", newNewVersion);
                }
            }
            else
            {
                // With no existing entry, a new dependentAssembly holding identity and redirect is
                // built in the xns namespace and appended to assemblyBinding.
                runtimeAssemblies.Add(
                    new XElement(xns + "dependentAssembly",
                        new XElement(xns + "assemblyIdentity",
                            new XAttribute("name", name),
                            new XAttribute("publicKeyToken", "31bf3856ad364e35")
                        ),
                        new XElement(xns + "bindingRedirect",
                            new XAttribute("oldVersion", newOldVersion),
                            new XAttribute("newVersion", newNewVersion)
                        )
                    )
                );
            }
        }

        /// <summary>
        /// Returns true and logs a warning when elementXPath matches anywhere in the document; the
        /// caller then leaves the element as it is.
        /// </summary>
        bool IsUpgraded(string description, string elementXPath)
        {
            if (configDocument.XPathSelectElements(elementXPath, xmlNsManager).Any())
            {
                var logEntry = $"{description} nodes are already upgraded";
                result.Add(UpgradeActivityResult(ActivityIndicator.Warning, logEntry));
                return true;
            }
            return false;
        }


        bool UpdateAttribute(string attribute, string newValue, params string[] xPaths)
        {
            // first search
            var attributeElement = configDocument.XPathSelectElement(xPaths[0]);
            if (attributeElement != null)
            {
                // Finding the target value ends the search without touching the document.
                result.Add(UpgradeActivityResult(ActivityIndicator.Warning, "Element already upgraded: [" + xPaths[0] + "]."));
                return true;
            }
            // now if not found, on to searching in the skipped paths
            for (var i = 1; i < xPaths.Length; i++)
            {
                try
                {
                    attributeElement = configDocument.XPathSelectElement(xPaths[i]);
                    if (attributeElement == null)
                    {
                        // A miss is logged as a warning, and the next, broader path is tried.
                        result.Add(UpgradeActivityResult(ActivityIndicator.Warning, "Could not find " + xPaths[i] + " in the configuration file. "));
                        continue;
                    }
                    attributeElement.SetAttributeValue(attribute, newValue);
                    return true;

                }
                catch (Exception ex)
                {
                    // An exception stops the search at this path and returns false.
                    result.Add(UpgradeActivityResult(ActivityIndicator.Failed, string.Format("Could not Update Attribute {0} with value {1}, search xPath is: {2} in configuration file. Exception occured.\nException details:\nMessage: {3}\nSource: {4}\nStack trace: {5}", attribute, newValue, xPaths[i], ex.Message, ex.Source, ex.StackTrace)));
                    return false;                    
                }
            }
            return false;
        }

        /// <summary>
        /// Builds an activity for data version 1.36, stamped with the shared start time and with
        /// the current time as its end.
        /// </summary>
        UpgradeActivity UpgradeActivityResult(ActivityIndicator activityIndicator, string description)
        {
            return new UpgradeActivity(activityIndicator, 1.36, description)
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }
    }
}
