namespace GalraNo.NextMD.Managers { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Managers.Serialization { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Managers.EMR { internal static class NamespaceMarker { } }
