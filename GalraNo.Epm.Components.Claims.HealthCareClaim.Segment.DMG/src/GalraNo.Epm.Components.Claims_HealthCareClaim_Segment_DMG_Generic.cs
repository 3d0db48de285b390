namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
{
	/// <summary>
	/// Demographic Information
	/// </summary>
	public class NGEPMIDMGSegment : _NGEPMIDMGSegment
	{

		/// <summary>
		/// NGEPMIDMGSegment Constructor
		/// </summary>
		public NGEPMIDMGSegment() : base()
		{
		}

		/// <summary>
		/// This generic template is overwritten by the various non-generic Segment Instances.
		/// </summary>
		public string SegName
		{
			get
			{
                string SegName = string.Empty;
				
				return SegName;
			}
		}

		/// <summary>
		/// These are plain methods, not the Required property of the named segment classes, so they
		/// are not part of the segment interface.
		/// </summary>
		public bool get_Required()
		{
			bool Required = default;
			
			return Required;
		}
		public void set_Required(bool Value)
		{
		}

		/// <summary>
		/// This generic template is overwritten by the various non-generic Segment Instances.
		/// Date / Time / Period Qualifier
		/// Component: Y
		/// Required: Y
		/// Situational: N
		/// anychar
		/// Min: 1
		/// Max: 3
		/// Length: 1
		/// D8=Date Expressed As CCYYMMDD
		/// </summary>
		public string DMG01
		{
			get
			{
                string DMG01 = string.Empty;
				
				return DMG01;
			}
		}

		/// <summary>
		/// This generic template is overwritten by the various non-generic Segment Instances.
		/// Date / Time / Period
		/// Component: Y
		/// Required: Y
		/// Situational: N
		/// anychar
		/// Min: 1
		/// Max: 35
		/// </summary>
		public string DMG02
		{
			get
			{
                string DMG02 = string.Empty;
				
				return DMG02;
			}
			
			// Writes are discarded, so on this generic segment DMG02 always reads back empty.
			set
			{
				//not implemented
			}
		}

		/// <summary>
		/// This generic template is overwritten by the various non-generic Segment Instances.
		/// Gender Code
		/// Component: Y
		/// Required: N
		/// Situational: Y
		/// anychar
		/// Min: 1
		/// Max: 1
		/// Length: 1
		/// F=Female
		/// M=Male
		/// U=Unknown
		/// </summary>
		public string DMG03
		{
			get
			{
                string DMG03 = string.Empty;
				
				return DMG03;
			}
			
			// Writes are discarded and no value is checked, unlike the named segments, which throw
			// on an unknown code.
			set
			{
				//not implemented
			}
		}
	}
}
