/*
 * Removes the system.web.extensions sectionGroup declaration from configSections in the Web
 * configuration and reports one informational activity.
 */
using System;
using System.Collections.Generic;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.2", 1.00, "5.7.2", 1.01,
        Description = "Removal of few sections(scriptResourceHandler, webServices, jsonSerialization, profileService, authenticationService, roleService) from web.config as it is not required for .NET 4.0 framework.")]
    public class UpgradeUnit024 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.Web);

            // The name predicate matches the group by its name attribute. Only the first match is
            // returned.
            var systemConfigObj =
                config.Document.XPathSelectElement("/configuration/configSections/sectionGroup[@name='system.web.extensions']");

            // When the group is already absent nothing changes, and the same success activity is
            // still returned, so a repeated run reports success too.
            if (systemConfigObj != null)
            {
                // Remove detaches the whole group from its parent, including every section
                // declared inside it.
                systemConfigObj.Remove();
            }

            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 1.01, "5.7.2", 
                "The following sections (scriptResourceHandler, webServices, jsonSerialization, profileService, authenticationService, roleService) has been successfully removed from web.config.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
