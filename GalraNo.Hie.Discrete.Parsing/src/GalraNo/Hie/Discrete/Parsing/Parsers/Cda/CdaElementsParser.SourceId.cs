/*
 * Copies an HL7 entity's id onto a target entity's Id, joining root and extension with a caret.
 */
using System;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    abstract partial class CdaElementsParser
    {
        protected void AssignSourceId(dynamic hl7Entity, dynamic ngEntity)
        {
            GalraNo.Core.Logging.Logger.Trace("AssignSourceId");
            // Leaves ngEntity.Id untouched when the id is absent, has a nullFlavor, or lacks a
            // non-empty root.
            if (!hl7Entity.Hasid()
                || hl7Entity.id.HasnullFlavor()
                || !hl7Entity.id.Hasroot()
                || String.IsNullOrEmpty(hl7Entity.id.root.Value)) {
                return;
            }
            ngEntity.Id = hl7Entity.id.root.Value;
            // Root "1.2.3" with extension "A7" gives "1.2.3^A7"; an empty or missing extension
            // keeps the root alone.
            if (hl7Entity.id.Hasextension() && !String.IsNullOrEmpty(hl7Entity.id.extension.Value)) {
                ngEntity.Id += String.Format("^{0}", hl7Entity.id.extension.Value);
            }
        }
    }
}
