/*
 * Parses the request XML and returns the text of the first Slot, in any namespace, whose name
 * contains PatientId, or an empty string if none.
 */
using GalraNo.Hie.Core.Extensions;
using System;
using System.Linq;
using System.Xml.Linq;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class XdsRegistryAuditProviderHelper
    {
        public static string GetPatientId(string adhocQueryRequest)
        {
            var doc = XDocument.Parse(adhocQueryRequest);
            // Case-sensitive substring match, so $XDSDocumentEntryPatientId qualifies; Value joins
            // all the slot's nested text.
            var patientId =
                doc.Descendants()
                    .FirstOrDefault(
                        e =>
                            e.Name.LocalName == "Slot" && e.Attribute("name") != null &&
                            !e.Attribute("name").Value.IsNullOrEmpty() && e.Attribute("name").Value.Contains("PatientId"));

            if (patientId != null)
                return patientId.Value;
            return string.Empty;
        }
    }
}
