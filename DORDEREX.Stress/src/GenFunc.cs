/*
 * Static helpers for the stress-test UI that share one resource manager for localized text and
 * captions. They cover deep copies by serializing to a temp file, mm:ss text and TimeSpan
 * conversion, and treadmill and ergometer METs and grade formulas. Other helpers load ECG lead and
 * gain labels into combo boxes and buttons, convert units, build date-time format strings, query
 * the locale's measurement system and find the per-user application data folder. Lead and gain
 * helpers read the same static label arrays, so combo box contents and GetLeadLabel agree index
 * for index.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Microsoft.Win32;

using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Resources;
using System.Globalization;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Holds no instance state; every member is static, and the shared arrays and resource manager
	/// are read but never modified.
	/// </summary>
	internal class GenFunc
	{
        //
        // The lead combo boxes and GetLeadLabel use the lead labels here
        //
        private static string[]  Std12Lgs = {"I", "II", "III", "aVR", "aVL", "aVF", "V1", "V2", "V3", "V4", "V5", "V6"};

		/// <summary>
		/// Used both whole, for non-standard lead order, and with its first character removed
		/// ("aVR"), so the two aVR spellings come from this one string.
		/// </summary>
		private static string	NegAvr = "-aVR";

        [DllImport("kernel32.dll", EntryPoint="GetLocaleInfo", CharSet=CharSet.Unicode)] 
		public static extern int GetLocaleInfo(int Locale,int  LCType,[In] [MarshalAs( UnmanagedType.LPWStr)] string lpLCData , int cchData); 

		/// <summary>
		/// Indexed by the integer value of ECG_GAIN in GetGainLabel; an enum value outside 0–2
		/// yields an empty label instead of throwing.
		/// </summary>
		private static string[] m_strGainLabels = new string[] {"Gain 1/2X", "Gain 1X", "Gain 2X"};


		/// <summary>
		/// Every message, caption and label lookup in this class goes through this manager;
		/// GetString returns null when a name is missing, so callers may receive null text.
		/// </summary>
		private static ResourceManager RM = new ResourceManager("DORDEREX.Stress.SyroNiaStrings", typeof(GenFunc).Assembly);
		/// <summary>
		/// Passed as the LCType argument to GetLocaleInfo in IsLocalUnitOfMeasurementMetric.
		/// </summary>
		private static int LOCALE_IMEASURE = 13;

		public GenFunc()
		{
		}

		/// <summary>
		/// Makes an independent copy of an object with serializable properties.
        /// Notice the object must be serializable (must declare [Serializable]).
        /// Example :
        /// MyObject ObjInstance;
        /// MyObject CopyObjInstance = (MyObject)GenFunc.Clone(ObjInstance);
		/// </summary>
		/// <param name="obj">Object to be cloned. This object must be serializable.</param>
		/// <returns>Cloned object.</returns>
		public static object Clone(object obj)
		{
			// First we create the temp file
			string strTmpFile = Path.GetTempFileName();
			// The path from GetTempFileName is renamed with a "SyroNia_" prefix in the same temp
			// folder; any stale file with that name is deleted first so the Move cannot collide.
			string strTmpFile2 = Path.GetTempPath() + "SyroNia_" + Path.GetFileName(strTmpFile);
			if (File.Exists(strTmpFile2))
			{
				File.Delete(strTmpFile2);
			}
			if (File.Exists(strTmpFile))
			{
				File.Move(strTmpFile, strTmpFile2);
			}
			// Second we create the binary formatter object.
			BinaryFormatter bif = new BinaryFormatter();

			// third we send the object to the streamer to serialize it.
			try
			{
				// FileShare.None keeps other openers out while serializing; the stream is closed
				// in finally so the file can be reopened for reading below.
				Stream sw = new FileStream(strTmpFile2, FileMode.Create, FileAccess.Write, FileShare.None);
				try
				{
					// Serialize operation
					bif.Serialize(sw, obj);
				}
				catch (System.Runtime.Serialization.SerializationException ex)
				{
					// Serialization errors are shown to the user and then rethrown, so callers
					// still see the exception.
					System.Windows.Forms.MessageBox.Show("Serialize failed due to: " + ex.Message);
					throw;
				}
				finally
				{
					sw.Close();
				}
			}
			catch (IOException ex)
			{
				MessageBox.Show(ex.Message);
				throw;
			}
			
			// fourth we create a new returning object instance
			object newobj = null;

			// fourth we retrieve the serialized object from a file.
			try
			{
				// Retrieve information
				// Reads its contents from disk.
				Stream sr = new FileStream(strTmpFile2, FileMode.Open, FileAccess.Read, FileShare.Read);
				// Deserializing from the file just written produces a new object graph that shares
				// no references with obj.
				try
				{
					// Deserialize operation
					newobj = bif.Deserialize(sr);
				}
				catch (System.Runtime.Serialization.SerializationException ex)
				{
					System.Windows.Forms.MessageBox.Show("Deserialize failed due to: " + ex.Message);
					throw;
				}
				finally
				{
					sr.Close();
				}
			}
			catch (IOException ex)
			{
				System.Windows.Forms.MessageBox.Show(ex.Message);
				throw;
			}
			// finally we return the new object created.
			File.Delete(strTmpFile2);
			// The temp file is removed only after both serialize and deserialize succeed.
			return newobj;
		}

		public static string LoadString(string strName)
		{
			// Thin wrapper so other classes can read localized strings without touching RM.
			return RM.GetString(strName);
		}

		public static string ToStringStageTimeMMSS(TimeSpan ts)
		{
			string strText = "";
			// TotalMinutes is truncated, not wrapped at 60, so 75 minutes 5 seconds gives "75:05";
			// 90 seconds gives "01:30".
			strText = String.Format("{0:#00}:{1:#00}", (int)ts.TotalMinutes, ts.Seconds);
			return strText;
		}

		public static TimeSpan StageTimeMMSSToTimeSpan(string text)
		{
			// Empty input means zero time rather than a parse error.
			if (text.Length == 0)
				return new TimeSpan(0);
			//
			// if the user only entered a number,
			// assume it is minutes, seconds will
			// be 0
			//
			if (text.IndexOf(':') == -1)
				text += ":00";

			// Only the first two parts are used, so "1:2:3" reads as 1 minute 2 seconds.
			string[] strValues = text.Split(':');
			if (strValues.Length < 2)
				throw new System.InvalidOperationException("Not in 'mm:ss' format!");
			string strMin = (string)strValues.GetValue(0);
			string strSec = (string)strValues.GetValue(1);

			// An empty side defaults to zero, so ":30" gives 30 seconds and "4:" gives 4 minutes.
			if (strMin == String.Empty)
				strMin = "00";
			if (strSec == String.Empty)
				strSec = "00";

			// int.Parse throws FormatException on non-digit text; values are not range-checked, so
			// "2:75" normalizes to 3 minutes 15 seconds through the TimeSpan constructor.
			int nMin = int.Parse(strMin);
            int nSec = int.Parse(strSec);
			TimeSpan ts = new TimeSpan(0, 0, nMin, nSec, 0);
			return ts;
		}
		
		/// <summary>
		/// Looks up both message and caption by resource name and shows a warning box with no owner
		/// window.
		/// </summary>
		public static void ShowErrorMessage(string strName)
		{
			string strMsg = GenFunc.RM.GetString(strName);
			string strCaption = GenFunc.RM.GetString("IQmarkStress");
			MessageBox.Show(strMsg, strCaption, 
						MessageBoxButtons.OK, MessageBoxIcon.Warning);
		}

		/// <summary>
		/// Same as ShowErrorMessage but owned by topWindow, so the box stays in front of that
		/// window.
		/// </summary>
		public static void ShowErrorMessageEx(System.Windows.Forms.IWin32Window topWindow, string strName)
		{
			string strMsg = GenFunc.RM.GetString(strName);
			string strCaption = GenFunc.RM.GetString("IQmarkStress");
			MessageBox.Show(topWindow, strMsg, strCaption, 
				MessageBoxButtons.OK, MessageBoxIcon.Warning);
		}

		/// <summary>
		/// Takes literal text, not a resource name; only the caption is localized.
		/// </summary>
		public static void ShowMessage(string strMsg)
		{
			string strCaption = GenFunc.RM.GetString("IQmarkStress");
			MessageBox.Show(strMsg, strCaption, 
				MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}

		public static void ShowInformation(string strMsg)
		{
			string strCaption = GenFunc.RM.GetString("IQmarkStress");
			MessageBox.Show(strMsg, strCaption, 
							MessageBoxButtons.OK, MessageBoxIcon.Information);
		}
		
		public static double MphToKph(double mph)
		{
			double kph = mph * 1.6093;

			return kph;
		}

		public static double KphToMph(double kph)
		{
			double mph = kph * 0.621388;

			return mph;
		}

		/// <summary>
		/// Non-standard mode uses a reordered limb-lead grouping with -aVR; the chest groups are
		/// the same in both modes.
		/// </summary>
		public static void LoadRs3LeadGrpComboBox(System.Windows.Forms.ComboBox Cmb, bool Standard12Lead)
		{
			string[] leadGrp1 =  {"I,II,III", "aVR,aVL,aVF",  "V1,V2,V3", "V4,V5,V6"};
			string[] leadGrp2 =  {"aVL,I,-aVR", "II,aVF,III", "V1,V2,V3", "V4,V5,V6"};
			string[] leadGrps;

			if (Standard12Lead)
				leadGrps = leadGrp1;
			else
				leadGrps = leadGrp2;

			Cmb.Items.Clear();
			Cmb.Items.AddRange(leadGrps);
		}

		public static void LoadRsLeadComboBox(System.Windows.Forms.ComboBox Cmb, bool Standard12Lead)
		{
			Cmb.Items.Clear();
			// The list is rebuilt from Std12Lgs each time, so index 3 always starts as "aVR"
			// before the mode is applied.
			Cmb.Items.AddRange(Std12Lgs);

			//
			// In Std12Lgs, aVR is located in index 3.
			//
			if (Standard12Lead == false)
				Cmb.Items[3] = "-aVR";
		}

		public static void Toggle_aVR_LeadInComboBox(System.Windows.Forms.ComboBox Cmb, bool Standard12Lead)		
		{
			//
			// Toggle between -aVR to aVR
			//
			if (Cmb.Items.Count < 3)
				throw new System.ArgumentException("Not enought data in Lead combo box");
			
			// Both "aVR" and "-aVR" contain "aVR", so this accepts either spelling and rejects any
			// other item at index 3.
			if (Cmb.Items[3].ToString().LastIndexOf("aVR") == -1)
				throw new System.ArgumentException("Mismatch found in rhythm lead data.");

			// Removing the first character of "-aVR" gives "aVR" for standard mode.
			if (Standard12Lead)
				Cmb.Items[3] = NegAvr.Remove(0, 1);
			else
				Cmb.Items[3] = NegAvr;
		}
		
		/// <summary>
		/// Mirrors LoadRsLeadComboBox: index 3 becomes "-aVR" in non-standard mode, and an index
		/// outside 0–11 returns an empty string.
		/// </summary>
		public static string GetLeadLabel(int index, bool bStandard12Lead)
		{
			string result = "";
			if (index >= 0 && index < Std12Lgs.Length)
			{
				result = Std12Lgs[index];
				if (index == 3)
				{
					if (bStandard12Lead == false)
						result = NegAvr;
				}
			}
			return result;
		}
		
		public static string GetGainLabel(int index)
		{
			string strResult = "";
			if (index >= 0 && index < m_strGainLabels.Length)
			{
				strResult = m_strGainLabels[index];
			}
			return strResult;
		}
		
		public static double MphToMetersPerMin(double MPH)
		{
			return (MPH * 26.8);
		}

		/// <summary>
		/// Speed is converted to meters per minute, then one of two speed bands with different
		/// horizontal and vertical coefficients is used. Example: 3 mph, 10% grade gives 80.4
		/// m/min, (8.04 + 14.472 + 3.5) / 3.5 ≈ 7.43 METs.
		/// </summary>
		public static double MetsFromSpeedGrade(double Mph, double Grade)
		{
			double MetersPerMinute = MphToMetersPerMin(Mph);

			double Mets;
			if (Mph <= 3.7)
				Mets = (0.1 * MetersPerMinute + 
					1.8 * MetersPerMinute * Grade/100.0 + 
					3.5) / 3.5;
			else
				Mets = (0.2 * MetersPerMinute + 
					0.9 * MetersPerMinute * Grade/100.0 + 
					3.5) / 3.5;

			return Mets;
		}

		public static double WattsToMets(double Watts, double WeightInKgs)
		{
			// Example: 100 W at 70 kg gives (1101.6 / 70 + 7) / 3.5 ≈ 6.50 METs; a weight of zero
			// gives infinity, not an exception, because this is double division.
			double Mets = (1.8 * Watts * 6.12 / WeightInKgs + 7) / 3.5;
			return Mets;
		}

        /// <summary>
        /// Solves the MetsFromSpeedGrade formula for grade in percent; 7.432 METs at 3 mph gives
        /// back 10. Zero speed returns 0 to avoid dividing by zero meters per minute.
        /// </summary>
        public static double GradeFromRampMets(double TM, double SpeedInMph)
        {
            if (SpeedInMph == 0.0)
            {
                return 0.0;
            }
            double Grade;

            double MetersPerMinute = MphToMetersPerMin(SpeedInMph);

            if (SpeedInMph < 3.7)
            {
                Grade = (((3.5 * TM) - 3.5 - (0.1 * MetersPerMinute)) / (1.8 * MetersPerMinute)) * 100.0;
            }
            else
            {
                Grade = (((3.5 * TM) - 3.5 - (0.2 * MetersPerMinute)) / (0.9 * MetersPerMinute)) * 100.0;
            }

            return Grade;
        }
		
		/// <summary>
		/// Cycles ONE_HALF to STANDARD to TIMES_TWO and back to ONE_HALF, with any other value
		/// resetting to STANDARD; non-standard gains get a yellow button so they stand out.
		/// </summary>
		public static void SwitchToNextGainFactor(System.Windows.Forms.Button btnGain, ref ECG_GAIN curEG)
		{
			switch(curEG)
			{
				case ECG_GAIN.ONE_HALF:
					curEG = ECG_GAIN.STANDARD;
					btnGain.BackColor = System.Drawing.SystemColors.Control;
					btnGain.ForeColor = System.Drawing.SystemColors.ControlText;
					break;
				case ECG_GAIN.STANDARD:
					curEG = ECG_GAIN.TIMES_TWO;
					btnGain.BackColor = System.Drawing.Color.Yellow;
					btnGain.ForeColor = System.Drawing.Color.Black;
					break;
				case ECG_GAIN.TIMES_TWO:
					curEG = ECG_GAIN.ONE_HALF;
					btnGain.BackColor = System.Drawing.Color.Yellow;
					btnGain.ForeColor = System.Drawing.Color.Black;
					break;
				default:
					curEG = ECG_GAIN.STANDARD;
					btnGain.BackColor = System.Drawing.SystemColors.Control;
					btnGain.ForeColor = System.Drawing.SystemColors.ControlText;
					break;
			}
			// The label depends on the enum's integer value matching the order of m_strGainLabels.
			btnGain.Text = GetGainLabel((int)curEG);
		}

		/// <summary>
		/// Any unlisted gain value falls back to 1.0, the same as STANDARD.
		/// </summary>
		public static float GetGainValue(ECG_GAIN gain)
		{
			float gainVal = 1.0F;

			switch(gain)
			{
				case ECG_GAIN.ONE_HALF:
					gainVal = 0.5F;
					break;
				case ECG_GAIN.STANDARD:
					gainVal = 1.0F;
					break;
				case ECG_GAIN.TIMES_TWO:
					gainVal = 2.0F;
					break;
				default:
					gainVal = 1.0F;
					break;
			}
			return gainVal;
		}

		/// <summary>
		/// Sets the same text and colors as SwitchToNextGainFactor but without changing the gain,
		/// for initializing a button.
		/// </summary>
		public static void SetGainBtnTextAndColor(System.Windows.Forms.Button btnGain, ECG_GAIN gain)
		{
			btnGain.Text = GetGainLabel((int)gain);
			if (gain == ECG_GAIN.STANDARD)
			{
				btnGain.BackColor = System.Drawing.SystemColors.Control;
				btnGain.ForeColor = System.Drawing.SystemColors.ControlText;
			}
			else
			{
				btnGain.BackColor = System.Drawing.Color.Yellow;
				btnGain.ForeColor = System.Drawing.Color.Black;
			}
		}

		/// <summary>
		/// The resource name is built from the scale number, for example "Borg10PtSetting5"; values
		/// below 0 or at or above EndIndex use "NotAvail" instead.
		/// </summary>
		public static string GetBorgScaleString(short BorgScale, bool bBorg10PointScale)
		{
			string resID;
			int EndIndex = 0;

			if (bBorg10PointScale)
			{
				resID = "Borg10PtSetting" + BorgScale.ToString();
				EndIndex = 13;
			}
			else
			{
				resID = "Borg20PtSetting" + BorgScale.ToString();
				EndIndex = 15;
			}

			if (BorgScale < 0 || BorgScale >= EndIndex)
			{
				resID = "NotAvail";
			}

			return GenFunc.RM.GetString(resID);
		}

		/// <summary>
		/// Returns the localized string whose resource name matches the phase; unlisted values use
		/// "Unknown".
		/// </summary>
		public static string GetPhaseTypeName(PhaseType pt)
		{
			string strPhaseType;
			switch (pt)
			{
				case PhaseType.PreExercise:
					strPhaseType = "PreExercise";
					break;
				case PhaseType.Hookup:
					strPhaseType = "HookUp";
					break;
				case PhaseType.Exercise:
					strPhaseType = "Exercise";
					break;
				case PhaseType.Recovery:
					strPhaseType = "Recovery";
					break;
				default:
					strPhaseType = "Unknown";
					break;
			}

			return RM.GetString(strPhaseType);
		}

		public static string GetStripTypeName(RhythmStripType typ)
		{
			string strStripType;

			switch (typ)
			{
				case RhythmStripType.Manual:
					strStripType = "Manual";
					break;
				case RhythmStripType.Timed:
					strStripType = "Timed";
					break;
				case RhythmStripType.PreExercise:
					strStripType = "PreExercise";
					break;
				case RhythmStripType.PeakExercise:
					strStripType = "PeakExercise";
					break;
				case RhythmStripType.Recovery:
					strStripType = "Recovery";
					break;
				default:
					strStripType = "Unknown";
					break;
			}
			
			return RM.GetString(strStripType);
		}

		/// <summary>
		/// Only the user-defined point is formatted here from udi, as "J+" plus the number; the
		/// others come from resources.
		/// </summary>
		public static string GetSTMeasPointName(ST_MEAS_POINT stPt, short udi)
		{
			string strText;
			switch (stPt)
			{
				case ST_MEAS_POINT.J_60:
					strText = LoadString("JPlus60");
					break;
				case ST_MEAS_POINT.J_80:
					strText = LoadString("JPlus80");
					break;
				case ST_MEAS_POINT.J_HrVariable:
					strText = LoadString("JPlusHrVar");
					break;
				case ST_MEAS_POINT.J_UserDefined:
					strText = String.Format("J+{0}", udi);
					break;
				default:
					strText = LoadString("Unknown");
					break;
			}

			return strText;
		}

		/// <summary>
		/// Example: 125 seconds gives "02:05"; minutes are not wrapped into hours.
		/// </summary>
		public static string GetTimeInMMSS(int nSecs)
		{
			int nMin = nSecs / 60;
			int nTmpSec = nSecs % 60;

			return String.Format("{0:#00}:{1:#00}", nMin, nTmpSec);
		}

		/// <summary>
		/// The pieces are concatenated, so with no date the result begins with a space, for example
		/// " HH:mm"; any DATE_FORMAT other than YYMMDD and MMDDYY falls to day-first order.
		/// </summary>
		public static string GetDateTimeFormatString(DATE_FORMAT df, bool bShowDate, bool bShowTime, bool bShowSec, bool bShowAmPm)
		{
			string result = string.Empty;

			//
			//  First determine Date format
			//
			if (bShowDate == true)
			{
				if (df == DATE_FORMAT.YYMMDD)
				{
					result = "yyyy/MM/dd";  //sample: 2002/12/05
				}
				else if (df == DATE_FORMAT.MMDDYY)
				{
					result = "MM/dd/yyyy"; //sample: 12/05/2002
				}
				else
				{
					result = "dd/MM/yyyy"; //sample: 05/12/2002
				}
			}

			//
			// Next see if we need to show Time
			//
			if (bShowTime == true)
			{
				if (bShowSec == true)
				{
					if (bShowAmPm == true)  //(AM/PM)
					{
						// "hh" with "tt" gives a 12-hour clock with AM/PM; the 24-hour branches
						// use "HH" instead.
						result += " hh:mm:ss tt";
					}
					else
					{
						result += " HH:mm:ss";
					}
				}
				else
				{
					if (bShowAmPm == true)   //(AM/PM)
					{
						result += " hh:mm tt";
					}
					else
					{
						result += " HH:mm";
					}
				}
			}

			return result;
		}

		public static double InchesToCm(double valueInInches, int decimals)
		{
			return System.Math.Round((valueInInches * 2.5399999618530273), decimals);
		}

		public static double CmToInches(double valueInCm, int decimals)
		{
			return System.Math.Round(valueInCm / 2.5399999618530273, decimals);
		}

		/// <summary>
		/// Results are rounded to the requested number of decimals, so a round trip through
		/// KgsToLbs and back can differ slightly in the last digit.
		/// </summary>
		public static double LbsToKgs(double valueInLbs, int decimals)
		{
			return System.Math.Round(valueInLbs / 2.204580068588257, decimals);
		}

		public static double KgsToLbs(double valueInKgs, int decimals)
		{
			return System.Math.Round((valueInKgs * 2.20458), decimals) ;
		}

		public static bool IsLocalUnitOfMeasurementMetric()
		{
			CultureInfo ci = CultureInfo.CurrentCulture;
			// The first call, with a null buffer and zero size, returns the buffer length
			// GetLocaleInfo needs; the second call fills a space-padded buffer of that length.
			int MEASURE_STR_LENGTH = GetLocaleInfo(ci.LCID, LOCALE_IMEASURE, null, 0);
		
			String buf = "".PadLeft(MEASURE_STR_LENGTH);
			GetLocaleInfo(ci.LCID, LOCALE_IMEASURE, buf, MEASURE_STR_LENGTH);

			//
			// 0 is Metric, 1 is US.
			//
			if (buf[0] == '0')
				return true;

			return false;
		}

		/// <summary>
		/// Unlisted filter values return an empty string rather than a resource lookup.
		/// </summary>
		public static string GetMuscleFilterString(MuscleFilter mf)
		{
			string s = "";
			switch(mf)
			{
				case MuscleFilter.NoFilter:
					s = GenFunc.LoadString("Off");
					break;
				case MuscleFilter.TwentyHzFilter:
					s = GenFunc.LoadString("TwentyHz");
					break;
				case MuscleFilter.FortyHzFilter:
					s = GenFunc.LoadString("FortyHz");
					break;
				default:
					s = "";
					break;
			}
			return s;
		}

		public static string GetAppDataPath()
		{
            string strText = "";

			RegistryKey HKey = Registry.CurrentUser;
			try
			{
				// The AppData path is read from the current user's Explorer Shell Folders key; if
				// the key or value is missing the result stays empty.
				RegistryKey HKeySub = HKey.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Explorer\\Shell Folders");
				if (HKeySub != null)
				{
					string s = (string)HKeySub.GetValue("AppData");
					if (s != null)
					{
						// The folder name comes from the "DORDEREX" resource string, and the
						// returned path ends with a backslash.
						strText = s + "\\" + LoadString("DORDEREX") + "\\";
						// Creating an existing directory does not fail; if creation throws, the
						// exception is swallowed below and the path is still returned.
						Directory.CreateDirectory(strText);
					}
				}
			}
			catch (Exception)
			{

			}
			
			return strText;
		}
	}
}
