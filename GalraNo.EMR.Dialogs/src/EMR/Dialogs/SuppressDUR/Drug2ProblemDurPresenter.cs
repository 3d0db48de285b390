/*
 * Builds the drug-to-problem contraindication suppression lists and persists the user's choices as
 * suppress records of type 4. SelectMed loads the contraindications for the chosen med name ids
 * and marks those already stored. It splits them into a direct list (nav_code 1) and a related
 * list (all other nav codes), folding consecutive equal rows into one row that carries several gcn
 * seqnos. Save reads both lists from the shared model, deletes stored records that match rows the
 * user unselected, and writes one record per gcn seqno of each selected row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public class Drug2ProblemDURPresenter
    {
        private IDrug2ProblemDURView _view;
        private Drug2ProblemDurModel _model;
        private ISuppressDURDataService _service;
        string _enterprise_id;
        string _practice_id;
        string _user_id;


        public Drug2ProblemDURPresenter(IDrug2ProblemDURView view, Drug2ProblemDurModel model, ISuppressDURDataService service, string enterprise_id, string practice_id, string user_id)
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

        public void SelectMed(List<int> medNameIdList)
        {
            // get suppress recs already in system
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 4);

            //get Contraindications for med
            IList<Contraindication> contras = _service.GetContraindicationsbyMedNameID(medNameIdList);
           
            //create sortable lists of Drug2Problem as this will be used in the grid that the user may wish to sort on
            MySortableBindingList<Drug2Problem> DirectList = new MySortableBindingList<Drug2Problem>();
            MySortableBindingList<Drug2Problem> RelatedList = new MySortableBindingList<Drug2Problem>();

            if (contras != null && contras.Count != 0)
            {
                foreach(Contraindication rec in contras)
                {
                    Drug2Problem rec2 = new Drug2Problem();
                    rec2.gcn_seqnoLst = new List<int>();
                    rec2.med_name = rec.BrandName;
                    rec2.dxid = rec.DXID;
                    rec2.dxid_description = rec.Description;
                    rec2.icd9_code = rec.SearchICD9M;
                    rec2.icd9_desc = rec.SearchICD9MDescription;
                    rec2.sev_level = rec.SeverityLevel;
                    // Severity text: 1 is Absolute, 2 is Relative, and any other level is Warning.
                    if (rec.SeverityLevel == 1)
                    {
                        rec2.sev_desc = "Absolute";
                    }
                    else if (rec.SeverityLevel == 2)
                    {
                        rec2.sev_desc = "Relative";
                    } else
                    {
                        rec2.sev_desc = "Warning";
                    }
                    rec2.nav_code = rec.NavCode;
                    // warning_detail comes from the contraindication itself, given the search
                    // ICD-9 description.
                    rec2.warning_detail = rec.Warning(rec.SearchICD9MDescription);
                   
                    //for this particular problem line check if it selected in the PractSuppressDur table
                    rec2.dur_select = false;
                    // Already suppressed means one stored record matches all four ids, compared as
                    // strings: DURId1 the gcn seqno, DURId2 the dxid, DURId3 SearchICD9M and
                    // DURId4 the severity level. An empty id at any step ends the match for that
                    // record.
                    if (suppRecs != null)
                    {
                        for(int i=0; i < suppRecs.Count; i++)
                        {
                            PractSuppressDUR srec = suppRecs[i];
                            if (!string.IsNullOrEmpty(srec.DURId1))
                            {
                                if (srec.DURId1==rec.GcnSeqno.ToString() && !string.IsNullOrEmpty(srec.DURId2))
                                {
                                    if (srec.DURId2 == rec.DXID.ToString() && !string.IsNullOrEmpty(srec.DURId3) && srec.DURId3 == rec.SearchICD9M.ToString() && !string.IsNullOrEmpty(srec.DURId4))
                                    {
                                        if (srec.DURId4 == rec.SeverityLevel.ToString())
                                        {
                                            rec2.dur_select = true;
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                    }

                    bool findThisRec;
                    // Merging compares only with the last row added to the same list, so equal
                    // rows fold together only when the service returns them back to back. For
                    // example, if rows for gcn 100 and 200 arrive in a row and compare equal with
                    // ==, they become one row with gcn_seqnoLst [100, 200]. A third equal row
                    // arriving after an unequal one starts a new row.
                    if (rec2.nav_code == 1)
                    {
                        //find out if this record matches the previously added item. If so, lump it into that one by adding the gcn_seqno to the list
                        findThisRec = false;
                        if (DirectList.Count > 0)
                        {
                            Drug2Problem exist1 = DirectList[DirectList.Count - 1];
                            if (exist1 == rec2)
                            {
                                exist1.gcn_seqnoLst.Add(rec.GcnSeqno);
                                // A merged row becomes selected if any of its parts was stored as
                                // suppressed, and a later unselected part does not clear the flag.
                                // Save then writes every gcn seqno in the row; e.g. stored 100
                                // plus unstored 200 both get saved.
                                if (rec2.dur_select)
                                {
                                    exist1.dur_select = true;
                                }
                                findThisRec = true;
                            }
                        }
                        if (!findThisRec)
                        {
                            rec2.gcn_seqnoLst.Add(rec.GcnSeqno);
                            DirectList.Add(rec2);
                        }
                    }
                    else
                    {
                        findThisRec = false;
                        if (RelatedList.Count > 0)
                        {
                            Drug2Problem exist1 = RelatedList[RelatedList.Count - 1];
                            if (exist1 == rec2)
                            {
                                exist1.gcn_seqnoLst.Add(rec.GcnSeqno);
                                if (rec2.dur_select)
                                {
                                    exist1.dur_select = true;
                                }
                                findThisRec = true;
                            }
                        }
                        if (!findThisRec)
                        {
                            rec2.gcn_seqnoLst.Add(rec.GcnSeqno);
                            RelatedList.Add(rec2);
                        }
                    }
                }
            }

            // Both lists are replaced on every call and are empty when the service returns
            // nothing.
            _model.DurProblemDirectInteractions = DirectList;
            _model.DurProblemRelatedInteractions = RelatedList;
            _view.ContraindicationsData = _model;
        }

        public void Initialize()
        {
        }

        /// <summary>
        /// Depends on both model lists having been set by SelectMed.
        /// </summary>
        public void Save()
        {
            IList<Drug2Problem> Direct = _model.DurProblemDirectInteractions;
            IList<Drug2Problem> suppDirect = Direct.Where(p => p.dur_select).ToList();
            IList<Drug2Problem> Related = _model.DurProblemRelatedInteractions;
            IList<Drug2Problem> suppRelated = Related.Where(p => p.dur_select).ToList();
            // unionList covers every shown row and serves only to find stored records to delete.
            // Union uses the row type's default equality.
            IList<Drug2Problem> unionList = Direct.Union(Related).ToList();
            IList<Drug2Problem> suppUnionList = suppDirect.Union(suppRelated).ToList();
            //first check if any unselected elements of unionList are already found in PractSuppressDUR table and delete them
            IList<PractSuppressDUR> suppRecs = _service.GetSuppressRecsbyType(_enterprise_id, _practice_id, 4);
            IList<PractSuppressDUR> recsToDelete = new List<PractSuppressDUR>();
            if (suppRecs != null)
            {
                foreach (PractSuppressDUR rec in suppRecs)
                {
                    // A stored record is deleted when an unselected row has DURId1 among its gcn
                    // seqnos and matches the dxid, ICD-9 code and severity level. A non-numeric
                    // DURId1 makes Convert.ToInt32 throw. Because a merged row carries several gcn
                    // seqnos, unselecting it removes the stored records for all of them.
                    IList<Drug2Problem> checkList = unionList.Where(p => p.dur_select == false && p.gcn_seqnoLst.Contains(Convert.ToInt32(rec.DURId1)) && p.dxid.ToString() == rec.DURId2 && p.icd9_code == rec.DURId3 && p.sev_level.ToString() == rec.DURId4).ToList();
                    if (checkList.Count > 0)
                    {
                        //delete the record in practsuppress table since it is unselected at this point
                        recsToDelete.Add(rec);
                    }
                }
            }
            if (recsToDelete.Count > 0)
            {
                _service.DeleteSuppressRecs(Convert.ToInt32(_user_id), recsToDelete);
            }

            // One save per gcn seqno of each selected row, passing the dxid as a string together
            // with the ICD-9 code and severity level.
            foreach (Drug2Problem row in suppUnionList)
            {
                //save to database
                foreach (int gcn_seqno in row.gcn_seqnoLst)
                {
                    _service.SaveDrug2ProblemSuppressRec(_enterprise_id, _practice_id, Convert.ToInt32(_user_id), gcn_seqno, row.dxid.ToString(), row.icd9_code, row.sev_level);
                }
            }

            _view.ShowMessageToUser("Saved Contraindications to be suppressed");
        }
    }
}
