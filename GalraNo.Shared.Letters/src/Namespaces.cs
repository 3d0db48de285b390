// Namespaces that the letters files import (using) and take no type from: each holds one internal
// marker so that the using directive resolves.
namespace GalraNo.Letters.DTO { internal static class NamespaceMarker { } }
namespace GalraNo.Shared.Letters.Repository { internal static class NamespaceMarker { } }
namespace GalraNo.Shared.Letters.Operations { internal static class NamespaceMarker { } }
namespace GalraNo.Utilities { internal static class NamespaceMarker { } }
namespace GalraNo.Epm.Security { internal static class NamespaceMarker { } }
namespace GalraNo.Epm.Security.Domains { internal static class NamespaceMarker { } }
namespace GalraNo.Epm.ApplicationLog.Enums { internal static class NamespaceMarker { } }
