// Written from its callers (part 186): no file of the part holds this class. The Word document's store of
// VML shape types (v:shapetype): B registers the shape types that stand directly under a picture or
// group ("preload shape types"; a group's own are registered before its members are converted); C finds
// the shape type that a shape names in its type attribute ("#id", or the element whose type attribute it
// is); ResetGlobals empties the store when the document starts a new read.
namespace A
{
    using System;
    using System.Collections.Generic;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Vml;

    internal class CQC
    {
        private readonly Dictionary<string, Shapetype> shapeTypes = new Dictionary<string, Shapetype>(StringComparer.Ordinal);

        public void B(OpenXmlElement element)
        {
            if (element == null)
            {
                return;
            }
            foreach (Shapetype shapeType in element.Elements<Shapetype>())
            {
                if (shapeType.Id != null && shapeType.Id.Value != null)
                {
                    shapeTypes[shapeType.Id.Value] = shapeType;
                }
            }
        }

        public Shapetype C(string type)
        {
            if (string.IsNullOrEmpty(type))
            {
                return null;
            }
            string id = type.StartsWith("#", StringComparison.Ordinal) ? type.Substring(1) : type;
            Shapetype shapeType;
            return shapeTypes.TryGetValue(id, out shapeType) ? shapeType : null;
        }

        public Shapetype C(OpenXmlElement element)
        {
            if (element == null)
            {
                return null;
            }
            foreach (OpenXmlAttribute attribute in element.GetAttributes())
            {
                if (attribute.LocalName == "type" && string.IsNullOrEmpty(attribute.NamespaceUri))
                {
                    return C(attribute.Value);
                }
            }
            return null;
        }

        public void ResetGlobals()
        {
            shapeTypes.Clear();
        }
    }
}
