// Namespaces that the plug-in's files import (using) while taking nothing from them: each holds one
// internal marker so that the using directive resolves.

namespace GalraNo.MD.EMR.ExternalReferences { internal static class NamespaceMarker { } }
namespace GalraNo.MD.EMR.ExternalReferences.SureScripts { internal static class NamespaceMarker { } }
namespace GalraNo.SureScripts.Plugins.Retail { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Contracts.EMRDataModel { internal static class NamespaceMarker { } }
namespace SureScriptsERX.CCRAgent { internal static class NamespaceMarker { } }
