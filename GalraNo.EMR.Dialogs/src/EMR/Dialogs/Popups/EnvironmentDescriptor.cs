/*
 * Holds a set of context identifiers and the current patient as settable properties with no logic,
 * so the code that builds it must fill each value.
 */
using System.Windows.Forms;
using GalraNo.Controls.LookUp.Popup;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Link;
using GalraNo.EMR.Security;
using GalraNo.EMR.Widget;
using GalraNo.EMR.PatientInfo;
using static GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteractionProblem;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Data.Patient;
using GalraNo.EMR.Dialogs.DrugInteraction.Models;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class EnvironmentDescriptor
    {
        /// <summary>
        /// String identifiers left unset stay null, since nothing here assigns defaults.
        /// </summary>
        public string PracticeId { get; set; }
        public string EnterpriseId { get; set; }
        public string LocationId { get; set; }
        public string ProviderId { get; set; }
        public string UserId { get; set; }
        public string PersonId { get; set; }
        public eCallerID CallerId { get; set; }
        /// <summary>
        /// Stays false unless set.
        /// </summary>
        public bool IsEnterpriseChart { get; set; }
        public Patient CurrentPatient { get; set; }
    }
}
