/*
 * Holds DMG demographic segments for the patient, subscriber and other-subscriber roles, and
 * collects them in a VB Collection. Each role class stores a date string and a gender enum and
 * exposes them through the DMG01–DMG03 interface members. DMG01 is fixed to "D8", and DMG03 turns
 * the enum into the letters F, M and U and back. NGEPMCDMGSegments builds a segment in one of its
 * AddX methods, stores it (under a key when one is given) and returns it for the caller to fill.
 * The caller must set SegmentParent on a returned segment before setting Required to true, because
 * that setter calls the parent.
 */
using System;
using GalraNo.Epm.Components.Claims.SegmentParent;
using Microsoft.VisualBasic;

namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
{

	/// <summary>
	/// Demographic Information
	/// </summary>
	public class NGEPMCDMGOtherSubscriber : _NGEPMIDMGSegment
	{
		private string msDateTime;
		/// <summary>
		/// An enum field starts at 0, which is mmDMGGenderCodeFemale, so a segment whose gender was
		/// never set reports "F" from DMG03.
		/// </summary>
		private NGEPMCDMGSegments.DMGGenderCode meGender;
		private bool mbRequired;
		/// <summary>
		/// Parent that is notified when Required becomes true; the collection's Add methods do not
		/// assign it.
		/// </summary>
		private NGEPMISegmentParent mobjSegParent;
		
		/// <summary>
		/// NGEPMCDMGOtherSubscriber Constructor
		/// </summary>
		public NGEPMCDMGOtherSubscriber(): base()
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
				// Each assignment of true increments the parent's count, repeated ones included,
				// and dereferences SegmentParent, so the parent must be set first; assigning false
				// only stores the flag.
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
				// The qualifier is constant, so the value put into DateTimePeriod is read as an
				// eight-digit year-month-day string under "D8".
				DateTimePeriodQualRet = "D8";
				return DateTimePeriodQualRet;
			}
		}

		public string DateTimePeriod
		{
			get
			{
				// Returned as stored, with no format or length check, so DMG02 yields exactly what
				// was set, null included.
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
				
				// Maps the enum to its one-letter code; a cast value outside the three defined
				// members matches no case and returns null.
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
				// The match is case-sensitive: only "F", "M" and "U" are accepted, and "f", "" or
				// null reach default and throw, leaving GenderCode unchanged.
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
				// Segment identifier returned by every DMG role class here, whatever the role.
				return "DMG";
			}
		}
