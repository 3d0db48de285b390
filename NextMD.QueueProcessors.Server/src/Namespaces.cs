// Namespaces that the plug-ins import (using) while taking nothing from them: each holds one internal marker
// so that the using directive resolves.

namespace GalraNo.GaldaRel.Children { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Messages.GaldaRelStaticLibrary { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Patients { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Security { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Client.Plugins { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Core.Audit { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Demographics { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Engines.ClientEngines { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.FootHold.Data { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Types { internal static class NamespaceMarker { } }
