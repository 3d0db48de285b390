/*
 * Prepares a drug interaction dialog's model and records cancellations of DUR alerts. The
 * constructor keeps envState and builds its own DrugInteractionService from it, so the service and
 * the preference lookup use the same environment. When envState is null, both fall back to their
 * parameterless setup. GetDrugInteractionData must run on a model before the dialog uses it,
 * because it loads preferences and fills the reason choices. CancelDUR passes one item's
 * identifiers straight to the service's audit call.
 */
using System.Collections.Generic;
using System.ComponentModel;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Dialogs.DrugInteraction.Model;
using GalraNo.EMR.Dialogs.DrugInteraction.Service;
using GalraNo.EMR.Dialogs.DrugInteraction.View;

namespace GalraNo.EMR.Dialogs.DrugInteraction.Presenter
{
    public class DrugInteractionPresenter
    {
        private IDrugInteractionView _view;
        private readonly IDrugInteractionService _service;
        private dynamic _envState;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="view"></param>
        /// <param name="envState"></param>
        public DrugInteractionPresenter(IDrugInteractionView view, dynamic envState=null)
        {
            _view = view;
            _service = new DrugInteractionService(envState);
            _envState = envState;
        }

        private void Model_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
        }

        /// <summary>
        /// Getter
        /// </summary>
        /// <param name="model"></param>
        public void GetDrugInteractionData(IDrugInteractionModel model)
        {                     
            model.DIXPreferences = GetDurPreferences();         
            // Each call adds another handler, so loading the same model twice subscribes twice.
            model.PropertyChanged += Model_PropertyChanged;
            var reasonList= new List<string>();
            // The first reason entry is blank, placed ahead of the two fixed reasons.
            reasonList.Add(string.Empty);
            reasonList.Add("Will monitor");
            reasonList.Add("Previously noted");
            model.ReasonList = reasonList;
        }

        /// <summary>
        /// Save the audit 
        /// </summary>
        /// <param name="model"></param>
        public void CancelDUR(IDrugInteractionItemModel model)
        { 
            // The item's EntityName is passed as the service's medicationName argument. GcnSeqNo
            // goes through as the item's int.
            _service.CreateDURCancelAudit(model.CallerId, model.PersonId, model.EntityName, model.MedId, model.NdcId, model.GcnSeqNo, model.CreatedBy);
        }

        private DrugInteractionPreference GetDurPreferences()
        {
            // A non-null envState is passed on to MedicationDataBO. Without one, the default
            // constructor is used.
            MedicationDataBO medication = _envState != null ? new MedicationDataBO(_envState) : new MedicationDataBO();
            return medication.GetDIXPreference();
        }
    }
}
