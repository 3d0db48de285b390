using System;

namespace Dravonix.Symphonia3.Static.Attributes
{
	/// <summary>
	/// The attribute applied to induction assembly to specify yyyyMMddHHmmss when the assembly was generated.
	/// </summary>
	[AttributeUsage (AttributeTargets.Assembly)]
	public sealed class SymphoniaAssemblyTimeAttribute : System.Attribute
	{
		/// <summary>
		/// Kept exactly as given; no parsing or format check is done.
		/// </summary>
		private string dateTime;

		public SymphoniaAssemblyTimeAttribute (string dateTime)
		{
			this.dateTime = dateTime;
		}

		public string GeneratedTime
		{
			get { return this.dateTime; }
		}
	}
}
