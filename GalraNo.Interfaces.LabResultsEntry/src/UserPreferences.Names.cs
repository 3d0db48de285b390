namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// The names of the system-wide/user preferences (preferences.preference_name) that the screens read through
	/// UserPreferences.Preference.
	/// </summary>
	internal sealed partial class UserPreferences
	{
		/// <summary>Notification and validation preferences of the results screen.</summary>
		internal static class Keys
		{
			public const string SHOW_REQUIRED_FIELDS = "SHOW_REQUIRED_FIELDS";
			public const string USE_PREF = "USE_PREF";
			public const string USE_PROVIDER = "USE_PROVIDER";
			public const string GRP_NOTIFY = "GRP_NOTIFY";
			public const string TODO_NOTIFY = "TODO_NOTIFY";
		}

		/// <summary>Display preferences of the lab panels.</summary>
		internal static class PreferenceItems
		{
			public const string LAB_RESULTS_MAX_DISPLAY = "LAB_RESULTS_MAX_DISPLAY";
		}
	}
}
