// Namespaces that callers import and whose types are not written yet (see the report).
namespace GalraNo.Interfaces.Common.Audit { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Common.Remoting.UI { internal static class NamespaceMarker {} }
namespace GalraNo.Interfaces.Common.WorkflowNotification { internal static class NamespaceMarker {} }
