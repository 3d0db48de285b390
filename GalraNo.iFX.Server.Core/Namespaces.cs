// Namespaces that the contracts import while taking nothing from them: each holds one internal
// marker so that the using directive resolves. Members go here once a caller is seen to use them.

namespace GalraNo.iFX.Generator { internal static class NamespaceMarker { } }
namespace GalraNo.iFX.Contract.Serializable { internal static class NamespaceMarker { } }

namespace GalraNo.iFX.Contract.Resources
{
    /// <summary>Named by callers through an alias (using Resources = GalraNo.iFX.Contract.Resources.Resources); no member is used.</summary>
    public static class Resources { }
}
