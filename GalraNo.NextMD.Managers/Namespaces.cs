namespace GalraNo.NextMD.Managers { internal static class NamespaceMarker { } }
