// Namespaces of the option dialogs that callers import; their types are not written yet (see report).
namespace GalraNo.Interfaces.RosettaMgr.IDOptions.WinForms.Entry { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.RosettaMgr.PollingOptions { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.RosettaMgr.PollingDevice { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.RosettaMgr.OptionGroup { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.RosettaMgr.Exporting.Gui { internal static class NamespaceMarker {} }
