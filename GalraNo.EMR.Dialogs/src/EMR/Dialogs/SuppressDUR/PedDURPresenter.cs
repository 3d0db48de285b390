using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    /// <summary>
    /// Presenter for pediatric precautions, stored as suppress records of the pediatric DUR type keyed by
    /// precaution code (the same layout as the geriatric presenter, with three severity levels).
    /// </summary>
    public class PedDURPresenter
    {
        IPedDURView _view;
        ISuppressDURDataService _service;
        PedDurModelCollection _model;
        string _enterprise_id;
        string _practice_id;
        string _user_id;

        public PedDURPresenter(IPedDURView view, PedDurModelCollection model, ISuppressDURDataService service, string enterprise_id, string practice_id, string user_id)
        {
            _view = view;
            _model = model;
            _service = service;
            this._enterprise_id = enterprise_id;
            this._practice_id = practice_id;
            this._user_id = user_id;
        }

        /// <summary>
        /// Save replaces all of them: every pediatric record is deleted first, then the ticked codes are written.
        /// </summary>
        public void Save()
        {
            IList<PedDURModel> lst = _model.PedDurLvl1Precautions.Where(p => p.pedi_select)
                .Union(_model.PedDurLvl2Precautions.Where(p => p.pedi_select))
                .Union(_model.PedDurLvl3Precautions.Where(p => p.pedi_select)).ToList();

            _service.DeleteSuppressRecsbyType(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), (int)DrugInteractionProblem.eProblemEventType.Pediatric);
            foreach (var row in lst)
            {
                _service.SavePedSuppressRec(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), row.pedi_code);
            }
            _view.ShowMessageToUser("Saved Pediatric Precautions to be suppressed");
        }

        /// <summary>
        /// Loads every precaution, ticking the ones whose code is already stored, into the list of its severity level.
        /// </summary>
        public void Initialize()
        {
            MySortableBindingList<PedDURModel> lvl1 = new MySortableBindingList<PedDURModel>();
            MySortableBindingList<PedDURModel> lvl2 = new MySortableBindingList<PedDURModel>();
            MySortableBindingList<PedDURModel> lvl3 = new MySortableBindingList<PedDURModel>();

            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, (int)DrugInteractionProblem.eProblemEventType.Pediatric);
            IList<PediatricPrecaution> recs = _service.GetPediatricPrecautions();

            if (recs != null && recs.Count != 0)
            {
                foreach (PediatricPrecaution rec in recs)
                {
                    PedDURModel rec2 = new PedDURModel();
                    rec2.pedi_level = rec.SeverityLevel.ToString();
                    rec2.pedi_desc = rec.Description;
                    rec2.pedi_cmnt = rec.Comment;
                    rec2.pedi_minage = rec.MinAge;
                    rec2.pedi_maxage = rec.MaxAge;
                    rec2.pedi_code = rec.Code;
                    rec2.pedi_select = suppRecs != null && suppRecs.Any(s => !string.IsNullOrEmpty(s.DURId1) && s.DURId1 == rec.Code.ToString());

                    if (rec.SeverityLevel == 1)
                        lvl1.Add(rec2);
                    else if (rec.SeverityLevel == 2)
                        lvl2.Add(rec2);
                    else if (rec.SeverityLevel == 3)
                        lvl3.Add(rec2);
                }
                _model.PedDurLvl1Precautions = lvl1;
                _model.PedDurLvl2Precautions = lvl2;
                _model.PedDurLvl3Precautions = lvl3;
            }
            _view.PedPrecautionsLevelData = _model;
        }
    }
}
