// GalraNo.EMR.ESig: the name this library ships under (GalraNo.EMR.ESig.dll); BaseForm imports the namespace and
// takes nothing from it yet, so one internal marker lets the using directive resolve.
namespace GalraNo.EMR.ESig { internal static class NamespaceMarker { } }
