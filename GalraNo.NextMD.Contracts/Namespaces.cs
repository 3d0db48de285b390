// Namespaces that callers import (using) while taking nothing from them: each holds one internal marker
// so that the using directive resolves. The NextMD half names the contracts GalraNo.NextMD.Contracts;
// they are declared once, in GalraNo.GaldaRel.Contracts.

namespace GalraNo.GaldaRel.Contracts { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Contracts.Serialization { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Contracts { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Enums { internal static class NamespaceMarker { } }
