// Namespaces that callers import (using) while taking nothing from them: each holds one internal marker
// so that the using directive resolves. The NextMD half names these GalraNo.NextMD.*; they are declared
// once, in GalraNo.GaldaRel.*.

namespace GalraNo.GaldaRel { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Practice { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Attributes { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Engines { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Appointments { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Beta { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Clinic { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Communication { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Communications { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Documents { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Guardian { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.HealthCo.ClaimsLib { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.HealthCo.DemographicsLib { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.HealthCo.EligibilityLib { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.HealthCo.InsuranceCompanyLib { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Interfaces.ConversionEngine { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Interfaces.ConversionEngine.Patients { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Medications { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.PHR { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.RoutingEngine { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.SQLDB { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Utilities { internal static class NamespaceMarker { } }
namespace GalraNo.GaldaRel.Versioning { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Attributes { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Engines { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Documents { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.PHR { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.IOLib { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.SDK { internal static class NamespaceMarker { } }
namespace GalraNo.NextMD.Appointments { internal static class NamespaceMarker { } }
