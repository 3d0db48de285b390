using System;

namespace GalraNo.Hie.Xds.Core.ServiceLayer {
    /// <summary>
    /// This class provides the different codes used for associations
    /// </summary>
    /// <see href="https://wiki.ihe.net/index.php?title=Metadata_Vocabulary#Association_Types"/>
    public static class AssociationToTargetTypesVocabulary {
        /// <summary>
        /// This method translates an AssociationType enum into its respective value
        /// </summary>
        /// <param name="associationType">The enum that represent a XDS association type</param>
        /// <returns>A string with the property that maps the association type in the metadata registry</returns>
        public static string GetValue(AssociationToTargetType associationType) {
            // These URNs are what the registry stores for association types. They must stay
            // identical to those in the string overload below so that values round-trip.
            switch (associationType) {
                case AssociationToTargetType.Replace:
                    return "urn:ihe:iti:2007:AssociationType:RPLC";

                case AssociationToTargetType.Append:
                    return "urn:ihe:iti:2007:AssociationType:APND";

                case AssociationToTargetType.Transform:
                    return "urn:ihe:iti:2007:AssociationType:XFRM";

                case AssociationToTargetType.ReplaceTransform:
                    return "urn:ihe:iti:2007:AssociationType:XFRM_RPLC";

                case AssociationToTargetType.SnapShot:
                    // Snapshot and UpdateStatus come from the 2010 namespace and HasMember from
                    // the ebXML namespace, unlike the 2007 values above.
                    return "urn:ihe:iti:2010:AssociationType:IsSnapshotOf";

                case AssociationToTargetType.HasMember:
                    return "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember";

                case AssociationToTargetType.UpdateStatus:
                    return "urn:ihe:iti:2010:AssociationType:UpdateAvailabilityStatus";

                // An enum value with no case here throws a plain Exception, so every new member
                // needs a case in both overloads.
                default:
                    throw new Exception(string.Format("Unsupported AssociationToTargetType ('{0}')", associationType));
            }
        }

        /// <summary>
        /// This method translates an XDS Association type into its respective enum
        /// </summary>
        /// <param name="associationType">A string representation of the XDS association</param>
        /// <returns>An enumeration that represents the XDS name association</returns>
        public static AssociationToTargetType GetValue(string associationType) {
            // Matching is exact and case-sensitive; any other spelling, null or an empty string
            // reaches the default and throws.
            switch (associationType) {
                case "urn:ihe:iti:2007:AssociationType:RPLC":
                    return AssociationToTargetType.Replace;

                case "urn:ihe:iti:2007:AssociationType:APND":
                    return AssociationToTargetType.Append;

                case "urn:ihe:iti:2007:AssociationType:XFRM":
                    return AssociationToTargetType.Transform;

                case "urn:ihe:iti:2007:AssociationType:XFRM_RPLC":
                    return AssociationToTargetType.ReplaceTransform;

                case "urn:ihe:iti:2010:AssociationType:IsSnapshotOf":
                    return AssociationToTargetType.SnapShot;

                case "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember":
                    return AssociationToTargetType.HasMember;

                case "urn:ihe:iti:2010:AssociationType:UpdateAvailabilityStatus":
                    return AssociationToTargetType.UpdateStatus;

                // The message includes the rejected input so unsupported registry values can be
                // identified from logs.
                default:
                    throw new Exception(string.Format("Unsupported AssociationToTargetType ('{0}')", associationType));
            }
        }
    }
}
