namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
{
	/// <summary>
	/// Demographic Information
	/// </summary>
	public interface _NGEPMIDMGSegment
	{
		/// <summary>
		/// Segment Name (always start with 3 uppercase letters)
		/// </summary>
		string SegName {get;}
		/// <summary>
		/// Date / Time / Period Qualifier
		/// </summary>
		string DMG01 {get;}
		/// <summary>
		/// Date / Time / Period
		/// </summary>
		string DMG02 {get; set;}
		/// <summary>
		/// Gender Code
		/// </summary>
		string DMG03 {get; set;}
	}
}
