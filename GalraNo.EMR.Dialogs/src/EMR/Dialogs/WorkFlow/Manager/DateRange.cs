namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
	/// <summary>
	/// Contains Utility classes for the Work Flow Manager
	/// </summary>
	internal struct DateRange
	{
		/// <summary>
		/// Dates kept as strings; no format or start-before-end order is enforced.
		/// </summary>
		public string start;
		public string end;

		public DateRange(string start, string end)
		{
			this.start = start;
			this.end = end;
		}
	}
}
