namespace GalraNo.PatientPortal.Contract
{
    /// <summary>The XML namespace of the portal's data contracts, as the contracts name it.</summary>
    public static class NgPpConstants
    {
        public const string CONTRACT_NAMESPACE = "http://www.galrano.com/PatientPortal";
    }

    /// <summary>The XML namespace of the portal's data contracts, under the other name the contracts use.</summary>
    public static class Contracts
    {
        public const string NameSpace = NgPpConstants.CONTRACT_NAMESPACE;
    }
}

// Contract namespaces that files import while taking nothing from them: each holds one internal marker
// so that the using directive resolves.
namespace GalraNo.PatientPortal.Contract.BaseTypes { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.Entities { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.ServiceEndpoints { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.ServiceContracts { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.NotificationPreferences { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.Patient { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.ClaimEncounter { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.DataExchangeMaster { internal static class NamespaceMarker { } }
namespace GalraNo.PatientPortal.Contract.PatientChart.ChartRenderer { internal static class NamespaceMarker { } }
