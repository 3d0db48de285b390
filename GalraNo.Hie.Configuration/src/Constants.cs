namespace GalraNo.Hie.Configuration
{
    public static class Constants
    {
        /// <summary>The appSettings key that lists (comma-separated GUIDs) the cross-branch upgrade units already run.</summary>
        public const string CrossBranchUnitsExecutedKey = "CrossBranchUnitsExecuted";
    }
}

namespace GalraNo.Hie.Configuration.XmlWrappers { internal static class NamespaceMarker { } }
namespace GalraNo.Hie.Configuration.AppUpdates { internal static class NamespaceMarker { } }
