// Written from its callers (part 186): no file of the part holds this class. RVC makes a simple field
// element "w:fldSimple" in the namespace UT.D: the w prefix and the element are WordprocessingML's, so D is
// that namespace, taken from the Open XML SDK's own simple field element rather than written out.
namespace A
{
    internal static class UT
    {
        public static readonly string D = new DocumentFormat.OpenXml.Wordprocessing.SimpleField().NamespaceUri;
    }
}
