using System;
using System.Collections;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Orders stress profiles by name for the profile list and combo box.
	/// </summary>
	internal class ProfileListItemComparer : IComparer
	{
		public int Compare(object x, object y)
		{
			return string.Compare(((StressProfile)x).strProfileName, ((StressProfile)y).strProfileName, StringComparison.CurrentCultureIgnoreCase);
		}
	}

	/// <summary>
	/// Orders protocols by name for the protocol lists.
	/// </summary>
	internal class ProtocolListItemComparer : IComparer
	{
		public int Compare(object x, object y)
		{
			return string.Compare(((ProtocolSettings)x).Name, ((ProtocolSettings)y).Name, StringComparison.CurrentCultureIgnoreCase);
		}
	}
}
