// Namespaces the installer's files import that declare no type of their own in this part.
namespace GalraNo.Interfaces.Installation.Configuration.Install { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Installation.Logging { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Installation.Common.Wmi { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Installation.Contracts.Configuration.Profiles { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Installation.Contracts.RosettaProfile { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Installation.UI.Validation.Upgrade { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Installation.Process.Upgrade { internal static class NamespaceMarker {} }
