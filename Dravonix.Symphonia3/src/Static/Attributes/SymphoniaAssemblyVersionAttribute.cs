namespace Dravonix.Symphonia3.Static.Attributes {
	using System;

	/// <summary>Used by LoadXML to verify the version from a parser dll</summary>
	[AttributeUsage( AttributeTargets.Assembly )]
	public sealed class SymphoniaAssemblyVersionAttribute : Attribute {
		/// <summary>Stores the version</summary>
		private Version version;
		
		/// <summary>Constructor</summary>
		public SymphoniaAssemblyVersionAttribute( int major, int minor, int build, int revision ) {
			// The four parts map directly onto System.Version, so comparisons follow its ordering
			// of major, minor, build, then revision.
			this.version = new Version( major, minor, build, revision );
		}
		
		/// <summary>Gets the version</summary>
		public Version Version {
			get {
				return this.version;
			}
		}
	}
} // namespace Dravonix.Symphonia3.Static.Attributes
