/*
 * Holds the twelve diagnosis slots of one procedure charge and fills in ICD-10 codes for slots
 * that only have ICD-9 codes. DirectMatchesFound walks the slots and calls
 * SearchFor9To10DirectMatch for each slot that has an ICD-9 code but no ICD-10 code. On a single
 * hit, that search fills the ICD-10 fields and saves an encounter mapping. BackFillMemberICDItems
 * rebuilds the slots from diagnosis lookups and saved mappings into a scratch list through
 * AddToEmptySlot, asks the user about entries that don't fit, then copies the result back.
 * EncounterDateTime, DiagnosisCodeLibId, EncId and UserId must be set before the search or
 * back-fill runs.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.DataHelpers;


namespace GalraNo.EMR.Dialogs.ProcedureChargeMapping
{
    public class ProcedureCharge
    {
        /// <summary>
        /// Written into ICD10_Id when the search returns more than one row; being non-empty, it
        /// makes later DirectMatchesFound calls skip that slot.
        /// </summary>
        private string sMultiple = "<Multiple>";

        /// <summary>
        /// Any exception during setup is reported to the user by CatchHandler rather than thrown to
        /// the caller.
        /// </summary>
        public ProcedureCharge()
        {
            try
            {
                // Chained assignment, so both the id and the description start as empty strings.
                ServiceItemId = ServiceItemDescription = string.Empty;
                EncounterDateTime = DateTime.MinValue;
                UserId = 0;
                EnterpriseId = string.Empty;
                PracticeId = string.Empty;
                EnterpriseChart = false;
                EncId = Guid.Empty;
                DiagnosisCodeLibId = Guid.Empty;
                ProviderId = Guid.Empty;
                //always initialized to 12 blank entries
                for (int i = 0; i < 12; i++)
                {
                    // DirectMatchesFound reads indexes 0 to 11 without checking Count, so this
                    // count and that loop must agree.
                    ICDItems.Add(new ICDItem());
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex);
            }
        }

        /// <summary>
        /// The search reads EncounterDateTime and DiagnosisCodeLibId, and the saved mapping takes
        /// EncId and UserId, so these must be set before matching.
        /// </summary>
        public string ServiceItemId { get; set; }
        public string ServiceItemDescription { get; set; }
        public DateTime EncounterDateTime { get; set; }
        public int UserId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public bool EnterpriseChart { get; set; }
        public Guid EncId { get; set; }
        public Guid DiagnosisCodeLibId { get; set; }
        public Guid ProviderId { get; set; }

        //always will be 12
        public System.ComponentModel.BindingList<ICDItem> ICDItems = new System.ComponentModel.BindingList<ICDItem>();

        /// <summary>
        /// Returns true only if every slot with an ICD-9 code and no ICD-10 code gets exactly one
        /// match. It does not stop at the first failure. For example, if slot 0 gets one hit and
        /// slot 1 gets two, slot 0 is filled and saved, slot 1 gets the marker, and the result is
        /// false.
        /// </summary>
        public bool DirectMatchesFound()
        {
            bool bRet = true;
            try
            {
                // test each item in Diags 
                for (int x = 0; x < 12; x++)
                {
                    // Short-circuit evaluation runs the database search only for ICD-9-only slots;
                    // empty slots and slots that already have an ICD-10 code leave the result
                    // unchanged.
                    if (string.IsNullOrEmpty(ICDItems[x].ICD10_Id) && !string.IsNullOrEmpty(ICDItems[x].ICD9_Id) && !SearchFor9To10DirectMatch(x))
                        bRet = false;
                }
            }
            catch (Exception)
            {
                // Any exception gives false, but slots matched before it keep their new values and
                // saved mappings.
                return false;
            }
            return bRet;
        }

        /// <summary>
        /// Sends the encounter date, code library id and the slot's ICD-9 code to the stored
        /// procedure, then picks the outcome from the row count. A slot with no ICD-9 code runs no
        /// query and returns true; an index out of range is caught and returns false.
        /// </summary>
        public bool SearchFor9To10DirectMatch(int index)
        {
            bool bRet = true;
            DatabaseClient dbc;
            SmartDataTable dt;
            string sSql = "ng_search_legacy";
            var lp = new List<SmartParam>();
            try
            {
                lp.Add(new SmartParam("pi_encounter_date", EncounterDateTime));
                lp.Add(new SmartParam("pi_diag_lib_Id", DiagnosisCodeLibId));
                if (!string.IsNullOrEmpty(ICDItems[index].ICD9_Id))
                {
                    lp.Add(new SmartParam("pi_search", ICDItems[index].ICD9_Id));
                    // Both the client and the result table are disposed as soon as the row count
                    // has been read.
                    using (dbc = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        using (dt = new SmartDataTable(sSql, dbc, lp.ToArray()))
                        {
                            // No match clears any earlier ICD-10 id and description, so stale
                            // values don't survive.
                            if (dt.DataTable.Rows.Count == 0)
                            {
                                ICDItems[index].ICD10_Id = "";
                                ICDItems[index].ICD10_Description = "";
                                bRet = false;
                            }
                            else if (dt.DataTable.Rows.Count > 1)
                            {
                                // Several matches set only the marker and leave the ICD-10
                                // description as it was.
                                ICDItems[index].ICD10_Id = sMultiple;
                                bRet = false;
                            }
                            else
                            {
                                // Exactly one match: the result columns ICD and TERM become the
                                // slot's code and description.
                                ICDItems[index].ICD10_Id = dt.DataTable.Rows[0]["ICD"].ToString();
                                ICDItems[index].ICD10_Description = dt.DataTable.Rows[0]["TERM"].ToString();

                                // The pairing is stored per encounter and user;
                                // BackFillMemberICDItems later asks GetMapping by the same
                                // encounter and ICD-9 code.
                                EncIcdMapping mapping = new EncIcdMapping();
                                mapping.EncId = EncId;
                                mapping.Icd9_Id = ICDItems[index].ICD9_Id;
                                mapping.Icd10_Id = ICDItems[index].ICD10_Id;
                                mapping.UserId = UserId;
                                var mappingHelper = new EncIcdMappingHelper();
                                mappingHelper.SaveMapping(mapping);


                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                // If the query or the save throws, the result is false even when the ICD-10 fields
                // were already written.
                return false;
            }
            return bRet;
        }

        /// <summary>
        /// Packs expanded entries into the first free scratch slots in slot order, then copies them
        /// back. Returns false only when the user refuses to lose overflowed entries. Any exception
        /// is swallowed and true is returned, with the slots unchanged or partly copied.
        /// </summary>
        public bool BackFillMemberICDItems()
        {
            try
            {
                DiagnosisDbHelper oMap = new DiagnosisDbHelper();
                IDiagnosisData oDiagnosisData;


                List<ICDItem> sourceICDItems = new List<ICDItem>();
                List<ICDItem> noSpaceICDItems = new List<ICDItem>();
                ICDItem newICdItem;
                foreach (ICDItem oICDItem in ICDItems)
                {
                    // One blank scratch entry per slot, so the copy-back loop can index both lists
                    // alike.
                    sourceICDItems.Add(new ICDItem());
                }

                // Slots with neither code add nothing, so gaps close up: codes in slots 0 and 5
                // end up in scratch slots 0 and 1.
                for (int x = 0; x < ICDItems.Count; x++)
                {
                    // The ICD9_Id value is used as a diagnosis code id for the lookup; the detail
                    // found may belong to either code system.
                    if (!string.IsNullOrEmpty(ICDItems[x].ICD9_Id))
                    {
                        newICdItem = new ICDItem();
                        oDiagnosisData = oMap.GetDiagnosisDetailByDxCodeId(ICDItems[x].ICD9_Id);
                        // Handling depends on CodeSystem; any value other than "09" or "10" adds
                        // no entry, so that slot is dropped.
                        if (oDiagnosisData != null)
                        {
                            //in case of cross code system the diagnosis ods does not match our records
                            if (oDiagnosisData.CodeSystem == "09")
                            {
                                var encIcdMappingHelper = new EncIcdMappingHelper();
                                // Saved ICD-9 to ICD-10 pairings for this encounter and code
                                // decide whether one entry or several are produced.
                                var mappings = encIcdMappingHelper.GetMapping(EncId, oDiagnosisData.Icd9cmCodeId);

                                // No saved pairing: the entry keeps only the ICD-9 code and
                                // description.
                                if (mappings.Count == 0)
                                {
                                    newICdItem.ICD9_Id = oDiagnosisData.Icd9cmCodeId;
                                    newICdItem.ICD9_Description = oDiagnosisData.Description;
                                    if (!AddToEmptySlot(newICdItem, sourceICDItems))
                                    {
                                        noSpaceICDItems.Add(newICdItem);
                                    }
                                }
                                else
                                {
                                    // Each mapping gets its own item, so several overflowed
                                    // entries each show their own mapping.
                                    while (mappings.Count > 0)
                                    {
                                        // For example, a code with two saved pairings needs two
                                        // scratch slots; if only one is free, the second entry
                                        // goes to the overflow list.
                                        newICdItem = new ICDItem();
                                        newICdItem.ICD9_Id = oDiagnosisData.Icd9cmCodeId;
                                        newICdItem.ICD9_Description = oDiagnosisData.Description;
                                        newICdItem.ICD10_Id = mappings[0].Icd10_Id;
                                        // Only the ICD-10 code is known from the pairing, so its
                                        // description is left blank.
                                        newICdItem.ICD10_Description = string.Empty;

                                        if (!AddToEmptySlot(newICdItem, sourceICDItems))
                                        {
                                            noSpaceICDItems.Add(newICdItem);
                                        }
                                        // Removing the front item shrinks the list so the loop
                                        // ends; the mappings list itself is consumed.
                                        mappings.RemoveAt(0);
                                    }
                                }
                            }
                            else if (oDiagnosisData.CodeSystem == "10")
                            {
                                // For the "10" system, the detail's Icd9cmCodeId holds the ICD-10
                                // code, so it moves into the ICD-10 fields and the ICD-9 fields
                                // are cleared.
                                newICdItem.ICD9_Id = string.Empty;
                                newICdItem.ICD9_Description = string.Empty;
                                newICdItem.ICD10_Id = oDiagnosisData.Icd9cmCodeId;
                                newICdItem.ICD10_Description = oDiagnosisData.Description;

                                if (!AddToEmptySlot(newICdItem, sourceICDItems))
                                {
                                    noSpaceICDItems.Add(newICdItem);
                                }
                            }
                        }
                        else
                        {
                            // Lookup returned nothing: the raw ICD-9 code is kept without a
                            // description, and any ICD-10 code in the slot is not carried over.
                            newICdItem.ICD9_Id = ICDItems[x].ICD9_Id;
                            if (!AddToEmptySlot(newICdItem, sourceICDItems))
                            {
                                noSpaceICDItems.Add(newICdItem);
                            }
                        }
                    }
                    else if (!string.IsNullOrEmpty(ICDItems[x].ICD10_Id))
                    {
                        // A slot that already holds only an ICD-10 code is kept as it is.
                        newICdItem = new ICDItem();
                        newICdItem.ICD10_Id = ICDItems[x].ICD10_Id;
                        newICdItem.ICD10_Description = ICDItems[x].ICD10_Description;
                        if (!AddToEmptySlot(newICdItem, sourceICDItems))
                        {
                            noSpaceICDItems.Add(newICdItem);
                        }
                    }
                }

                // Entries that found no free slot are listed, and the user chooses whether to drop
                // them.
                if (noSpaceICDItems.Count > 0)
                {
                    // A line is added to the message for each code of an overflowed item, followed
                    // by its description when it has one.
                    string message = "These diagnoses will be missing from the charge, is that ok?\n";

                    foreach (var item in noSpaceICDItems)
                    {
                        // Entries with both codes empty add no line.
                        if (item.ICD9_Id != string.Empty || item.ICD10_Id != string.Empty)
                        {
                            string displayLine = string.Empty;

                            if (item.ICD9_Id != string.Empty)
                            {
                                displayLine = string.Format("\nICD9: {0}", item.ICD9_Id);
                                // Padding counts the leading newline and label, so "\nICD9: A1" (9
                                // characters) gets 7 spaces before the description.
                                message += displayLine.PadRight(16);

                                if (item.ICD9_Description != string.Empty)
                                {
                                    message += item.ICD9_Description;
                                }
                            }

                            if (item.ICD10_Id != string.Empty)
                            {
                                displayLine = string.Format("\nICD10: {0}", item.ICD10_Id);
                                message += displayLine.PadRight(16);

                                if (item.ICD10_Description != string.Empty)
                                {
                                    message += item.ICD10_Description;
                                }
                            }
                        }
                    }

                    // Answering No returns before the copy-back, so the slots keep their old
                    // values; Yes drops the overflowed entries.
                    if (MessageBox.Show(message, "Not enough free places to add", MessageBoxButtons.YesNo) == DialogResult.No)
                    {
                        return false;
                    }
                }

                // Copies field by field into the existing objects rather than replacing them, so
                // references to these items see the new values.
                for (int i = 0; i < ICDItems.Count; i++)
                {
                    ICDItems[i].ICD9_Id = sourceICDItems[i].ICD9_Id;
                    ICDItems[i].ICD9_Description = sourceICDItems[i].ICD9_Description;
                    ICDItems[i].ICD10_Id = sourceICDItems[i].ICD10_Id;
                    ICDItems[i].ICD10_Description = sourceICDItems[i].ICD10_Description;
                }

            }
            catch (Exception)
            {
            }

            // Reached after Yes, after no overflow, or after a swallowed exception.
            return true;
        }

        #region private methods

        /// <summary>
        /// Fills the first scratch slot whose two codes are null, empty or whitespace, copying all
        /// four fields. Returns false when no slot is free or an exception is caught and reported.
        /// </summary>
        private bool AddToEmptySlot(ICDItem source, List<ICDItem> destination)
        {
            bool ret = false;
            try
            {
                for (int i = 0; i < destination.Count; i++)
                {
                    if (string.IsNullOrWhiteSpace(destination[i].ICD9_Id) && string.IsNullOrWhiteSpace(destination[i].ICD10_Id))
                    {
                        destination[i].ICD9_Id = source.ICD9_Id;
                        destination[i].ICD9_Description = source.ICD9_Description;
                        destination[i].ICD10_Id = source.ICD10_Id;
                        destination[i].ICD10_Description = source.ICD10_Description;
                        ret = true;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex);
            }
            return ret;
        }

        /// <summary>
        /// Frame 1 of a fresh stack trace is the method that called this handler, so the message
        /// names the method and its declaring type. A null exception shows "No Message" instead of
        /// text.
        /// </summary>
        private void CatchHandler(Exception eEx)
        {
            string MessageDetail;
            StackTrace currentsStackTrace;
            System.Reflection.MethodBase mBase;
            string eMessage;
            Type eType;

            currentsStackTrace = new StackTrace();
            mBase = currentsStackTrace.GetFrame(1).GetMethod();
            MessageDetail = "Namespace: " + mBase.DeclaringType.FullName + "\nFuntion: " + mBase.Name;
            if (eEx == null)
            {
                MessageBox.Show(MessageDetail + ": No Message");
                return;
            }
            eType = eEx.GetType();
            eMessage = eEx.Message;
            MessageBox.Show(MessageDetail + "\n" + eMessage);
        }

        #endregion

    }
    /// <summary>
    /// One diagnosis slot that pairs an ICD-9 code with an ICD-10 code, each with a description.
    /// </summary>
    public class ICDItem
    {
        //There's always 12 of these in a stack
        public ICDItem()
        {
            // All four fields start as empty strings rather than null, which the string.Empty
            // comparisons in BackFillMemberICDItems depend on.
            Clear();
        }
        public void Clear()
        {
            ICD9_Id = string.Empty;
            ICD9_Description = string.Empty;
            ICD10_Id = string.Empty;
            ICD10_Description = string.Empty;
        }
        public string ICD9_Id { get; set; }
        public string ICD9_Description { get; set; }
        public string ICD10_Id { get; set; }
        public string ICD10_Description { get; set; }

    }
}
