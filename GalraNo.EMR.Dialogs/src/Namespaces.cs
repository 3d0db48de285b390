// Namespaces that files of this part name in a using directive but no built project declares.
// No type of them is used here, so each stands here empty to let those directives resolve.
namespace GalraNo.Controls.Images { }
namespace GalraNo.EMR.Security.Inclusion { }
namespace GalraNo.EMR.Shared { }
namespace GalraNo.EMR.Dialogs.Erx { }
namespace GalraNo.Hie.Discrete.LanroVo.Driver { }
namespace GalraNo.EMR.Dialogs.ERx.Forms.MedPoint2 { }
namespace GalraNo.EMR.Data.Notes.NotesDb.Dal { }
namespace GalraNo.Hie.Discrete.UI.DrugProducts { }
namespace GalraNo.EMR.Data.StoredProcedure { }
namespace GalraNo.Controls.LookUp.Popup { }
namespace GalraNo.EMR.Data.Link { }
namespace GalraNo.EMR.Widget { }
namespace GalraNo.EMR.PatientInfo { }
namespace GalraNo.EMR.Data.Patient { }
namespace GalraNo.EMR.Dialogs.DrugInteraction.Models { }
namespace GalraNo.EMR.Generic.OPF { }
namespace GalraNo.EMR.Utilities { }
namespace GalraNo.EMR.Data.PatientModel.StoredProcedures { }
namespace GalraNo.ODBC { }
namespace GalraNo.Db { }
namespace GalraNo.General.LookUps { }
