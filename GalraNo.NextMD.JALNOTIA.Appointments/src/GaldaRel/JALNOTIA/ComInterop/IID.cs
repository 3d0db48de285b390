/*
 * Collects string constants for COM interop: public interface identifiers, and internal assembly
 * file names grouped with fully qualified type and enum names.
 */
namespace GalraNo.GaldaRel.JALNOTIA.ComInterop
{
    public static class IID
    {
        /// <summary>
        /// The standard COM IDispatch interface identifier; INGCPatient uses it as its Guid, so
        /// that interface is reached through late-bound dispatch.
        /// </summary>
        public const string IDispatch                 = "00020400-0000-0000-C000-000000000046";

        /// <summary>
        /// Each assembly file name is grouped with type names. These are plain strings, so a
        /// renamed type or file is not caught at compile time.
        /// </summary>
        internal const string PersonLookupAssemblyName     = "GalraNo.Shared.PersonLookup.dll";
        internal const string PersonLookupPatientClassName = "GalraNo.Shared.PersonLookup.ZENREROPatient";

        internal const string JALNOTIAAssemblyName               = "GalraNo.GaldaRel.JALNOTIA.UI.dll";
        internal const string JALNOTIAEvalReqClassName           = "GalraNo.GaldaRel.JALNOTIA.Appointments.NgwebEvaluationRequestCollection";
        internal const string JALNOTIAServicesClassName          = "GalraNo.GaldaRel.JALNOTIA.UI.JALNOTIAServices";

        internal const string GaldaRelAssemblyName            = "GalraNo.GaldaRel.dll";
        internal const string ConfigurationOptionsClassName = "GalraNo.GaldaRel.ConfigurationOptionCollection";
        internal const string AppointMentStatusEnumName     = "GalraNo.GaldaRel.Appointments.AppointmentStatuses";

        internal const string BusinessModelAssembly         = "GalraNo.Epm.Components.BusinessModel.dll";
        internal const string BusinessModelClass            = "GalraNo.Epm.Components.BusinessModel.MITAREXBizModel";

        internal const string ImageControlAssembly          = "GalraNo.ImagingControl.dll";
        internal const string ImageControlClass             = "GalraNo.ImagingControl.NGImagingControl";

        // GalraNoCOM interfaces GUID
        public const string INGCUserAccessToken       = @"9b775037-a677-4d53-8dc9-680e9dd876e7";
        public const string IGaldaRelServices           = @"64e128f3-5734-4d83-97e0-4624149a1c5f";
    }
}
