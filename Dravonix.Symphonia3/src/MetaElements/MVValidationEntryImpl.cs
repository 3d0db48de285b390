/*
 * Pairs a validation value with its description, both set once in the constructor and exposed only
 * through read-only properties.
 */
using Dravonix.Symphonia3.MetaElements;

namespace Dravonix.Symphonia3.MetaElements
{
	internal sealed class MVValidationEntryImpl : IMVValidationEntry
	{
		private string val;
		private string description;

		internal MVValidationEntryImpl(string val, string description)
		{
			this.val = val;
			this.description = description;
		}

		#region IValidationEntry Members

		public string Value
		{
			get
			{
				return val;
			}
		}

		public string Description
		{
			get
			{
				return description;
			}
		}

		#endregion
	};
}
