/*
 * Builds the drug-to-allergy suppression lists for one enterprise and practice, and writes the
 * user's choices back through ISuppressDURDataService as suppress records of type 2. SearchMeds
 * fills the view's med-name lookup. SelectMed turns the chosen med name ids into hicl seqnos,
 * expands each allergy interaction record into candidate entries, marks the ones already stored as
 * suppressed, and hands a level-1 and a level-2 list to the view through the shared _model. Save
 * reads those same model lists back, so SelectMed must run before it. Save first deletes stored
 * records whose entries are now unselected, then saves every selected entry once per hicl seqno.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public class Drug2AllergyDURPresenter
    {
        private IDrug2AllergyDURView _view;
        private Drug2AllergyModel _model;
        private ISuppressDURDataService _service;
        /// <summary>
        /// These three ids scope every service call. _user_id goes through Convert.ToInt32 in Save,
        /// so a non-numeric value there throws a FormatException.
        /// </summary>
        string _enterprise_id;
        string _practice_id;
        string _user_id;

        public Drug2AllergyDURPresenter(IDrug2AllergyDURView view, Drug2AllergyModel model, ISuppressDURDataService service, string enterprise_id, string practice_id, string user_id)
        {
            _view = view;
            _model = model;
            _service = service;
            this._enterprise_id = enterprise_id;
            this._practice_id = practice_id;
            this._user_id = user_id;
        }

        /// <summary>
        /// Passes the search text straight to the service and replaces the view's whole med-name
        /// dictionary, keyed by med name id, with the result.
        /// </summary>
        public void SearchMeds(string searchstring)
        {
            Dictionary<int, string> lstmeds = _service.GetMedNames(searchstring);               
            _view.MedNameLst = lstmeds;           
        }

        /// <summary>
        /// Each call rebuilds allergyList from nothing, so entries from an earlier selection do not
        /// carry over into the new model lists.
        /// </summary>
        public void SelectMed(List<int> medNameIdList)
        {
            // get suppress recs already in system
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 2);
            //get allergies for med
            IList<int> hicl = _service.GetHiclSeqfromMedNameIds(medNameIdList);
            // allergyList accumulates entries across all hicl seqnos. Each entry's hicl_seqnoLst
            // records every hicl seqno that reached it, and Save uses that list to write one
            // record per seqno.
            List<Drug2AllergyDUR> allergyList = new List<Drug2AllergyDUR>();

            foreach (int val in hicl)
            {
                // A null or empty result for a seqno adds nothing and the loop moves on to the
                // next seqno.
                IList<DAM> recs2 = _service.GetAllergyInteractionsbyHiclSeqno(val);
                if (recs2 != null && recs2.Count != 0)
                {
                    // Each DAM record yields four candidates built the same way: HIC_Seqn and
                    // RootHIC_Seqn as type 1, AllergyGroup as type 2 and CrossSensitivity as type
                    // 3. The same type number also picks the GetAllergyDesc lookup.
                    foreach (DAM rec in recs2)
                    {
                        //level 1 detail
                        Drug2AllergyDUR da = new Drug2AllergyDUR();
                        da.hicl_seqnoLst = new List<int>();
                        da.allergy_id = rec.HIC_Seqn.ToString();
                        da.allergy_type = 1;
                        // Linear search for an entry already in the list that compares equal to
                        // the candidate with ==; the first hit wins.
                        int exists1 = -1;
                        if (allergyList.Count > 0)
                        {
                            for (int i = 0; i < allergyList.Count; i++)
                            {
                                if (allergyList[i] == da)
                                {
                                    exists1 = i;
                                    break;
                                }
                            }
                        }
                        // A matching entry only gains this hicl seqno. Contains keeps the seqno
                        // from being listed twice when several DAM records of one seqno lead to
                        // the same entry; e.g. seqno 50 reaching one entry through two records
                        // leaves hicl_seqnoLst as [50].
                        if (exists1 >= 0)
                        {
                            if (!allergyList[exists1].hicl_seqnoLst.Contains(val))
                            {
                                allergyList[exists1].hicl_seqnoLst.Add(val);
                            }
                        }
                        else
                        {
                            // New entries start unselected and marked as allergy rather than
                            // intolerance; the stored suppress records checked below may set both
                            // flags. The description is fetched once per new entry, not on every
                            // match.
                            da.hicl_seqnoLst.Add(val);
                            da.intolerance_ind = false;
                            da.dur_select = false;
                            da.allergy_desc = _service.GetAllergyDesc(da.allergy_id, 1);    
                            allergyList.Add(da);
                        }

                        //level 2 detail
                        Drug2AllergyDUR da2 = new Drug2AllergyDUR();
                        da2.hicl_seqnoLst = new List<int>();
                        da2.allergy_id = rec.RootHIC_Seqn.ToString();
                        da2.allergy_type = 1;
                        int exists2 = -1;
                        if (allergyList.Count > 0)
                        {
                            for (int i = 0; i < allergyList.Count; i++)
                            {
                                if (allergyList[i] == da2)
                                {
                                    exists2 = i;
                                    break;
                                }
                            }
                        }
                        if (exists2 >= 0)
                        {
                            if (!allergyList[exists2].hicl_seqnoLst.Contains(val))
                            {
                                allergyList[exists2].hicl_seqnoLst.Add(val);
                            }
                        }
                        else
                        {
                            da2.hicl_seqnoLst.Add(val);
                            da2.intolerance_ind = false;
                            da2.dur_select = false;
                            da2.allergy_desc = _service.GetAllergyDesc(da2.allergy_id, 1);
                            allergyList.Add(da2);
                        }

                        //level 3 detail
                        Drug2AllergyDUR da3 = new Drug2AllergyDUR();
                        da3.hicl_seqnoLst = new List<int>();
                        da3.allergy_id = rec.AllergyGroup.ToString();
                        da3.allergy_type = 2;
                        int exists3 = -1;
                        if (allergyList.Count > 0)
                        {
                            for (int i = 0; i < allergyList.Count; i++)
                            {
                                if (allergyList[i] == da3)
                                {
                                    exists3 = i;
                                    break;
                                }
                            }
                        }
                        if (exists3 >= 0)
                        {
                            if (!allergyList[exists3].hicl_seqnoLst.Contains(val))
                            {
                                allergyList[exists3].hicl_seqnoLst.Add(val);
                            }
                        }
                        else
                        {
                            da3.hicl_seqnoLst.Add(val);
                            da3.intolerance_ind = false;
                            da3.dur_select = false;
                            da3.allergy_desc = _service.GetAllergyDesc(da3.allergy_id, 2);
                            allergyList.Add(da3);
                        }

                        //level 4 detail
                        Drug2AllergyDUR da4 = new Drug2AllergyDUR();
                        da4.hicl_seqnoLst = new List<int>();
                        da4.allergy_id = rec.CrossSensitivity.ToString();
                        // Type 3 entries go through the same merging but are left out of both
                        // level lists handed to the model below.
                        da4.allergy_type = 3;
                        int exists4 = -1;
                        if (allergyList.Count > 0)
                        {
                            for (int i = 0; i < allergyList.Count; i++)
                            {
                                if (allergyList[i] == da4)
                                {
                                    exists4 = i;
                                    break;
                                }
                            }
                        }
                        if (exists4 >= 0)
                        {
                            if (!allergyList[exists4].hicl_seqnoLst.Contains(val))
                            {
                                allergyList[exists4].hicl_seqnoLst.Add(val);
                            }
                        }
                        else
                        {
                            da4.hicl_seqnoLst.Add(val);
                            da4.intolerance_ind = false;
                            da4.dur_select = false;
                            da4.allergy_desc = _service.GetAllergyDesc(da4.allergy_id, 3);
                            allergyList.Add(da4);
                        }
                    }
                }
            }

            // Next get suppress records already present. Mark these records as selected in the records to present to UI
            if (suppRecs != null)
            {
                foreach(PractSuppressDUR rec in suppRecs)
                {
                    // Stored records are read as DURId1 = hicl seqno, DURId2 = allergy id, DURId3
                    // = allergy type and DURId4 = "I" for intolerance. Records missing any of the
                    // first three ids are skipped. A non-numeric DURId1 or DURId3 makes
                    // Convert.ToInt32 throw.
                    if (!string.IsNullOrEmpty(rec.DURId1) && !string.IsNullOrEmpty(rec.DURId2) && !string.IsNullOrEmpty(rec.DURId3))
                    {
                        List<Drug2AllergyDUR> recs = allergyList.Where(p => p.hicl_seqnoLst.Contains(Convert.ToInt32(rec.DURId1)) && p.allergy_id == rec.DURId2 && p.allergy_type == Convert.ToInt32(rec.DURId3)).ToList();
                        if (recs != null && recs.Count > 0)
                        {
                            // Only the first matching entry is marked. Any DURId4 other than "I"
                            // leaves intolerance_ind false.
                            recs[0].dur_select = true;
                            recs[0].intolerance_ind = (rec.DURId4 == "I") ? true : false;
                        }
                    }

                }
            }

            //details list for 1st list view: All Level One Interactions
            IList<Drug2AllergyDUR> lvl1List = allergyList.Where(p => p.allergy_type == 1).ToList();
            //details list for 2nd list view: All Level Two Interactions
            IList<Drug2AllergyDUR> lvl2List = allergyList.Where(p => p.allergy_type == 2).ToList();
            // Both model lists are replaced on every call, empty when nothing matched, and Save
            // reads them from here.
            _model.Lvl1AllergyInteractions = lvl1List;
            _model.Lvl2AllergyInteractions = lvl2List;
            _view.InteractionsData = _model;
        }

        public void Initialize()
        {
        }

        /// <summary>
        /// Works from the model lists as the user left them. If those lists are null because
        /// SelectMed has not run, the Where calls throw ArgumentNullException.
        /// </summary>
        public void Save()
        {
            IList<Drug2AllergyDUR> drug2LvlList = _model.Lvl1AllergyInteractions;
            IList<Drug2AllergyDUR> suppDrug2LvlList = drug2LvlList.Where(g => g.dur_select).ToList();

            IList<Drug2AllergyDUR> allergyLvlList = _model.Lvl2AllergyInteractions;
            IList<Drug2AllergyDUR> suppAllergyLvlList = allergyLvlList.Where(g => g.dur_select).ToList();

            // unionList holds every shown entry, selected or not, and is used only to find stored
            // records to delete. Union drops entries that compare equal under the entry type's
            // default equality.
            IList<Drug2AllergyDUR> unionList = drug2LvlList.Union(allergyLvlList).ToList();

            IList<Drug2AllergyDUR> suppUnionList = suppDrug2LvlList.Union(suppAllergyLvlList).ToList();

            //first check if any unselected elements of unionList are already found in PractSuppressDUR table and delete them
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 2);
            IList<PractSuppressDUR> recsToDelete= new List<PractSuppressDUR>();
            if (suppRecs != null && suppRecs.Count > 0)
            {
                foreach (PractSuppressDUR rec in suppRecs)
                {                    
                    // A stored record is deleted when some unselected entry matches it: the
                    // entry's hicl_seqnoLst contains DURId1, and the entry has the same allergy id
                    // and type. This covers a row the user cleared after it had been suppressed.
                    // Stored records for allergies not currently shown are left alone.
                    IList<Drug2AllergyDUR> checkList = unionList.Where(p => !p.dur_select && p.hicl_seqnoLst.Contains(Convert.ToInt32(rec.DURId1)) && p.allergy_id == rec.DURId2 && p.allergy_type == Convert.ToInt32(rec.DURId3)).ToList();
                    if (checkList.Count > 0)
                    {
                        //delete the record in practsuppress table since it is unselected at this point
                        recsToDelete.Add(rec);
                    }
                }
            }
            if (recsToDelete.Count > 0)
            {
                // Deletion runs in one batch call, before any saving.
                _service.DeleteSuppressRecs(Convert.ToInt32(_user_id), recsToDelete);
            }

            // Each selected entry is saved once per hicl seqno it covers. For example, an entry
            // with hicl_seqnoLst [50, 72] and intolerance_ind true produces two saves, each with
            // code "I"; when intolerance_ind is false the code is "A".
            foreach (Drug2AllergyDUR row in suppUnionList)
            {
                //save to database
                foreach (int hicl_seqno in row.hicl_seqnoLst)
                {
                    _service.SaveDrug2AllergySuppressRec(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), hicl_seqno, row.allergy_id, row.allergy_type, (row.intolerance_ind ? "I" : "A"));
                }
            }

            _view.ShowMessageToUser("Saved Drug to Allergy Interactions to be suppressed");
        }
    }
}
