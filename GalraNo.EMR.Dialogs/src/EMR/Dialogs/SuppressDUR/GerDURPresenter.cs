/*
 * Lists all geriatric precautions split by severity level, and persists the ones the user selects
 * as suppress records of type 12. Initialize must run first: it loads the precautions, marks those
 * whose code matches a stored record's DURId1, and puts them on the shared model for the view.
 * Save does not compare old and new selections. It deletes the type-12 records for the practice,
 * then writes one record per selected code from both level lists.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public class GerDURPresenter
    {
        IGerDURView _view;
        ISuppressDURDataService _service;
        GerDurModelCollection _model;
        string _enterprise_id;
        string _practice_id;
        string _user_id;

        public GerDURPresenter(IGerDURView view, GerDurModelCollection model, ISuppressDURDataService service, string enterprise_id, string practice_id, string user_id)
        {
            _view = view;
            _model = model;
            _service = service;
            this._enterprise_id = enterprise_id;
            this._practice_id = practice_id;
            this._user_id = user_id;
        }

        public void Save()
        {
            // Reads the lists Initialize set; the Where calls throw if those lists are null.
            IList<GerDURModel> driRecsCol = _model.GerDurLvl1Precautions;
            IList<GerDURModel> lst = driRecsCol.Where(g => g.geri_select).ToList();
            IList<GerDURModel> driRecsCol2 = _model.GerDurLvl2Precautions;
            IList<GerDURModel> lst2 = driRecsCol2.Where(g => g.geri_select).ToList();
            //union the lvl1 and lvl2 lists to save
            IList<GerDURModel> lst3 = lst.Union(lst2).ToList();
            //Since this will be a small list, no need to append unselected list

            //delete all the existing recs with dur_type=12 to start with - from practsuppressdur table
            _service.DeleteSuppressRecsbyType(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), 12);
            // Each selected code is saved once. With nothing selected, only the type-wide delete
            // above takes effect.
            foreach (var row in lst3)
            {
                //save to database
                _service.SaveGerSuppressRec(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), row.geri_code);
               
            }
            _view.ShowMessageToUser("Saved Geriatric Precautions to be suppressed");
        }

        /// <summary>
        /// Both lists are built fresh on each call but assigned to the model only when the service
        /// returns precautions. Otherwise the model keeps its earlier lists, and it is still handed
        /// to the view.
        /// </summary>
        public void Initialize()
        {
            //get suppress recs for dur type = 12, if any exist
            MySortableBindingList<GerDURModel> mylegacy = new MySortableBindingList<GerDURModel>();
            MySortableBindingList<GerDURModel> mylegacy2 = new MySortableBindingList<GerDURModel>();
          
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 12);
            IList<GeriatricPrecaution> recs =_service.GetGeriatricPrecautions();
            
            if (recs != null && recs.Count != 0)
            {
                foreach (GeriatricPrecaution rec in recs)
                {
                    GerDURModel rec2 = new GerDURModel();
                    rec2.geri_level = rec.SeverityLevel.ToString();
                    rec2.geri_card = rec.CardMark;
                    rec2.geri_cmnt = rec.Comment;
                    rec2.geri_desc = rec.Description;
                    rec2.geri_end = rec.EndMark;
                    rec2.geri_hep = rec.HepMark;
                    rec2.geri_neur = rec.NeurMark;
                    rec2.geri_pulm = rec.PulmMark;
                    rec2.geri_rnl = rec.RnlMark;
                    rec2.geri_code = rec.Code;
                    rec2.geri_select = false;
                    if (suppRecs != null && recs.Count >0)
                    {                     
                        // A precaution is selected when any stored type-12 record has a DURId1
                        // equal to its code as a string. Records with an empty DURId1 are skipped.
                        foreach(PractSuppressDUR srec in suppRecs)
                        {
                            if (!string.IsNullOrEmpty(srec.DURId1))
                            {
                                if (srec.DURId1 == rec.Code.ToString())
                                {
                                    rec2.geri_select = true;
                                    break;
                                }
                            }
                        }
                    }

                    // Level 1 goes to the first list and level 2 to the second. Precautions of any
                    // other level appear in neither list, so they can never be selected or saved
                    // here.
                    if (rec.SeverityLevel==1)
                    {
                        mylegacy.Add(rec2);
                    }
                    else if (rec.SeverityLevel == 2)
                    {
                        mylegacy2.Add(rec2);
                    }
                }
                _model.GerDurLvl1Precautions = mylegacy;
                _model.GerDurLvl2Precautions = mylegacy2;
            }
            _view.GerPrecautionsLevelData = _model;
        }
    }
}
