using System;
using System.Xml.Serialization;

namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// Type to express a time interval.
	/// </summary>
	[Serializable]
	public sealed class TimeInterval
	{
		/// <summary>
		/// Either end may be null, and nothing checks that Begin comes before End.
		/// </summary>
		private PartialDateTime _Begin;
		private PartialDateTime _End;

		/// <summary>
		/// Gets or sets the begin date of the time interval.
		/// </summary>
		/// <value>Begin date.</value>
		public PartialDateTime Begin
		{
			get
			{
				return _Begin;
			}
			set
			{
				_Begin = value;
			}
		}

		/// <summary>
		/// Gets or sets the end date of the time interval.
		/// </summary>
		/// <value>End date.</value>
		public PartialDateTime End
		{
			get
			{
				return _End;
			}
			set
			{
				_End = value;
			}
		}
	}
}
