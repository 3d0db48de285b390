/*
 * Describes the workload of one exercise stage as numbered parameters. Each parameter is read
 * through GetParamData as a label, a value and units, and NumParams tells callers how many indexes
 * to ask for. The base type has no parameters; the treadmill type has speed, grade and METs, the
 * ergometer type has watts and METs, and the pharmacological type has a dose. Each derived type
 * serializes by first calling the base GetObjectData and then adding its own keys. PhaseStageData
 * separately records a phase and a stage name, each with a time.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Summary description for ExerciseLevel.
    /// </summary>
    [Serializable]
    internal class ExerciseLevel : ISerializable, ICloneable
    {
        private const short ExerciseLevelVERSION = 1;
        private short m_Version; 

        /// <summary>
        /// Protected so that each derived constructor can set it to the number of indexes its
        /// GetParamData answers. A caller looping from 0 to NumParams - 1 then asks only for valid
        /// parameters.
        /// </summary>
        protected short m_NumParams;
        
        public ExerciseLevel()
        {
            m_NumParams = 0;
        }

        /// <summary>
        /// Protected so that derived deserialization constructors can chain to it with base(info,
        /// context). It reads only the two keys that the base GetObjectData writes.
        /// </summary>
        protected ExerciseLevel(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");
            m_NumParams = info.GetInt16("m_NumParams");
        }

        /// <summary>
        /// GetCopy copies the stored version along with the count, whereas Clone builds a fresh
        /// object. Each derived type overrides both to carry its own fields.
        /// </summary>
        public virtual ExerciseLevel GetCopy()
        {
            ExerciseLevel rtn = new ExerciseLevel();
            rtn.m_Version = this.m_Version;
            rtn.m_NumParams = this.m_NumParams;
            return rtn;
        }

        // Expected behavior from a derived class:
        //  If ParamIdx is not valid, then 
        //      ParamLabel = "";
        //      ParamValue = 0.0;
        //      PrarmUnits = "";
        //  otherwise, return info for that param, e.g.:
        //      Idx-------------Label---------Value----------Units
        //      0               "Speed"         5.2              "m/h"
        //      1               "Grade"         5.7              "%"
        //      2               "METs"          8.2              ""

        public virtual void GetParamData(Boolean UsingMetric, int ParamIdx,
                    ref string ParamLabel, ref float ParamValue, ref string ParamUnits)
        {
            // With NumParams at 0 there is no valid index, so the base returns for every index the
            // same empty label, zero value and empty units that the derived types return for
            // unknown indexes.
            ParamLabel = "";
            ParamValue = 0.0f;
            ParamUnits = "";
        }

        #region Properties

        public short NumParams
        {
            get { return m_NumParams; }
        }

        #endregion

   
        /// <summary>
        /// Derived overrides call this first and then add their own keys. Names must be unique
        /// within one SerializationInfo, because AddValue throws SerializationException on a
        /// repeated name. For that reason each derived type stores its version under its own key,
        /// not m_Version.
        /// </summary>
        public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            info.AddValue("m_NumParams", m_NumParams);
        }


        #region ICloneable Members

        /// <summary>
        /// Only m_NumParams is carried over; unlike GetCopy, the version field is not copied to the
        /// new object.
        /// </summary>
        public virtual object Clone()
        {
            ExerciseLevel rtn = new ExerciseLevel();
            rtn.m_NumParams = this.m_NumParams;
            return rtn;
        }

        #endregion
    }


    [Serializable]
    internal class TreadmillLevel : ExerciseLevel, ISerializable, ICloneable
    {
        private const short TreadmillLevelVERSION = 1;
        private short m_TmillVersion; 

        /// <summary>
        /// Speed is always stored in miles per hour; GetParamData converts it to metric only when
        /// it is asked to.
        /// </summary>
        private float m_SpeedInMph;
        private float m_Grade;
        private float m_Mets;

        public TreadmillLevel()
        {
            m_TmillVersion = TreadmillLevelVERSION;
            m_NumParams = 3;            
            m_SpeedInMph = 0.0f;
            m_Grade = 0.0f;
            m_Mets = 0.0f;
        }

        public TreadmillLevel(float SpeedInMph, float Grade, float Mets)
        {
            m_TmillVersion = TreadmillLevelVERSION;
            // Three matches the indexes GetParamData answers: 0 for speed, 1 for grade and 2 for
            // METs.
            m_NumParams = 3;            
            m_SpeedInMph = SpeedInMph;
            m_Grade = Grade;
            m_Mets = Mets;
        }

        public override ExerciseLevel GetCopy()
        {
            TreadmillLevel rtn = new TreadmillLevel();
            rtn.m_TmillVersion = this.m_TmillVersion;
            rtn.m_NumParams = this.m_NumParams;
            rtn.m_SpeedInMph = this.m_SpeedInMph;
            rtn.m_Grade = this.m_Grade;
            rtn.m_Mets = this.m_Mets;

            return rtn;
        }

        /// <summary>
        /// The base constructor has already read m_NumParams, but the count is reset to 3 here, so
        /// a deserialized treadmill level reports three parameters whatever count was stored.
        /// </summary>
        private TreadmillLevel(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            m_TmillVersion = info.GetInt16("m_TmillVersion");
            m_SpeedInMph = info.GetSingle("m_SpeedInMph");
            m_Grade = info.GetSingle("m_Grade");
            m_Mets = info.GetSingle("m_Mets");
            m_NumParams = 3;
        }

        public override void GetParamData(bool UsingMetric, int ParamIdx,
            ref string ParamLabel, ref float ParamValue, ref string ParamUnits)
        {
            switch (ParamIdx)
            {
                case 0:
                    if (UsingMetric)
                    {
                        // Metric speed is the stored mph times 1.62, so 3.0 mph is returned as
                        // 4.86 KPH. The stored value is never changed, so repeated calls do not
                        // compound the conversion.
                        ParamValue = m_SpeedInMph * 1.62f;
                        ParamUnits = "KPH";
                    }
                    else
                    {
                        ParamValue = m_SpeedInMph;
                        ParamUnits = "MPH";
                    }
                    ParamLabel = "Speed";
                    break;
                case 1:
                    ParamLabel = "Grade";
                    ParamValue = m_Grade;
                    ParamUnits = "%";
                    break;
                case 2:
                    ParamLabel = "METS";
                    ParamValue = m_Mets;
                    ParamUnits = "";
                    break;
                // Any other index, negative ones included, gets the empty result that the base
                // class gives.
                default:
                    ParamLabel = "";
                    ParamValue = 0.0f;
                    ParamUnits = "";
                    break;
            }
        }

        /// <summary>
        /// The base writes m_Version and m_NumParams first. The treadmill keys that follow must
        /// match the names the private deserialization constructor reads.
        /// </summary>
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData (info, context);
            info.AddValue("m_TmillVersion", m_TmillVersion);
            info.AddValue("m_SpeedInMph", m_SpeedInMph);
            info.AddValue("m_Grade", m_Grade);
            info.AddValue("m_Mets", m_Mets);
        }

        #region ICloneable Members

        override public object Clone()
        {
            // Clone goes through the value constructor, so the copy gets the current
            // TreadmillLevelVERSION rather than the source's m_TmillVersion. GetCopy does keep the
            // source's version.
            return new TreadmillLevel(this.m_SpeedInMph, this.m_Grade, this.m_Mets);
        }
        #endregion
    }

    [Serializable]
    internal class ErgoLevel : ExerciseLevel, ISerializable, ICloneable
    {
        private const short ErgoLevelVERSION = 1;
        private short m_ErgoVersion; 
        
        private short m_Watts;
        private float m_Mets;

        public ErgoLevel()
        {
            m_ErgoVersion = ErgoLevelVERSION;
            m_NumParams = 2;            
            m_Watts = 0;
            m_Mets = 0.0f;
        }

        /// <summary>
        /// This deserialization constructor is public, while the treadmill and pharmacological ones
        /// are private. m_Watts is read with GetInt16 to match the short it was written as.
        /// </summary>
        public ErgoLevel(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            m_ErgoVersion = ErgoLevelVERSION;
            m_ErgoVersion = info.GetInt16("m_ErgoVersion");
            m_Watts = info.GetInt16("m_Watts"); 
            m_Mets = info.GetSingle("m_Mets");
            m_NumParams = 2;
        }

        public override ExerciseLevel GetCopy()
        {
            ErgoLevel rtn = new ErgoLevel();
            rtn.m_ErgoVersion = this.m_ErgoVersion;
            rtn.m_NumParams = this.m_NumParams;
            rtn.m_Watts = this.m_Watts;
            rtn.m_Mets = this.m_Mets;
            
            return rtn;
        }

        public ErgoLevel(short Watts, float Mets)
        {
            m_ErgoVersion = ErgoLevelVERSION;
            m_NumParams = 2;            
            m_Watts = Watts;
            m_Mets = Mets;
        }

        public override void GetParamData(bool UsingMetric, int ParamIdx,
            ref string ParamLabel, ref float ParamValue, ref string ParamUnits)
        {
            switch (ParamIdx)
            {
                case 0:
                    ParamLabel = "Watts";
                    // The short watt count widens to float. UsingMetric has no effect on either
                    // ergometer parameter.
                    ParamValue = m_Watts;
                    ParamUnits = "Watts";
                    break;
                case 1:
                    ParamLabel = "METS";
                    ParamValue = m_Mets;
                    ParamUnits = "";
                    break;
                default:
                    ParamLabel = "";
                    ParamValue = 0.0f;
                    ParamUnits = "";
                    break;
            }
        }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData (info, context);
            info.AddValue("m_ErgoVersion", m_ErgoVersion);
            info.AddValue("m_Watts", m_Watts);
            info.AddValue("m_Mets", m_Mets);
        }


        #region ICloneable Members

        override public object Clone()
        {
            // As with the treadmill, Clone gives the copy the current ErgoLevelVERSION rather than
            // the source's stored version.
            return new ErgoLevel(this.m_Watts, this.m_Mets);
        }

        #endregion
    }

    [Serializable]
    internal class PharmLevel : ExerciseLevel, ISerializable, ICloneable
    {
        private const short PharmLevelVERSION = 1;
        private short m_PharmVersion; 
        

        private float m_Dose;

        public PharmLevel()
        {
            m_PharmVersion = PharmLevelVERSION;
            // m_Dose is left unassigned here, so a default pharmacological level reports a dose of
            // 0.
            m_NumParams = 1;            
        }

        public PharmLevel(float Dose)
        {
            m_PharmVersion = PharmLevelVERSION;
            m_NumParams = 1;            
            m_Dose = Dose;
        }

        public override ExerciseLevel GetCopy()
        {
            PharmLevel rtn = new PharmLevel();
            rtn.m_PharmVersion = this.m_PharmVersion;
            rtn.m_NumParams = this.m_NumParams;
            rtn.m_Dose = this.m_Dose;
            
            return rtn;
        }

        private PharmLevel(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            m_PharmVersion = info.GetInt16("m_PharmVersion");
            m_Dose = info.GetSingle("m_Dose");
            // m_NumParams is reset to 1 after the base has read it, as the other types do with
            // their own counts.
            m_NumParams = 1;
        }

        public override void GetParamData(bool UsingMetric, int ParamIdx,
            ref string ParamLabel, ref float ParamValue, ref string ParamUnits)
        {
            // UsingMetric is ignored, and the dose is returned with an empty units string.
            switch (ParamIdx)
            {
                case 0:
                    ParamLabel = "Dose";
                    ParamValue = m_Dose;
                    ParamUnits = "";
                    break;
                default:
                    ParamLabel = "";
                    ParamValue = 0.0f;
                    ParamUnits = "";
                    break;
            }
        }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData (info, context);
            info.AddValue("m_PharmVersion", m_PharmVersion);
            info.AddValue("m_Dose", m_Dose);
        }

        #region ICloneable Members

        override public object Clone()
        {
            return new PharmLevel(this.m_Dose);
        }

        #endregion
    }

    [Serializable]
    internal class PhaseStageData : ISerializable
    {
        private const short PhaseStageDataVERSION = 1;
        private short m_Version;

        public PhaseType    Phase;
        public short    PhaseTime;
        public string   Stage;
        public short    StageTime;

        public PhaseStageData()
        {
            // A new instance starts in the pre-exercise phase, with zero times and an empty,
            // non-null stage name.
            m_Version = PhaseStageDataVERSION;
            Phase = PhaseType.PreExercise;
            PhaseTime = 0;
            Stage = "";
            StageTime = 0;
        }

        /// <summary>
        /// This constructor has no access modifier and is therefore private; the serializer still
        /// finds it, as it does for any ISerializable type. Phase is read with GetValue and a cast
        /// because it was written as a PhaseType value, not as a primitive.
        /// </summary>
        PhaseStageData(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");
            Phase = (PhaseType)info.GetValue("Phase", typeof(PhaseType));
            PhaseTime = info.GetInt16("PhaseTime");
            Stage = info.GetString("Stage");
            StageTime = info.GetInt16("StageTime");
        }

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            info.AddValue("Phase", Phase, typeof(PhaseType));
            info.AddValue("PhaseTime", PhaseTime);
            info.AddValue("Stage", Stage);
            info.AddValue("StageTime", StageTime);
        }

    }

}
