/*
 * Holds one classification's four strings as a mutable struct, copied on assignment; a default
 * instance has all four null.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    internal struct XdsClassificationInfo
    {
        public string Id;

        public string ClassificationScheme;

        public string ClassifiedObject;

        public string NodeRepresentation;
    }
}
