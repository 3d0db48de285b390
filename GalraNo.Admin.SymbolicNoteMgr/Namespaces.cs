// GalraNo.Admin.SymbolicNoteMgr: 083 imports it and takes nothing from it yet; one internal marker lets the
// using directive resolve. Members go here once a caller is seen to use them.
namespace GalraNo.Admin.SymbolicNoteMgr { internal static class NamespaceMarker { } }
