// A namespace the import names (using) while taking nothing from it: one internal marker so that the
// using directive resolves.

namespace GalraNo.NextMD.Communications { internal static class NamespaceMarker { } }
