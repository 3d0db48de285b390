// Namespaces that callers import (using) while taking nothing from them: each holds one internal marker
// so that the using directive resolves. The NextMD half names the data layer GalraNo.NextMD.Data;
// it is declared once, in GalraNo.GaldaRel.Data.

namespace GalraNo.GaldaRel.Data { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Data.CommInterface { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Data.Common { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Data.NextMDDBConversion { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Data.PersistInterface { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Data { internal static class NamespaceMarker { } }
