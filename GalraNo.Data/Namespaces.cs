// Namespaces of the database client that callers import and take no type from.
namespace GalraNo.Data.IPC { internal static class NamespaceMarker { } }
namespace GalraNo.Data.Data_Access.ACP { internal static class NamespaceMarker { } }
namespace GalraNo.Data.DataAccess { internal static class NamespaceMarker { } }
namespace GalraNo.Data.Interfaces.DataAccess.FinancialTransaction { internal static class NamespaceMarker { } }
namespace GalraNo.Data.DataAccessService { internal static class NamespaceMarker { } }
namespace GalraNo.Data.UI.Controls { internal static class NamespaceMarker { } }
