/*
 * Holds one procedure charge's context and twelve paired ICD-9/ICD-10 diagnosis slots, and fills
 * in or repacks those slots from database lookups. DirectMatchesFound walks the slots and calls
 * SearchFor9To10DirectMatch for each one that has an ICD-9 code but no ICD-10 code; that method
 * runs a search procedure and writes the result straight into the slot. BackFillMemberICDItems
 * rebuilds all twelve slots from the encounter's stored mappings. It packs the results into a
 * fresh list through AddToEmptySlot, asks the user before dropping anything that does not fit, and
 * then copies the list back. EncounterDateTime, DiagnosisCodeLibId and EncId must be set before
 * these lookups run, since they are sent as query parameters.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.DataHelpers;
using GalraNo.EMR.Data.Diagnosis;

namespace GalraNo.EMR.Dialogs.ICDMapping
{
    public class ProcedureCharge
    {
        /// <summary>
        /// Written into ICD10_Id when a code has several direct matches. Because the value is
        /// non-empty, later DirectMatchesFound passes skip that slot, and AddToEmptySlot treats it
        /// as occupied.
        /// </summary>
        private string sMultiple = "<Multiple>";
        /// <summary>
        /// The constructor fills this list with exactly twelve entries. DirectMatchesFound indexes
        /// 0 to 11 directly, so a shorter list would throw, and that exception is turned into a
        /// false result.
        /// </summary>
        public BindingList<ICDItem> ICDItems = new BindingList<ICDItem>();
        public ProcedureCharge()
        {
            try
            {
                // Blank defaults, so that callers reading a fresh instance see empty strings
                // rather than null.
                ServiceItemId = ServiceItemDescription = string.Empty;
                EncounterDateTime = DateTime.MinValue;
                UserId = 0;
                EnterpriseId = string.Empty;
                PracticeId = string.Empty;
                EnterpriseChart = false;
                EncId = Guid.Empty;
                DiagnosisCodeLibId = Guid.Empty;
                ProviderId = Guid.Empty;
                // Creates the twelve blank slots that every other method in the class indexes
                // into.
                for (int iCurIndex = 0; iCurIndex < 12; iCurIndex++)
                {
                    ICDItems.Add(new ICDItem());
                }
            }
            catch (Exception ex)
            {
                // Reports the failure in a message box and returns a partly initialised instance
                // instead of rethrowing.
                CatchHandler(ex);
            }
        }

        #region Properties

        public string ServiceItemId { get; set; }

        public string ServiceItemDescription { get; set; }

        public DateTime EncounterDateTime { get; set; }

        public Int32 UserId { get; set; }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public bool EnterpriseChart { get; set; }

        public Guid EncId { get; set; }

        public Guid DiagnosisCodeLibId { get; set; }

        public Guid ProviderId { get; set; }
        #endregion Properties

        #region public

        /// <summary>
        /// Search for a direct match for any non-matched ICD codes
        /// </summary>
        public bool DirectMatchesFound()
        {
            // Starts true and is cleared by any slot that fails. The loop still continues, so
            // every qualifying slot gets its own lookup.
            bool match = true;

            try
            {
                //
                // See if we don't have a match and do a direct 9-10 lookup
                //

                for (int index = 0; index < 12; index++)
                {
                    // Only slots with an ICD-9 code and an empty ICD-10 code are searched. A slot
                    // already holding the sMultiple marker is therefore not searched again.
                    if (string.IsNullOrEmpty(ICDItems[index].ICD10_Id) && !string.IsNullOrEmpty(ICDItems[index].ICD9_Id))
                    {
                        if (!SearchFor9To10DirectMatch(index))
                            match = false;
                    }
                }
            }
            catch (Exception)
            {
                // Slots filled before the exception keep their new ICD-10 values even though the
                // result is false.
                return false;
            }
            return match;
        }

        /// <summary>
        /// Search for a 9-10 direct match for a 9 code
        /// </summary>
        public bool SearchFor9To10DirectMatch(int index)
        {
            bool match = true;
            try
            {
                const string SEARCH_PROC_NAME = "ng_search_legacy_dualcoding";

                List<SmartParam> lstSmartParams = new List<SmartParam>();
                lstSmartParams.Add(new SmartParam("pi_encounter_date", EncounterDateTime));
                lstSmartParams.Add(new SmartParam("pi_diag_lib_Id", DiagnosisCodeLibId));

                // With no ICD-9 code there is no query, and the method returns true.
                if (!string.IsNullOrEmpty(ICDItems[index].ICD9_Id))
                {
                    lstSmartParams.Add(new SmartParam("pi_search", ICDItems[index].ICD9_Id));
                    // Each call opens and disposes its own database client, so a full pass can
                    // open up to twelve connections in turn.
                    using (DatabaseClient oDBClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        using (SmartDataTable DT = new SmartDataTable(SEARCH_PROC_NAME, oDBClient, lstSmartParams.ToArray()))
                        {
                            // No match clears both ICD-10 fields, so stale values from an earlier
                            // lookup do not survive.
                            if (DT.DataTable.Rows.Count == 0)
                            {

                                ICDItems[index].ICD10_Id = "";
                                ICDItems[index].ICD10_Description = "";
                                match = false;
                            }
                            else if (DT.DataTable.Rows.Count > 1)
                            {
                                //There are multiple direct matches for the 9 code, we can't auto-fill in
                                ICDItems[index].ICD10_Id = sMultiple;
                                // Only the id is replaced by the marker; the existing
                                // ICD10_Description is left as it was.
                                match = false;
                            }
                            else
                            {
                                // Exactly one row is the only case that auto-fills, taking the
                                // code from the ICD column and its text from the TERM column.
                                ICDItems[index].ICD10_Id = DT.DataTable.Rows[0]["ICD"].ToString();
                                ICDItems[index].ICD10_Description = DT.DataTable.Rows[0]["TERM"].ToString();
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
            return match;
        }
        
        /// <summary>
        /// Adds backfillable ICD mapping to empty ICD slots. Returns false for user abort
        /// </summary>
        public bool BackFillMemberICDItems()
        {
            try
            {
                // emptyTempList has the same count as ICDItems and becomes the new slot contents.
                // unreachedTempList collects items that found no free slot.
                DiagnosisDbHelper diagHelper = new DiagnosisDbHelper();
                List<ICDItem> emptyTempList = new List<ICDItem>();
                List<ICDItem> unreachedTempList = new List<ICDItem>();
                for (int i = 0; i < ICDItems.Count; i++)
                {
                    emptyTempList.Add(new ICDItem());
                }
                for (int i = 0; i < ICDItems.Count; i++)
                {
                    // Slots that already hold only an ICD-10 code are carried over unchanged,
                    // including their UniqId.
                    if (string.IsNullOrEmpty(ICDItems[i].ICD9_Id) && !string.IsNullOrEmpty(ICDItems[i].ICD10_Id))
                    {
                        ICDItem keepItem = new ICDItem();
                        keepItem.ICD9_Id = string.Empty;
                        keepItem.ICD9_Description = string.Empty;
                        keepItem.ICD10_Id = ICDItems[i].ICD10_Id;
                        keepItem.ICD10_Description = ICDItems[i].ICD10_Description;
                        keepItem.UniqId = ICDItems[i].UniqId;
                        if (!AddToEmptySlot(keepItem, emptyTempList))
                        {
                            unreachedTempList.Add(keepItem);
                        }
                        continue;
                    }
                    if (!string.IsNullOrEmpty(ICDItems[i].ICD9_Id))
                    {
                        ICDItem newItem = new ICDItem();
                        // The stored id is looked up again, and its CodeSystem decides whether it
                        // is really an ICD-9 code ("09") or an ICD-10 code ("10").
                        IDiagnosisData data = diagHelper.GetDiagnosisDetailByDxCodeId(ICDItems[i].ICD9_Id);
                        if (data != null)
                        {
                            if (data.CodeSystem == "09")
                            {
                                EncIcdMappingHelper encicdMappingHelper = new EncIcdMappingHelper();
                                List<EncIcdMapping> encIcdMapping = encicdMappingHelper.GetMapping(EncId, data.Icd9cmCodeId);
                                // With no stored mapping for this encounter, the ICD-9 code is
                                // kept alone in a slot with its description.
                                if (encIcdMapping.Count == 0)
                                {
                                    newItem.ICD9_Id = data.Icd9cmCodeId;
                                    newItem.ICD9_Description = data.Description;
                                    if (!AddToEmptySlot(newItem, emptyTempList))
                                    {
                                        unreachedTempList.Add(newItem);
                                    }
                                    continue;
                                }
                                
                                // Each mapping takes its own slot, so one ICD-9 code with three
                                // mapped ICD-10 codes uses three slots. For example, with eleven
                                // ICD-9 slots where the first code has two mappings, twelve slots
                                // are needed. Items are packed in processing order, so any
                                // overflow comes from the later slots.
                                while (encIcdMapping.Count != 0)
                                {
                                    newItem = new ICDItem();
                                    newItem.ICD9_Id = data.Icd9cmCodeId;
                                    newItem.ICD9_Description = data.Description;

                                    newItem.ICD10_Id = encIcdMapping[0].Icd10_Id;
                                    newItem.ICD10_Description = encIcdMapping[0].Icd10_Description;

                                    newItem.UniqId = encIcdMapping[0].UniqId;

                                    IDiagnosisData dataCode10 = diagHelper.GetDiagnosisDetailByDxCodeId(encIcdMapping[0].Icd10_Id);
                                    // A mapping without its own ICD-10 description borrows the
                                    // description from that code's diagnosis detail.
                                    if (dataCode10 != null && string.IsNullOrWhiteSpace(newItem.ICD10_Description))
                                        newItem.ICD10_Description = dataCode10.Description;

                                    if (!AddToEmptySlot(newItem, emptyTempList))
                                    {
                                        unreachedTempList.Add(newItem);
                                    }
                                    // Consumes the list from the front, which is what ends the
                                    // while loop.
                                    encIcdMapping.RemoveAt(0);
                                }
                            }
                            else if (data.CodeSystem == "10")
                            {
                                // An ICD-10 code found in the ICD-9 field is moved to the ICD-10
                                // side. Its id is read from Icd9cmCodeId, the same property used
                                // for ICD-9 codes.
                                newItem.ICD9_Id = string.Empty;
                                newItem.ICD9_Description = string.Empty;

                                newItem.ICD10_Id = data.Icd9cmCodeId;
                                newItem.ICD10_Description = data.Description;

                                if (!AddToEmptySlot(newItem, emptyTempList))
                                {
                                    unreachedTempList.Add(newItem);
                                }
                            }
                        }
                        else
                        {
                            // A code the helper does not recognise is kept by id only; no
                            // description is copied for it.
                            newItem.ICD9_Id = ICDItems[i].ICD9_Id;
                            if (!AddToEmptySlot(newItem, emptyTempList))
                            {
                                unreachedTempList.Add(newItem);
                            }
                        }
                    }
                }

                //Check and see if they are trying to charge with codes that won't save
                if (unreachedTempList.Count > 0)
                {
                    string errorMessage = "These diagnoses will be missing from the charge, is that ok?\n";
                    foreach (ICDItem temp in unreachedTempList)
                    {
                        if (temp.ICD9_Id != string.Empty || temp.ICD10_Id != string.Empty)
                        {
                            string sIdContent = string.Empty;
                            if (temp.ICD9_Id != string.Empty)
                            {
                                // Each entry starts on a new line and is padded to 16 characters
                                // before its description. For example, "\nICD9: " is 7 characters,
                                // so a 5-character id makes 12, and four spaces are added.
                                sIdContent += string.Format("\nICD9: {0}", temp.ICD9_Id);
                                if (temp.ICD9_Description != string.Empty)
                                {
                                    errorMessage += sIdContent.PadRight(16);
                                    errorMessage += temp.ICD9_Description;
                                }
                            }
                            if (temp.ICD10_Id != string.Empty)
                            {
                                sIdContent += string.Format("\nICD10: {0}", temp.ICD10_Id);
                                if (temp.ICD10_Description != string.Empty)
                                {
                                    errorMessage += sIdContent.PadRight(16);
                                    errorMessage += temp.ICD10_Description;
                                }
                            }
                        }
                    }

                    // Answering No returns before the copy-back, so ICDItems stays as it was.
                    // Answering Yes keeps only what fit and loses the unreached items.
                    if (MessageBox.Show(errorMessage, "Not enough free places to add", MessageBoxButtons.YesNo) == DialogResult.No)
                    {
                        return false;
                    }
                }
                // Values are copied field by field into the existing ICDItem objects rather than
                // replacing them, so the same instances stay in the BindingList. The equal counts
                // keep the indexes aligned.
                for (int index = 0; index < ICDItems.Count; index++)
                {
                    ICDItems[index].ICD9_Id = emptyTempList[index].ICD9_Id;
                    ICDItems[index].ICD9_Description = emptyTempList[index].ICD9_Description;
                    ICDItems[index].ICD10_Id = emptyTempList[index].ICD10_Id;
                    ICDItems[index].ICD10_Description = emptyTempList[index].ICD10_Description;
                    ICDItems[index].UniqId = emptyTempList[index].UniqId;
                }
            }
            catch (Exception) { }
            // A swallowed exception also reaches this line, so true is returned whether or not the
            // copy-back completed.
            return true;
        }
        #endregion

        #region Private

        /// <summary>
        /// Puts source into the first empty slot
        /// </summary>
        /// <param name="source">The item to put</param>
        /// <param name="destination">The slots</param>
        /// <returns>True if destination had any blank slots, false otherwise</returns>
        private bool AddToEmptySlot(ICDItem source, List<ICDItem> destination)
        {
            bool addedToEmpty = false;

            try
            {
                for (int i = 0; i < destination.Count; i++)
                {
                    // A slot counts as empty only when both ids are null, empty or whitespace;
                    // descriptions and UniqId are not checked.
                    if (string.IsNullOrWhiteSpace(destination[i].ICD9_Id) && string.IsNullOrWhiteSpace(destination[i].ICD10_Id))
                    {

                        // Values are copied into the destination's own item, so the source object
                        // is never placed in the list itself.
                        destination[i].ICD9_Id = source.ICD9_Id;
                        destination[i].ICD9_Description = source.ICD9_Description;

                        destination[i].ICD10_Id = source.ICD10_Id;
                        destination[i].ICD10_Description = source.ICD10_Description;

                        destination[i].UniqId = source.UniqId;

                        addedToEmpty = true;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex);
            }
            // False means every slot was occupied, and the caller then records the item as
            // unreached.
            return addedToEmpty;
        }


        private void CatchHandler(Exception eEx)
        {
            StackTrace stackTrace = new StackTrace();
            // Frame 1 is the method that called CatchHandler, so the message names the method
            // where the exception was caught, such as the constructor or AddToEmptySlot.
            System.Reflection.MethodBase currentMethod = stackTrace.GetFrame(1).GetMethod();
            string sErrorMessage = "Namespace: " + currentMethod.DeclaringType.FullName +"\nFuntion: " + currentMethod.Name;
            // A null exception still produces a message box, with "No Message" in place of the
            // exception text.
            if (eEx == null)
                MessageBox.Show(sErrorMessage + ": No Message");
            else
            {
                var exMessage = eEx.Message;
                MessageBox.Show(sErrorMessage + "\n" + exMessage);
            }
           
        }
        #endregion Private
    }
}