#endregion
	}

	/// <summary>
	/// Demographic Information
	/// </summary>
	public class NGEPMCDMGPatient : _NGEPMIDMGSegment
	{
		/// <summary>
		/// Same fields and behaviour as NGEPMCDMGOtherSubscriber, including the Female default and
		/// the parent call in Required; only the type differs, so AddPatient can return a
		/// role-specific object.
		/// </summary>
		private string msDateTime;
		private NGEPMCDMGSegments.DMGGenderCode meGender;
		private bool mbRequired;
		private NGEPMISegmentParent mobjSegParent;
		
		/// <summary>
		/// NGEPMCDMGPatient Constructor
		/// </summary>
		public NGEPMCDMGPatient(): base()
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
				// As in the other roles, SegmentParent must be assigned before this runs with
				// true.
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
				// Unknown codes throw here as well, so a bad DMG03 value never silently changes
				// the stored gender.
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

	/// <summary>
	/// Demographic Information
	/// </summary>
	public class NGEPMCDMGSegments : System.Collections.IEnumerable
	{

		/// <summary>
		/// The numeric values matter: 0 is what an unassigned GenderCode field holds.
		/// </summary>
		public enum DMGGenderCode
		{
			mmDMGGenderCodeFemale = 0,
			mmDMGGenderCodeMale = 1,
			mmDMGGenderCodeUnknown = 2
		}
		
		/// <summary>
		/// Integer indexes into this Collection are 1-based, and string keys must be unique; adding
		/// a duplicate key throws an ArgumentException.
		/// </summary>
		private Microsoft.VisualBasic.Collection mcolDMGSegments;
#region "Add Methods"

		/// <summary>
		/// Private helper that stores a bare NGEPMIDMGSegment, whose setters discard values and
		/// whose getters return empty strings.
		/// </summary>
		private _NGEPMIDMGSegment Add(string sKey = "")
		{
			_NGEPMIDMGSegment Add = default;
			
			_NGEPMIDMGSegment objSegment = default;
			objSegment = new NGEPMIDMGSegment();
			AddDMGSegment(objSegment, sKey);
			//returns the new Segment object
			Add = objSegment;
			objSegment = null;
			
			return Add;
		}

		public NGEPMCDMGSubscriber AddSubscriber(string sKey = "")
		{
			NGEPMCDMGSubscriber AddSubscriber = default;
			
			NGEPMCDMGSubscriber objSegment = default;
			objSegment = new NGEPMCDMGSubscriber();
			// The segment is stored before it is returned, so values set on the returned object
			// later are also seen through the indexer and enumerator.
			AddDMGSegment(objSegment, sKey);
			//returns the new Segment object
			AddSubscriber = objSegment;
			objSegment = null;
			
			return AddSubscriber;
		}

		public NGEPMCDMGPatient AddPatient(string sKey = "")
		{
			NGEPMCDMGPatient AddPatient = default;
			
			NGEPMCDMGPatient objSegment = default;
			objSegment = new NGEPMCDMGPatient();
			AddDMGSegment(objSegment, sKey);
			//returns the new Segment object
			AddPatient = objSegment;
			objSegment = null;
			
			return AddPatient;
		}

		public NGEPMCDMGOtherSubscriber AddOtherSubscriber(string sKey = "")
		{
			NGEPMCDMGOtherSubscriber AddOtherSubscriber = default;
			
			NGEPMCDMGOtherSubscriber objSegment = default;
			objSegment = new NGEPMCDMGOtherSubscriber();
			AddDMGSegment(objSegment, sKey);
			//returns the new Segment object
			AddOtherSubscriber = objSegment;
			objSegment = null;
			
			return AddOtherSubscriber;
		}
#endregion

		/// <summary>
		/// Takes either a 1-based position or a string key; the result is typed as the interface,
		/// so role-specific members such as Required need a cast.
		/// </summary>
		public _NGEPMIDMGSegment this[object vIndexKey]
		{
			get
			{
				return (_NGEPMIDMGSegment)mcolDMGSegments[vIndexKey];
			}
		}
		
		public int Count
		{
			get
			{
				return mcolDMGSegments.Count;
			}
		}
		
		public System.Collections.IEnumerator GetEnumerator()
		{
			return mcolDMGSegments.GetEnumerator();
		}

		/// <summary>
		/// Positions are 1-based, and later items move down by one after a removal, so removing in
		/// a forward loop skips entries.
		/// </summary>
		public void Remove(int iIndex)
		{
			mcolDMGSegments.Remove(iIndex);
		}

		public void Remove(string sKey)
		{
			mcolDMGSegments.Remove(sKey);
		}

		/// <summary>
		/// Kills all segments in the Segment Collection
		/// </summary>
		public void KillSegments()
		{
			//destroy the collection
			mcolDMGSegments.Clear();
			//make the _ objects nothing now
			_NGEPMIDMGSegment objDMGSegment = null;
		}
		
		/// <summary>
		/// NGEPMCDMGSegments Constructor
		/// </summary>
		public NGEPMCDMGSegments()
		{
			// Created here so that Add, Count and the indexer never meet a null collection.
			mcolDMGSegments = new Microsoft.VisualBasic.Collection();
		}
		
		/// <summary>
		/// Call this to add a Segment to the Segment collection
		/// </summary>
		private void AddDMGSegment(_NGEPMIDMGSegment objSegment, string sKey = "")
		{
			//add to the collection
			//if Key isn't sent, do a normal add to the collection
			if (Strings.Len(sKey) == 0)
			{
				// Strings.Len returns 0 for null as well as "", so either adds the segment without
				// a key, and it can then be reached only by position or enumeration.
				mcolDMGSegments.Add(objSegment);
			}
			else
			{
				mcolDMGSegments.Add(objSegment, sKey);
			}
		}
	}
}
