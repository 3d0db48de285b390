namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
	using System;

	/// <summary>
	/// This is the base class that is returned when an
	/// IMatchInputUI asks for the values it needs present for a match.
	/// It contains all the hooks needed for a user to stop the current action.
	/// </summary>
    public class BaseMatchInputResult
    {
		/// <summary>
		/// Defaults to None with an empty error, so a fresh result never reads as an error.
		/// </summary>
		public BaseMatchInputResult()
		{
			Type = MatchInputType.None;
			Error = string.Empty;
		}

		public MatchInputType Type { get; set; }
		public string Error { get; set; }

		public override string ToString()
		{
			// The error text is appended only when Type is Error; any other Type prints just the
			// type.
			string result = "MatchInputResult: " + Type.ToString() + ".";

			if (Type == MatchInputType.Error)
				result += " Error: " + Error;

			return result;
		}
    }
}
