// Namespaces the files name in a using and whose types the program does not need (no file declares them).
namespace GalraNo.Interfaces.QueueManager.Data.Model { internal static class NamespaceMarker { } }
namespace GalraNo.Interfaces.QueueManager.Database.Query.Criteria { internal static class NamespaceMarker { } }
namespace GalraNo.Interfaces.QueueManager.UI.Query { internal static class NamespaceMarker { } }
namespace GalraNo.Interfaces.QueueManager.BatchProcessing.Processing { internal static class NamespaceMarker { } }
