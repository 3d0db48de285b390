/*
 * Builds the drug-to-drug interaction suppression list for one enterprise and practice and
 * persists the user's choices as suppress records of type 1. SelectMed loads the interactions for
 * the chosen med name ids, labels each by severity, marks those whose code matches a stored
 * record's DURId1, and places them in the shared model the view binds to. Save reads that model
 * back, deletes stored records for rows that are now unselected, then saves one record per
 * selected interaction code.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public class Drug2DrugDURPresenter
    {
        private IDrug2DrugDURView _view;
        private Drug2DrugDurModel _model;
        private ISuppressDURDataService _service;
        string _enterprise_id;
        string _practice_id;
        string _user_id;


        public Drug2DrugDURPresenter(IDrug2DrugDURView view, Drug2DrugDurModel model, ISuppressDURDataService service, string enterprise_id, string practice_id, string user_id)
        {
            _view = view;
            _model = model;
            _service = service;
            this._enterprise_id = enterprise_id;
            this._practice_id = practice_id;
            this._user_id = user_id;
        }

        public void SearchMeds(string searchstring)
        {
            Dictionary<int, string> lstmeds = _service.GetMedNames(searchstring);
            _view.MedNameLst = lstmeds;
        }

        /// <summary>
        /// The model's list is replaced only when the service returns interactions. On a null or
        /// empty result the model keeps whatever an earlier call set, and it is still handed to the
        /// view.
        /// </summary>
        public void SelectMed(List<int> medNameIdList)
        {
            // get suppress recs already in system
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 1);

            //get interactions for med
            IList<GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction> recs = _service.GetInteractionsbyMedNameID(medNameIdList);
           
            MySortableBindingList<Drug2DrugDUR> mylegacy = new MySortableBindingList<Drug2DrugDUR>();
            if (recs != null && recs.Count != 0)
            {
                foreach (GalraNo.EMR.Data.Medication.DrugInteraction.DrugInteraction rec in recs)
                {
                    Drug2DrugDUR rec2 = new Drug2DrugDUR();
                    rec2.di_code = rec.DrugInteractionCode;
                    rec2.di_desc = rec.Description;
                    rec2.sev_level = rec.Level;
                    // Severity text by level: 1 is Contraindicated, 2 Severe and 3 Moderate. Any
                    // other level, e.g. 0 or 4, becomes Undetermined.
                    if (rec.Level == 1)
                    {
                        rec2.sev_desc = "Contraindicated";
                    }
                    else if (rec.Level == 2)
                    {
                        rec2.sev_desc = "Severe";
                    }
                    else if (rec.Level == 3)
                    {
                        rec2.sev_desc = "Moderate";
                    }
                    else
                    {
                        rec2.sev_desc = "Undetermined";
                    }

                    //for this particular item check if it selected in the PractSuppressDur table
                    rec2.dur_select = false;
                    // A row counts as already suppressed when any stored type-1 record's DURId1
                    // equals the interaction code as a string; e.g. code 1234 matches DURId1
                    // "1234". Records with an empty DURId1 are skipped.
                    if (suppRecs != null)
                    { 
                        foreach(PractSuppressDUR srec in suppRecs)
                        {
                            if (!string.IsNullOrEmpty(srec.DURId1))
                            {
                                if (srec.DURId1==rec.DrugInteractionCode.ToString())
                                {
                                    rec2.dur_select = true;
                                    break;
                                }
                            }
                        }
                    }

                    mylegacy.Add(rec2);
                }

                _model.DurDrugInteractions = mylegacy;
            }
            _view.InteractionsData = _model;
        }

        public void Initialize()
        {
        }

        /// <summary>
        /// Depends on DurDrugInteractions having been set by SelectMed.
        /// </summary>
        public void Save()
        {
            IList<Drug2DrugDUR> driRecsCol = _model.DurDrugInteractions;
            IList<Drug2DrugDUR> lst = driRecsCol.Where(p => p.dur_select).ToList();

            //first check if any unselected elements of driRecsCol are already found in PractSuppressDUR table and delete them
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 1);
            // Codes of unselected rows are turned into strings so they compare directly with
            // DURId1. Stored records for interactions not currently shown are never deleted.
            IList<string> listDi = driRecsCol.Where(p => p.dur_select == false).Select(p => Convert.ToString(p.di_code)).ToList();
            if (suppRecs != null && suppRecs.Count > 0)
            {
                IList<PractSuppressDUR> recsToDelete = suppRecs.Where(pd => listDi.Contains(pd.DURId1)).ToList();                
                if (recsToDelete.Count > 0)
                {
                    _service.DeleteSuppressRecs(Convert.ToInt32(_user_id), recsToDelete);
                }
            }
            // Every selected row is saved, including rows that were already stored before the
            // dialog opened.
            foreach (Drug2DrugDUR row in lst)
            {
                //save to database
                _service.SaveDrug2DrugSuppressRec(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), row.di_code);
            }

            _view.ShowMessageToUser("Saved DUR Interactions to be suppressed");
        }
    }
}
