namespace DORDEREX.Stress
{
	/// <summary>
	/// Values follow declaration order from zero, so YYMMDD is the default. Reordering changes any
	/// stored numbers.
	/// </summary>
	public enum DATE_FORMAT
	{
		///<summary>YYYYMMDD, i.e. Canada</summary>
		YYMMDD, 
		///<summary>MMDDYYYY, i.e. USA</summary>
		MMDDYY, 
		///<summary>DDMMYYYY, i.e. Europe</summary>
		DDMMYY
	};

    /// <summary>
    /// NONE is zero, so a default-initialised report type means no report. Add new types at the end
    /// to keep existing numbers.
    /// </summary>
    internal enum EnumRptTypes
    {
        ///<summary> None. </summary>
        NONE,
        ///<summary> A cover page. </summary>
        COVER_PAGE,
        ///<summary> An avg beat table. </summary>
        SUMMARY_TABLE, 
        ///<summary> A detailed report contains ECG, trend data, and average beat view under separate leads. </summary>
        DETAILED_AVG_BEAT_RPT, 
        ///<summary> A summary average beat report contains ECG, all in a single lead. </summary>
        SUMMARY_AVG_BEAT_RPT, 
        ///<summary> A report contains trend data.</summary>
        TREND_RPT, 
        ///<summary> A Detailed rhytm report contains ECG, trend data, and details rhythm strips. </summary>
        DETAILED_RHYTHM_STRIP_RPT, 
        ///<summary> A summary rhythm report contains ECG rhythm strips. </summary>
        SUMMARY_RHYTHM_STRIP_RPT, 
        ///<summary> A report contains 12-lead ECGs. </summary>
        RESTING_ECG_RPT,
        ///<summary> A report contains Full Disclosure wave forms. </summary>
        FULL_DISCLOSURE_RPT,
    }
}
