// Namespaces of the lab layer that callers import and take no type from: each holds one internal marker so that
// the using directive resolves. Members go here once a caller is seen to use them.
namespace GalraNo.EMR.Lab.Interfaces { internal static class NamespaceMarker { } }
