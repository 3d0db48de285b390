/*
 * Holds the settings for one gradual stop step: a speed reduction percent, a grade reduction
 * percent and a duration. It saves and loads them through custom ISerializable. GetObjectData
 * writes four named entries and the private constructor reads them back under the same names, so a
 * key renamed on one side must be renamed on the other. The stored version is read back as is, and
 * no branch depends on it.
 */
using System;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    [Serializable()]
    internal class GradualStopStep : ISerializable
    {
        /// <summary>
        /// Written with every object. On load, m_Version takes the stored number rather than this
        /// constant.
        /// </summary>
        private const int GradualStopStepVERSION = 1;
        private int m_Version;

        private double m_SpeedReductionPct;
        private double m_GradeReductionPct;
        private TimeSpan m_Duration;

        public GradualStopStep()
        {
            m_Version = GradualStopStepVERSION;
            // Defaults are a 30 percent cut to both speed and grade over 10 seconds.
            m_SpeedReductionPct = 30.0d;
            m_GradeReductionPct = 30.0d;
            m_Duration = TimeSpan.FromSeconds(10.0d);
        }

        /// <summary>
        /// Values are stored as given with no range check, so percents outside 0 to 100 or a
        /// negative duration are kept.
        /// </summary>
        public GradualStopStep(double SpeedReductionPct,
            double GradeReductionPct, TimeSpan Duration)
        {
            m_Version = GradualStopStepVERSION;
            m_SpeedReductionPct = SpeedReductionPct;
            m_GradeReductionPct = GradeReductionPct;
            m_Duration = Duration;
        }   //public GradualStopStep(double SpeedReductionPct, 

        /// <summary>
        /// The formatter calls this on load. Each key must match one written by GetObjectData, or
        /// the Get call throws SerializationException.
        /// </summary>
        private GradualStopStep(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt32("m_Version");
            m_SpeedReductionPct = info.GetDouble("m_SpeedReductionPct");
            m_GradeReductionPct = info.GetDouble("m_GradeReductionPct");
            // GetValue returns object, so the cast is needed, and the requested type must match
            // the one given to AddValue.
            m_Duration = (TimeSpan)info.GetValue("m_Duration", typeof(TimeSpan));
        }   //private GradualStopStep(SerializationInfo info, StreamingContext context)

        public double SpeedReductionPct
        {
            get
            {
                return m_SpeedReductionPct;
            }
            set
            {
                m_SpeedReductionPct = value;
            }
        }   //public double SpeedReductionPct { get { return m_SpeedReductionPct; } 

        public double GradeReductionPct
        {
            get
            {
                return m_GradeReductionPct;
            }
            set
            {
                m_GradeReductionPct = value;
            }
        }   //public double GradeReductionPct { get { return m_GradeReductionPct; }

        public TimeSpan Duration
        {
            get
            {
                return m_Duration;
            }
            set
            {
                m_Duration = value;
            }
        }   //public TimeSpan Duration 
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            info.AddValue("m_SpeedReductionPct", m_SpeedReductionPct);
            info.AddValue("m_GradeReductionPct", m_GradeReductionPct);
            // Boxed with its type stated so the reader can ask for typeof(TimeSpan) by name.
            info.AddValue("m_Duration", (object)m_Duration, typeof(TimeSpan));
        }   //public void GetObjectData(SerializationInfo info, StreamingContext context)
    }   //internal class GradualStopStep
}
