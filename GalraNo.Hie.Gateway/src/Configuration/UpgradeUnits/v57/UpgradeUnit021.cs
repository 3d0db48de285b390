/*
 * Renames the logger's FilePath element in the System configuration to Directory and keeps only
 * the directory part of its value. A missing FilePath yields a single warning activity and leaves
 * the document unchanged.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.6.6", 0.97, "5.6.6", 0.98,
        Description = "Changing logger configuration from file path to directory path.")]
    public class UpgradeUnit021 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            var config = GetConfig(documents, VersionedDocumentType.System);
            var fileElement = config.Document.XPathSelectElement("/HieConfiguration/Logger/FilePath");
            if (fileElement == null)
            {
                return new List<UpgradeActivity>
                {
                    new UpgradeActivity(ActivityIndicator.Warning, 0.98, "5.6.6",
                        "Failed to upgrade logger configuration: The FilePath configuration element was missing.")
                    {
                        DateStarted = started,
                        DateEnded = DateTime.Now
                    }
                };
            }
            // Renaming keeps the element in place with its attributes and position; only the name
            // and then the text change.
            fileElement.Name = "Directory";
            // Path.GetDirectoryName drops the file name, so C:\Logs\gateway.log becomes C:\Logs.
            // It returns null for a root such as C:\, and that is stored as an empty string.
            fileElement.Value = Path.GetDirectoryName(fileElement.Value) ?? string.Empty;

            return new List<UpgradeActivity>
            {
                new UpgradeActivity(ActivityIndicator.Informational, 0.98, "5.6.6",
                                    "Logger configuration upgrade to directory path successful.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                }
            };
        }
    }
}
