/*
 * Callback delegates for grid data, status text, a PBM name and thread completion, plus enums for
 * refill match state, match error kind and list-view columns.
 */
namespace GalraNo.EMR.Dialogs.ERx
{
    public delegate void DelegateSetData(Controls.Grids.NG_OLDataGridViewData[] Data, bool bSuccessfulResponse, string StatusString, string MessageIDFromSS, string PBMName);
    public delegate void DelegateSetInfo(string StatusString);
    public delegate void DelegateSetPBM(string PBM);
    public delegate void DelegateThreadFinished();

    /// <summary>
    /// Values are explicit, so reordering members keeps their numbers. Unmatchable is 0 and
    /// therefore the default of an unset field.
    /// </summary>
    public enum MatchStatus { Unmatchable = 0, None = 1, Fetched = 2, Linked = 3, Matched = 4, MatchedNoMed = 5, MatchedNoRx = 6, Denied = 7, DeniedOther = 8, Approved = 9, ApprovedOther = 10, Error = 11, Submitted = 12 }
    public enum MatchErrorType
    {
        /// <summary>
        /// NonMatchedPerson below shares NonMatchedPatient's value, so a switch cannot list both as
        /// separate cases.
        /// </summary>
        NonMatchedPatient, NonMatchedDrug, NonMatchedRx, None,
        // The name the refill screen also gives an unmatched patient.
        NonMatchedPerson = NonMatchedPatient
    };

    public enum UnmatchedRxListViewColumns
    {
        /// <summary>
        /// Column values start at 1, not 0.
        /// </summary>
        PatName = 1, Medication = 2, SIG = 3, Qty = 4, Refills = 5, Written = 6, PharmacyNote = 7, To = 8, From = 9, DEA = 10, DaysSupplied = 11, LastFilled = 12, Pharmacy = 13
    }
}
