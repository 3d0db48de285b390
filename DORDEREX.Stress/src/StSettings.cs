/*
 * Holds ST measurement options: units for level and slope, a measurement point, a user-defined
 * interval and a list of leads to leave out, with versioned serialization. Version 2 added
 * LeadsToExclude. Both public constructors, and loading of older data, fill it with the same
 * default list from InitExcludedLeads. GetObjectData always writes version 2, so an object loaded
 * from old data then saves the list.
 */
using System;
using System.Collections;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
    // ================================================================================
    // ================================================================================
    [Serializable]
    internal class StSettings : ISerializable
    {
        //--------------------------------------------------------------------------------
        //--------------------------------------------------------------------------------
        private const int StSettingsVERSION = 2;
        private int m_Version;

        public bool LevelInMM;
        public bool SlopeInMvPerSec;
        public ST_MEAS_POINT StMeasPoint;
        public int UserDefinedInterval;
        /// <summary>
        /// Holds boxed ints; every constructor leaves it non-null unless stored data held null.
        /// </summary>
        public ArrayList LeadsToExclude;

        /// <summary>
        /// Replaces any existing list with a new one holding 3, 4 and 6.
        /// </summary>
        private void InitExcludedLeads()
        {
            LeadsToExclude = new ArrayList();
            LeadsToExclude.Add(3);
            LeadsToExclude.Add(4);
            LeadsToExclude.Add(6);
        }

        //--------------------------------------------------------------------------------
        //--------------------------------------------------------------------------------
        public StSettings()
        {
            // Initialise values to the default
            m_Version = StSettingsVERSION;
            LevelInMM = true;		// LevelInMM (if true evel is in millimeters else microvolts
            SlopeInMvPerSec = true;		// SlopeInMv (if true slope is in millivolts per second else microvolts per second
            StMeasPoint = ST_MEAS_POINT.J_60;
            // Starts at 60 and is stored as a plain int with no range check.
            UserDefinedInterval = 60;

            InitExcludedLeads();

        }
        //--------------------------------------------------------------------------------
        //--------------------------------------------------------------------------------
        public StSettings(SerializationInfo info, StreamingContext context)
        {
            // This deserializing constructor is public, unlike those of the other settings
            // classes, so it can also be called directly with a SerializationInfo.
            m_Version = info.GetInt32("m_Version");
            LevelInMM = info.GetBoolean("LevelInMM");
            SlopeInMvPerSec = info.GetBoolean("SlopeInMvPerSec");
            StMeasPoint = (ST_MEAS_POINT)info.GetValue("StMeasPoint", typeof(ST_MEAS_POINT));
            UserDefinedInterval = info.GetInt32("UserDefinedInterval");
		    // Version 1 data has no LeadsToExclude key and asking for it would throw, so the
		    // default list is used instead.
		    if (m_Version>=2)
		    {
			    LeadsToExclude = (ArrayList)info.GetValue("LeadsToExclude", typeof(ArrayList));
		    }
		    else
		    {
			    InitExcludedLeads();
		    }
		}
        // --------------------------------------------
        // the constructor take a typical arguments for the values
        // --------------------------------------------
        public StSettings(bool UseMM, bool MvPerSec, ST_MEAS_POINT MeasPt, int UserInt)
        {
            m_Version = StSettingsVERSION;
            LevelInMM = UseMM;	// LevelInMM (if true evel is in millimeters else microvolts
            SlopeInMvPerSec = MvPerSec; // SlopeInMv (if true slope is in millivolts per second else microvolts per second
            StMeasPoint = MeasPt;
            UserDefinedInterval = UserInt;

		    // This constructor takes no lead argument, so every instance made through it gets the
		    // default exclusions.
		    InitExcludedLeads();
        }

        // --------------------------------------------
        // GetObjectData gets called when the object need to be serialized out
        // --------------------------------------------
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            m_Version = StSettingsVERSION;
            info.AddValue("m_Version", m_Version);
            info.AddValue("LevelInMM", LevelInMM);
            info.AddValue("SlopeInMvPerSec", SlopeInMvPerSec);
            info.AddValue("StMeasPoint", (object)StMeasPoint, typeof(ST_MEAS_POINT));
            info.AddValue("UserDefinedInterval", UserDefinedInterval);
		    // The list is stored with its ArrayList type, matching the cast in the constructor.
		    info.AddValue("LeadsToExclude", (object)(LeadsToExclude), typeof(ArrayList));
        }
    }
}
