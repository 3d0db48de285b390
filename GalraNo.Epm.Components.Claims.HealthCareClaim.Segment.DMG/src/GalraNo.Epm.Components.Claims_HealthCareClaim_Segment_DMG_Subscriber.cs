/*
 * Represents the subscriber's DMG demographic segment: a date string and a gender enum exposed
 * through the DMG interface. DMG01 is fixed to "D8", and DMG03 converts the enum to and from F, M
 * or U. NGEPMCDMGSegments.AddSubscriber creates and stores instances. Setting Required to true
 * calls the parent's IncrementSegmentCount, so SegmentParent must be set first.
 */
using System;
using GalraNo.Epm.Components.Claims.SegmentParent;
using Microsoft.VisualBasic;

namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
{

	/// <summary>
	/// Demographic Information
	/// </summary>
	public class NGEPMCDMGSubscriber : _NGEPMIDMGSegment
	{
		private string msDateTime;
		/// <summary>
		/// Starts at 0, which is mmDMGGenderCodeFemale, so an unset gender reads back as "F".
		/// </summary>
		private NGEPMCDMGSegments.DMGGenderCode meGender;
		private bool mbRequired;
		private NGEPMISegmentParent mobjSegParent;
		
		/// <summary>
		/// NGEPMCDMGSubscriber Constructor
		/// </summary>
		public NGEPMCDMGSubscriber(): base()
		{
			
		}

		public NGEPMISegmentParent SegmentParent
		{
			get
			{
				return mobjSegParent;
			}
			set
			{
				mobjSegParent = value;
			}
		}

		public bool Required
		{
			get
			{
				return mbRequired;
			}
			set
			{
				mbRequired = value;
				// Every true assignment adds one to the parent's count, even when the flag was
				// already true.
				if (mbRequired)
				{
					mobjSegParent.IncrementSegmentCount();
				}
				
			}
		}

		public string DateTimePeriodQual
		{
			get
			{
				string DateTimePeriodQualRet = default;
				DateTimePeriodQualRet = "D8";
				return DateTimePeriodQualRet;
			}
		}

		public string DateTimePeriod
		{
			get
			{
				return msDateTime;
			}
			set
			{
				msDateTime = value;
			}
		}

		public NGEPMCDMGSegments.DMGGenderCode GenderCode
		{
			get
			{
				return meGender;
			}
			set
			{
				meGender = value;
			}
		}
		
#region "NGEPMIDMGSegment"

		string _NGEPMIDMGSegment.DMG01
		{
			get
			{
				string NGEPMIDMGSegment_DMG01Ret = default;
				NGEPMIDMGSegment_DMG01Ret = DateTimePeriodQual;
				return NGEPMIDMGSegment_DMG01Ret;
			}
		}

		string _NGEPMIDMGSegment.DMG02
		{
			get
			{
				string NGEPMIDMGSegment_DMG02Ret = default;
				NGEPMIDMGSegment_DMG02Ret = DateTimePeriod;
				return NGEPMIDMGSegment_DMG02Ret;
			}
			set
			{
				DateTimePeriod = value;
			}
		}

		string _NGEPMIDMGSegment.DMG03
		{
			get
			{
				string NGEPMIDMGSegment_DMG03Ret = default;
				
				// Only the three defined members produce a letter; any other enum value returns
				// null.
				switch (GenderCode)
				{
					case NGEPMCDMGSegments.DMGGenderCode.mmDMGGenderCodeFemale:
						NGEPMIDMGSegment_DMG03Ret = "F";
						break;
					case NGEPMCDMGSegments.DMGGenderCode.mmDMGGenderCodeMale:
						NGEPMIDMGSegment_DMG03Ret = "M";
						break;
					case NGEPMCDMGSegments.DMGGenderCode.mmDMGGenderCodeUnknown:
						NGEPMIDMGSegment_DMG03Ret = "U";
						break;
					default:
						
						break;
				}
				
				return NGEPMIDMGSegment_DMG03Ret;
			}
			set
			{
				// Case-sensitive: lowercase, empty or null input throws, and the existing
				// GenderCode is kept.
				switch (value)
				{
					case "F":
						GenderCode = NGEPMCDMGSegments.DMGGenderCode.mmDMGGenderCodeFemale;
						break;
					case "M":
						GenderCode = NGEPMCDMGSegments.DMGGenderCode.mmDMGGenderCodeMale;
						break;
					case "U":
						GenderCode = NGEPMCDMGSegments.DMGGenderCode.mmDMGGenderCodeUnknown;
						break;
					default:
						
						throw new ArgumentException("Unexpected value of '" + value + "' for NGEPMIDMGSegment_DMG03");
				}
			}
		}

		string _NGEPMIDMGSegment.SegName
		{
			get
			{
				return "DMG";
			}
		}
#endregion
	}
}
