namespace GalraNo.Interfaces.Common
{
    using System;

    /// <summary>
    /// Sorts a holding-tank message by its type text (intrf_queue type column).
    /// No source in the repo gives the engine's own table of type names; the
    /// rules below are new: a type belongs to a family when its name holds the
    /// family's word (case ignored). The one type the sources show for labs is
    /// "LabResults"; "Document" is shown for documents.
    /// </summary>
    public static class MessageTypeHelper
    {
        private static bool Has(string type, string word)
        {
            return !string.IsNullOrEmpty(type) && type.IndexOf(word, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        public static bool IsLabType(string type) { return Has(type, "Lab"); }

        public static bool IsHieDocumentType(string type) { return Has(type, "Hie") && Has(type, "Document"); }

        public static bool IsEPMDocumentType(string type) { return Has(type, "EPM") && Has(type, "Document"); }

        public static bool IsDocumentType(string type)
        {
            return Has(type, "Document") && !IsHieDocumentType(type) && !IsEPMDocumentType(type);
        }

        public static bool IsAllergyType(string type) { return Has(type, "Allerg"); }

        public static bool IsImmunizationType(string type) { return Has(type, "Immuniz"); }

        public static bool IsMedicationType(string type) { return Has(type, "Medication"); }

        public static bool IsVitalSignsType(string type) { return Has(type, "Vital"); }

        public static bool IsCardiacDevicesType(string type) { return Has(type, "Cardiac"); }

        public static bool IsEquipmentTemplateDataType(string type) { return Has(type, "Equipment"); }

        public static bool IsLongitudinalType(string type) { return Has(type, "Longitudinal"); }
    }
}

namespace GalraNo.Interfaces.RosettaMgr
{
    using System;

    /// <summary>
    /// Agent option yes/no text. The engine's tests (064 TestHL7ImportAgents,
    /// TestUtilBLL) set these options to "Yes" / "No".
    /// </summary>
    public static class RosettaBoolean
    {
        public const string TrueString = "Yes";
        public const string FalseString = "No";

        public static bool Parse(string value)
        {
            return string.Equals(value, TrueString, StringComparison.OrdinalIgnoreCase)
                || string.Equals(value, bool.TrueString, StringComparison.OrdinalIgnoreCase);
        }
    }
}
