// Namespaces that callers import (using) while taking nothing from them: each holds one internal
// marker so that the using directive resolves. Members go here once a caller is seen to use them.

namespace GalraNo.Hie.Discrete.Model.ExtensionMethods { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Discrete.Model.ModelUtils { internal static class NamespaceMarker { } }
