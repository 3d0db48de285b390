// Namespaces that the agents' files import and take nothing from: an internal marker lets each using resolve.
namespace GalraNo.Interfaces.XAgent { internal static class NamespaceMarker { } }
namespace GalraNo.Data.Databases.Generic { internal static class NamespaceMarker { } }
