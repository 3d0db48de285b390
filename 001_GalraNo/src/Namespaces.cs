// The Rosetta engine's data-model namespace, which the agent enum's file imports and takes nothing from;
// the engine itself (GalraNo.Interfaces.DataModel) is not built yet. An internal marker lets the using resolve.
namespace GalraNo.Interfaces.DataModel { internal static class NamespaceMarker { } }
