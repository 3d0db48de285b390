/*
 * Turns a patient's age, an activity level or a score into target heart-rate and METS figures, and
 * persists the settings those calculations use under versioned keys. The calculation methods only
 * read fields, so they can be called in any order and have no effect on each other. GetObjectData
 * always writes version 2, and loading version 1 data fills TargetHrPercent with 85.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
	// Heart Rate Profiles
	// -----------------------------------------------------------------------
    // version modified to remove gender distinction, this calculation is performed in mus.
	[Serializable]
    internal class HrMetsSettings : ISerializable
	{
		//--------------------------------------------------------------------------------
		//--------------------------------------------------------------------------------
		private const int HrMetsSettingsVERSION = 2;
		private int m_Version;

		public bool Use220MinusAge;
		public int XValue;
		public double YValue;
		public int TargetHrPercent;
		public int TargetMetsPercent;

        //--------------------------------------------------------------------------------
        //--------------------------------------------------------------------------------
        public HrMetsSettings()
		{
			// Initialise values to the default
            m_Version = HrMetsSettingsVERSION;
            Use220MinusAge = true;	// Use220MinusAge
            XValue = 196;			// For non 220-Age calcs: 196 + (y)Age
            YValue = 0.9;			// For non 220-Age calcs: (196)x + 0.9Age
            TargetHrPercent = 85;	// Target heart rate, percentage
            TargetMetsPercent = 100;	// Target METS
        }
		//--------------------------------------------------------------------------------
		// Serializing constructor
		// --------------------------------------------
		private HrMetsSettings( SerializationInfo info, StreamingContext context )
		{
			m_Version = info.GetInt32("m_Version");
			Use220MinusAge = info.GetBoolean("Use220MinusAge");
			XValue = info.GetInt32("XValue");
			YValue = info.GetDouble("YValue");
			// Version 1 data has no TargetHrPercent key, so the same 85 the parameterless
			// constructor uses is filled in.
			if (m_Version>=2)
			{
				TargetHrPercent = info.GetInt32("TargetHrPercent");
			}
			else
			{
				TargetHrPercent = 85;
			}

			// TargetMetsPercent is read for every version, so version 1 data must still contain
			// this key.
			TargetMetsPercent = info.GetInt32("TargetMetsPercent");
		}

		// --------------------------------------------
		// the constructor take a typical arguments for the values
		// --------------------------------------------
		public HrMetsSettings( bool Use220, int XVal, double YVal, int HrPercent, int MetsPercent  )
		{
			m_Version = HrMetsSettingsVERSION;
			Use220MinusAge = Use220;
			XValue = XVal;
			YValue = YVal;
			TargetHrPercent = HrPercent;
			TargetMetsPercent = MetsPercent;
		}

		// --------------------------------------------
		// GetObjectData gets called when the object need to be serialized out
		// --------------------------------------------
		public void GetObjectData (SerializationInfo info, StreamingContext context)
		{
			// Writes the current version whatever was loaded, so an object read from version 1
			// data is saved in the version 2 layout.
			m_Version = HrMetsSettingsVERSION;
			info.AddValue("m_Version", m_Version);
			info.AddValue("Use220MinusAge", Use220MinusAge);
			info.AddValue("XValue", XValue);
			info.AddValue("YValue", YValue);
			info.AddValue("TargetHrPercent", TargetHrPercent);
			info.AddValue("TargetMetsPercent", TargetMetsPercent);
		}
        // --------------------------------------------
        // Calculate the target heart rate based on the patient age
        // --------------------------------------------
		public int CalculateTargetHR(int PatientAgeInYears)
		{
			int nCalculatedTargetHR = 0;

			if (Use220MinusAge)
			{
				// With Use220MinusAge set, age 50 gives 220 - 50 = 170.
				nCalculatedTargetHR = 220 - PatientAgeInYears;
			}
			else
			{
				// Otherwise the result is XValue - YValue * age, rounded to the nearest integer by
				// Convert.ToInt32; with the defaults 196 and 0.9, age 50 gives 196 - 45 = 151.
				nCalculatedTargetHR = System.Convert.ToInt32((XValue - YValue * PatientAgeInYears));
			}
			return (nCalculatedTargetHR);
		}

		// --------------------------------
		public int CalcTargetMetsFromEqn(int PatientAgeInYears, PhysicalActivity Pa)
		{
			int TargetMets=0;

			// Each branch is a straight line in age, rounded by Convert.ToInt32. For age 40 the
			// VeryActive line gives 18 - 6 = 12, the two sedentary levels give 10.2, which rounds
			// to 10, and any other level gives 12.7, which rounds to 13.
			if(Pa==PhysicalActivity.VeryActive)  //Pa==0
			{
				TargetMets = System.Convert.ToInt32(18.0-0.15*PatientAgeInYears);
			}
			else if ((Pa==PhysicalActivity.Sendentary)||(Pa==PhysicalActivity.VerySendentary))
			{
				TargetMets = System.Convert.ToInt32(16.6-0.16*PatientAgeInYears);
			}
			else
			{
				TargetMets = System.Convert.ToInt32(18.7-0.15*PatientAgeInYears);
			}
			// This is integer arithmetic and the product is truncated, so 12 at 85 percent gives
			// 1020 / 100 = 10.
			TargetMets = TargetMets*TargetMetsPercent/100;
				return (TargetMets);
		}

		// --------------------------------------------
		public int CalcTargetMetsFromQuestMets(int Age, int MBQ)
		{
			// Age is held to the range 20 to 90, so any age outside it gives the same result as
			// the nearer bound.
			if(Age<20)
			{
				Age=20;
			}
			else if(Age >90)
			{
				Age=90;
			}
			double TargetMets=0;
			// Example: MBQ 5 and age 40 give 19.1 - 8.2 + 13.705 = 24.605.
			double RawValue = 3.82*MBQ-0.205*Age+13.705;
			double[] QuestMetsRawArray =  //index = 0 corresponds to 1MET
				{0,3.5,7.0,11.5,15,18.5,23,27,32,36.5,39.5,44,47.5,51.5,55.0};

			// Values at or above the last table entry cap at 15 and values at or below zero floor
			// at 1. The loop therefore only sees values strictly between 0 and 55, and the table
			// covers that range with no gap.
			if(RawValue>=55.0)
			{
				TargetMets = 15.0;
			}
			else if(RawValue<=0)
			{
				TargetMets = 1.0;
			}
			else
			{
				for(int i=1;i<QuestMetsRawArray.Length;i++)
				{
					if(RawValue>QuestMetsRawArray[i-1] && RawValue <=(QuestMetsRawArray[i]))
					{
						// Linear interpolation in which entry k maps to k + 1. For example, 24.605
						// lies between entries 6 and 7 (23 and 27), so i is 7 and the result is 8
						// - (27 - 24.605) / 4 ≈ 7.40.
						TargetMets = i+1 -((QuestMetsRawArray[i]-RawValue)/(QuestMetsRawArray[i]-QuestMetsRawArray[i-1]));
						break;
					}
				}
			}
			// Here the percentage is applied before rounding, so 7.40 at 100 percent rounds to 7.
			int rMets = System.Convert.ToInt32(TargetMets*TargetMetsPercent/100);
			return (rMets);
		}

		// --------------------------------------------
		public int GetMetsFromActivityQuest(System.Collections.ArrayList ArList)
		{
			int nTargetHighestMets=0;
			int MaxIndex = -1;
			int iCurrentMets = 0;
			for(int i=0;i<ArList.Count;i++)
			{
				// Each element must be a boxed int; any other type makes the unboxing cast throw
				// InvalidCastException.
				iCurrentMets=(int)ArList[i];
				if (iCurrentMets>MaxIndex)
				{
					MaxIndex =iCurrentMets;
				}
			}
			// The result is the largest entry plus one, so [2, 5, 3] gives 6. An empty list, or
			// one whose entries are all -1 or less, gives 0.
			if (MaxIndex!=-1)
			{
				nTargetHighestMets = MaxIndex+1;
			}
			return (nTargetHighestMets);
		}

	}
}
