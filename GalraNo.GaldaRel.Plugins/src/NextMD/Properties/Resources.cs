// The NextMD plug-ins' names: the part's one resource set (GalraNo.GaldaRel.Properties.Resources)
// under the NextMD half's names.

namespace GalraNo.NextMD.Properties
{
    using GaldaRelResources = GalraNo.GaldaRel.Properties.Resources;

    internal static class Resources
    {
        internal static string NameApptForwarder { get { return GaldaRelResources.NameApptForwarder; } }
        internal static string NameAutoUpdate { get { return GaldaRelResources.NameAutoUpdate; } }
        internal static string NameHeartBeat { get { return GaldaRelResources.NameHeartBeat; } }
        internal static string NamePHRBackFill { get { return GaldaRelResources.NamePHRBackFill; } }
        internal static string NameSyncAppointments { get { return GaldaRelResources.NameSyncAppointments; } }
        internal static string NextMDAutoEnrollment { get { return GaldaRelResources.GaldaRelAutoEnrollment; } }
    }
}
