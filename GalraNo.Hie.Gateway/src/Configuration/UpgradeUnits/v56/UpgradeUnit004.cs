/*
 * Sets a logVerbose="false" attribute on every element named Logger below the configuration root
 * and returns one success activity per element, versioned 0.81. Any exception during the walk ends
 * it and appends a single failure activity after whatever successes were already logged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v56
{
    [UpgradeAttribute("5.6.5", .8, "5.6.5", .81, Description = "Added log verbosity configuration")]
    public class UpgradeUnit004 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            var config = GetConfig(documents);
            // Captured once, so every activity in this run shares the same DateStarted and only
            // DateEnded differs.
            var start = DateTime.Now;
            var upgradeLog = new List<UpgradeActivity>();
            try
            {
                //We are interested in the logger node.
                var nodes = config.Document.Root.Descendants().
                    Where(node => node.Name == "Logger").ToList();

                var count = 0;

                //We need to add log verbose attribute to logger
                foreach (var node in nodes)
                {
                    // SetAttributeValue replaces any existing logVerbose value rather than adding
                    // a second attribute.
                    node.SetAttributeValue("logVerbose", "false");
                    // Uses the count before incrementing, so four Logger nodes report 0, 25, 50
                    // and 75. With no nodes the loop never runs, no division happens and an empty
                    // log is returned.
                    progressReporter.ReportProgress(100 * count++ / nodes.Count);
                    upgradeLog.Add(new UpgradeActivity(ActivityIndicator.Success, 0.81,
                        String.Concat("Added logVerbose attribute to logger Config of ", node.Parent.Name))
                    { DateStarted = start, DateEnded = DateTime.Now });
                }
            }
            catch (Exception ex)
            {
                upgradeLog.Add(new UpgradeActivity(ActivityIndicator.Failure, 0.81,
                      "An error ocurred while adding logVerboseAttribute to logger : Error: '{0}'".FormatStr(ex.Message))
                { DateStarted = start, DateEnded = DateTime.Now });
            }
            return upgradeLog;
        }
    }
}
