// Namespaces that files of this part name in a using directive but no built project declares.
// No type of them is used here, so each stands here empty to let those directives resolve.
namespace GalraNo.EMR.SignificantEvent { }
namespace GalraNo.EMR.BusinessLogic.Security { }
namespace GalraNo.EMR.Logging { }
namespace GalraNo.EMR.EventRegistration.ExternalInterfaces { }
namespace GalraNo.EMR.EventRegistration.ExternalInterfaces.PatientSummary { }
namespace GalraNo.EMR.ExamControl { }
namespace GalraNo.EMR.GlobalCache { }
namespace Helper.Contracts.Galrano.NextMD.Business.Common.Service.EHR.DTO { }
namespace GalraNo.EMR.SharedObjects { }
namespace GalraNo.Shared.Common { }
namespace GalraNo.Shared.Messaging { }
namespace GalraNo.Shared.PayerManagement { }
namespace GalraNo.Util.Patient { }
namespace GalraNo.Exchange.Client.Delegates { }
namespace GalraNo.EMR.BasicMapping.DataAccess { }
namespace GalraNo.EMR.EHSR.DataAccess { }
namespace GalraNo.EMR.CPReferral.Contracts { }
namespace GalraNo.Emr.ExternalMessageQueue.Client { }
namespace GalraNo.Emr.ExternalMessageQueue.Client.Delegates { }
namespace GalraNo.EMR.Utilities { }
namespace GalraNo.EMR.Prescriptions { }
namespace GalraNo.EMR.Prescriptions.Business { }
namespace GalraNo.EMR.PatientInfoControl.EHRAlerts { }
namespace GalraNo.EMR.PatientInfoControl.Extensions { }
namespace GalraNo.Epm.Components.Alerts.Rules { }
namespace Infragistics.Shared.Serialization { }
