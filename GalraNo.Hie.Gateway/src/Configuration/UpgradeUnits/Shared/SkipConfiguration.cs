/*
 * Base for upgrade steps that edit the System configuration document in place and then pass the
 * start time to the abstract Result hook, whose list becomes the step's outcome. The document has
 * already been changed when Result is called, so a subclass only reports and never touches the
 * XML.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.Shared
{
    /// <summary>
    /// Base for steps that add a SkipConfiguration element set to "false" under the Audit, Content,
    /// Pix, Xds and GalraNo sections of the first Rhio. Subclasses supply only the recorded
    /// result.
    /// </summary>
    public abstract class SkipConfiguration : BaseUpgradeUnit
    {
        /// <summary>
        /// Each new element is appended as the last child of its section, in the fixed order Audit,
        /// Content, Pix, Xds, GalraNo. Each XPath query returns the first matching element in
        /// document order.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;

            var config = GetConfig(documents, VersionedDocumentType.System);

            var audit = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/Audit");
            audit.Add(new XElement("SkipConfiguration", "false"));

            var content = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/Content");
            content.Add(new XElement("SkipConfiguration", "false"));

            var pix = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/Pix");
            pix.Add(new XElement("SkipConfiguration", "false"));

            var xds = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/Xds");
            xds.Add(new XElement("SkipConfiguration", "false"));

            var galrano = config.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/GalraNo");
            galrano.Add(new XElement("SkipConfiguration", "false"));

            return Result(started);
        }

        /// <summary>
        /// Called once, after all five edits. The started value lets the subclass record when the
        /// step began.
        /// </summary>
        protected abstract List<UpgradeActivity> Result(DateTime started);
    }
}
