// Namespaces that ImmunizationManager imports and takes no type from, declared by no part: one internal marker each
// so that the using directive resolves.
namespace GalraNo.Rosetta.RosettaCoreInterfaces.Interface { internal static class NamespaceMarker { } }
