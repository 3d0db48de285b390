/*
 * Drives the allergy reaction editor. It loads every reaction from AllergyReactionService into a
 * private master list, builds the model's visible list from filtered copies, and passes the model
 * back to the view. Initialize must run first, because every other path filters the master list it
 * loads. Search and filter changes first offer to save pending edits, then refilter. Saving
 * compares the edited copies with the master list to find new or changed rows, rejects blank,
 * ';'-containing or duplicate descriptions with messages, writes the rest and reloads the master
 * list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Allergies
{
    public class AllergyReactionPresenter
    {
        IAllergyReactionView _view;
        AllergyReactionService _service;
        AllergyReactionModel _model;
        string _enterprise_id;
        string _practice_id;
        string _user_id;

        /// <summary>
        /// Master list as last read from the service. The view only receives copies, so this list
        /// stays the reference for detecting changes and duplicates.
        /// </summary>
        List<AllergyRxn> _rxnList;

        public AllergyReactionPresenter(IAllergyReactionView view, AllergyReactionModel model, AllergyReactionService service, string enterprise_id, string practice_id, string user_id)
        {
            _view = view;
            _model = model;
            _service = service;
            _enterprise_id = enterprise_id;
            _practice_id = practice_id;
            _user_id = user_id;
        }

        /// <summary>
        /// If edits are pending, the user may save them first. The dirty flag is cleared whether or
        /// not they agree, so declined edits are discarded when the list is rebuilt below.
        /// </summary>
        public void PerformSearch(string searchstr)
        {
            if(_model.bIsDirty)
            {
                int iNumFailures = 0;
                bool bSave = _view.AskMessageToUser("You have unsaved changes, would you like to save before proceeding?","Save",MessageBoxIcon.Question);
                if(bSave)
                {
                    SavetoDatabase(out iNumFailures);
                }
                _model.bIsDirty = false;
            }


            _model.strSearch = searchstr;
            PopulateReactionList();
            _view.ReactionsData = _model;
        }

        /// <summary>
        /// Returns how many reactions were handed to the service, and reports rejected duplicates
        /// through failedsave. Rows with an empty or ';'-containing description are skipped with a
        /// message but are not counted as failures.
        /// </summary>
        private int SavetoDatabase(out int failedsave)
        {
            failedsave = 0;

            List<AllergyRxn> reactionsToSave = new List<AllergyRxn>();
            foreach(var rxn in _model.AllergyReactionLst)
            {
                if(!string.IsNullOrEmpty(rxn.desc))
                {
                    // Trimming writes back to the edited copy, so a description of only spaces
                    // becomes empty and is rejected by the next check.
                    rxn.desc = rxn.desc.Trim();
                }
                //we dont want someone to clear out the description
                if(string.IsNullOrEmpty(rxn.desc))
                {
                    _view.ShowMessageToUser("Unable to save a reaction with no description", "save", MessageBoxIcon.Error);
                    continue;
                }

                if(rxn.desc.Contains(';'))
                {
                    _view.ShowMessageToUser("Unable to save a reaction with ; in description. It is not a valid character", "save", MessageBoxIcon.Error);
                    continue;
                }

                //find if this is the save or an update
                bool bUpdate = false;

                // A row with no id has not been stored yet, so it always needs saving.
                if(string.IsNullOrEmpty(rxn.uniq_id))
                {
                    bUpdate = true;
                }
                else
                {
                    // An existing row needs saving only if the master row with the same id
                    // (compared ignoring case) differs in description ignoring case, common flag,
                    // hidden flag or SNOMED code, with a null code treated as empty. For example,
                    // changing only "Hives" to "HIVES" is not seen as a change.
                    var result = _rxnList.Find(r => r.uniq_id.ToLower() == rxn.uniq_id.ToLower() && (r.desc.ToLower() != rxn.desc.ToLower() || r.iscommon != rxn.iscommon || r.ishidden != rxn.ishidden || (r.snomed_code ?? "") != (rxn.snomed_code ?? "")));
                    if(result != null)
                    {
                        bUpdate = true;
                    }
                }

                if(bUpdate == true)
                {
                    //does it already exist in the reactions to save
                    if(reactionsToSave.Count > 0)
                    {
                        // A second row with the same description, ignoring case, is not queued.
                        // The first one wins and this one counts as a failure.
                        var rxnFound = reactionsToSave.Find(r => r.desc.ToLower() == rxn.desc.ToLower());
                        if(rxnFound != null)
                        {
                            _view.ShowMessageToUser("Note: multiple reactions with description " + rxn.desc + " are being added or updated." + Environment.NewLine + "Only one of them will be saved", "Save", MessageBoxIcon.Warning);
                            failedsave++;
                        }
                        else
                        {
                            // Rejects a description that a different, visible master row already
                            // uses; a hidden row with the same text does not block it. For
                            // example, a new "rash" is refused when "Rash" is shown under another
                            // id.
                            var result = _rxnList.Find(r => r.uniq_id != rxn.uniq_id && r.desc.ToLower() == rxn.desc.ToLower() && r.ishidden == false);
                            if(result != null)
                            {
                                _view.ShowMessageToUser("This reaction " + rxn.desc + " already exists. " + Environment.NewLine + "It will not be saved", "Save", MessageBoxIcon.Warning);
                                failedsave++;
                            }
                            else
                            {
                                reactionsToSave.Add(rxn);
                            }
                        }
                    }
                    else
                    {
                        // Same duplicate check as above, applied to the first row being queued.
                        var result = _rxnList.Find(r => r.uniq_id != rxn.uniq_id && r.desc.ToLower() == rxn.desc.ToLower() && r.ishidden == false);
                        if(result != null)
                        {
                            failedsave++;
                            _view.ShowMessageToUser("This reaction " + rxn.desc + " already exists. " + Environment.NewLine + "It will not be saved", "Save", MessageBoxIcon.Warning);
                        }
                        else
                        {
                            reactionsToSave.Add(rxn);
                        }
                    }
                }
              
            }

            int userId = 0;
            // A user id that is not a whole number is written as 0.
            if(!int.TryParse(_user_id, out userId))
            {
                userId = 0;
            }
            foreach(var rxn in reactionsToSave)
            { 
                // Rows whose exact id is in the master list are updated. Any other row, such as a
                // new one with no id, is inserted and gets a fresh id from the service.
                var result = _rxnList.Find(r => r.uniq_id == rxn.uniq_id);
                if(result != null)
                {
                    _service.SaveAllergyRxn(rxn, true, userId);
                }
                else
                {
                    _service.SaveAllergyRxn(rxn, false, userId);
                }
            }

            // Reloading after any save or rejection picks up the ids of inserted rows, so later
            // comparisons use the stored state.
            if(reactionsToSave.Count > 0 || failedsave > 0)
            {
                _rxnList = _service.GetAllAllergyRxns();
            }

            return reactionsToSave.Count;
        }

        /// <summary>
        /// Refreshes the view only when something was sent or rejected. The success message appears
        /// only when at least one reaction was handed to the service.
        /// </summary>
        public void Save()
        {
            int iNumFailures = 0;
            var successsave = SavetoDatabase(out iNumFailures);

            if(successsave > 0 || iNumFailures > 0)
            {
                PopulateReactionList();
                _view.ReactionsData = _model;

                if(successsave > 0)
                {
                    _view.ShowMessageToUser("Saved Reactions", "Save", MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Resets both filters, loads the master list and shows it. This must precede the other
        /// public methods, which filter the master list loaded here.
        /// </summary>
        public void Initialize()
        {
            _model.bIsDirty = false;
            _model.bDisplayOnlyCommonReactions = false;
            _model.bIncludeHiddenItems = false;
            
            _rxnList = _service.GetAllAllergyRxns();

            PopulateReactionList();
            _view.ReactionsData = _model;
        }

        /// <summary>
        /// A true argument includes hidden reactions in the refreshed list. Pending edits are
        /// offered for saving first, as in PerformSearch.
        /// </summary>
        public void DisplayAllReactions(bool bDisplayAll)
        {
            if(_model.bIsDirty)
            {
                int iNumFailures = 0;
                bool bSave = _view.AskMessageToUser("You have unsaved changes, would you like to save before proceeding?", "Save", MessageBoxIcon.Question);
                if(bSave)
                {
                    SavetoDatabase(out iNumFailures);
                }
                _model.bIsDirty = false;
            }
            if(bDisplayAll)
            {
                _model.bIncludeHiddenItems = true;
            }
            else
            {
                _model.bIncludeHiddenItems = false;
            }

            PopulateReactionList();
            _view.ReactionsData = _model;
        }

        /// <summary>
        /// A true argument limits the refreshed list to common reactions. The same save prompt runs
        /// first.
        /// </summary>
        public void DisplayOnlyCommonReactions(bool bDisplayOnlyCommon)
        {
            if(_model.bIsDirty)
            {
                int iNumFailures = 0;
                bool bSave = _view.AskMessageToUser("You have unsaved changes, would you like to save before proceeding?", "Save", MessageBoxIcon.Question);
                if(bSave)
                {
                    SavetoDatabase(out iNumFailures);
                }
                _model.bIsDirty = false;
            }
            if(bDisplayOnlyCommon)
            {
                _model.bDisplayOnlyCommonReactions = true;
            }
            else
            {
                _model.bDisplayOnlyCommonReactions = false;
            }

            PopulateReactionList();
            _view.ReactionsData = _model;
        }

        /// <summary>
        /// A reaction passes when it is common or the common-only filter is off, when it is visible
        /// or hidden items are included, and when its description starts with the search text,
        /// ignoring case. A null or empty search passes all reactions, and master order is kept.
        /// </summary>
        private void PopulateReactionList()
        {
            MySortableBindingList<AllergyRxn> tempList = new MySortableBindingList<AllergyRxn>();

            foreach(var rxn in _rxnList)
            {
                if(rxn.iscommon == true || _model.bDisplayOnlyCommonReactions == false)
                {
                    //if we are not passed in the hidden items to include and it is hidden, we wont display it
                    if(rxn.ishidden == false || _model.bIncludeHiddenItems == true)
                    {
                        if(string.IsNullOrEmpty(_model.strSearch) || rxn.desc.ToLower().StartsWith(_model.strSearch.ToLower()))
                        {
                            // Copies are handed out so that edits leave the master list untouched
                            // for change detection in SavetoDatabase.
                            var newObject = new AllergyRxn();
                            newObject.uniq_id = rxn.uniq_id;
                            newObject.desc = rxn.desc;
                            newObject.iscommon = rxn.iscommon;
                            newObject.ishidden = rxn.ishidden;
                            newObject.snomed_code = rxn.snomed_code;
                            tempList.Add(newObject);
                        }
                    }
                }
            }

            _model.AllergyReactionLst = tempList;
        }
    }
}
