// Namespaces that callers import (using) while taking nothing from them that this library could yet
// identify: each holds one internal marker so that the using directive resolves.

namespace GalraNo.GaldaRel.Core { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Common { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Definitions { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Engines { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Guardian { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Security { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Session { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Transactions { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Core.Utilities { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Core.Comparer { internal static class NamespaceMarker { } }
