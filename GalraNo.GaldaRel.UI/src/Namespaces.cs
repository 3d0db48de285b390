// Namespaces the files import (using) while taking nothing from them, that no part declares: each holds
// one internal marker so that the using directive resolves.

namespace GalraNo.GaldaRel.Rules { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Output { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.MWF { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Input { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Controller { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.AutoRoute { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Certificates { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.ComServiceObjs { internal static class NamespaceMarker { } }
namespace GalraNo.Data.Connections { internal static class NamespaceMarker { } }
