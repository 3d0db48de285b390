/*
 * Base for treadmill drivers. It holds the settings, measured values, limits and connection
 * status, and exposes them through getters that lock thisLock where the worker writes them. Its
 * virtual methods simulate a treadmill by copying each request straight into the measured value.
 * The static factory picks the driver class from the treadmill type.
 */
using System;
using System.IO.Ports;
using DORDEREX;

namespace DORDEREX.Stress
{
    class TreadmillThd : ThdBase
    {
        /// <summary>
        /// Starts Disconnected. Subclasses change it through SetStatus or by writing it directly.
        /// </summary>
        protected TreadmillStatus m_Status = TreadmillStatus.Disconnected;
        protected double m_SpeedSetting;
        protected double m_CurrentSpeed;
        protected double m_GradeSetting;
        protected double m_CurrentGrade;
        /// <summary>
        /// m_MinSpeed stays 0 unless a subclass sets it. QuintonThd sets both speed limits but
        /// keeps the grade limit of 25.
        /// </summary>
        protected double m_MinSpeed;
        protected double m_MaxSpeed = 15;
        protected double m_MaxGrade = 25;
        protected int m_ComPort;
        protected TreadmillType m_Type;

        protected TreadmillThd(int ComPort, TreadmillType Type) 
        {
            m_ComPort = ComPort;
            m_Type = Type;
        }

        /// <summary>
        /// Read without the lock, unlike CurrentSpeed.
        /// </summary>
        public double SpeedSetting
        {
            get { return m_SpeedSetting; }
        }
        /// <summary>
        /// Takes thisLock so callers see the value the worker thread last wrote.
        /// </summary>
        public double CurrentSpeed
        {
            get
            {
                double CurrentSpeed;

                lock (this.thisLock)
                {
                    CurrentSpeed = m_CurrentSpeed;
                }
                return CurrentSpeed;
            }
        }
        public double GradeSetting
        {
            get { return m_GradeSetting; }
        }
        public double CurrentGrade
        {
            get
            {
                double CurrentGrade;

                lock (this.thisLock)
                {
                    CurrentGrade = m_CurrentGrade;
                }
                return CurrentGrade;
            }
        }
        public double MaxSpeed
        {
            get { return m_MaxSpeed; }
        }
        public double MinSpeed
        {
            get { return m_MinSpeed; }
        }
        public double MaxGrade
        {
            get { return m_MaxGrade; }
        }
        public TreadmillStatus Status
        {
            get
            {
                TreadmillStatus Status;
                
                lock (this.thisLock)
	            {
                    Status = m_Status;
	            }
                return Status;
            }
        }
        /// <summary>
        /// Callable while the same thread already holds thisLock, because the lock is reentrant.
        /// </summary>
        protected void SetStatus(TreadmillStatus Status)
        {
            lock (this.thisLock)
            {
                m_Status = Status;
            }
        }

        /// <summary>
        /// Default for simulated types: the measured value equals the request at once, with no
        /// clamping.
        /// </summary>
        public virtual void SetSpeed(double SpeedInMph)
        {
            m_CurrentSpeed = SpeedInMph;
            m_SpeedSetting = SpeedInMph;
        }
        public virtual void SetGrade(double GradeInPercent)
        {
            m_CurrentGrade = GradeInPercent;
            m_GradeSetting = GradeInPercent;
        }
        /// <summary>
        /// The default start always succeeds, and the default stop does nothing.
        /// </summary>
        public virtual bool StartTreadmill()
        {
            return true;
        }
        public virtual void StopTreadmill()
        {
        }
        /// <summary>
        /// ComPort goes to the base and to TrackParkerThd; the Quinton types ignore it. None and
        /// any unlisted type get the simulated base class.
        /// </summary>
        public static TreadmillThd CreateTreadmillThd(TreadmillType Type, int ComPort)
        {
            TreadmillThd treadmillThd;
            switch (Type)
            {
                case TreadmillType.None:                    
                    treadmillThd = new TreadmillThd(ComPort, Type);
                    break;
                case TreadmillType.Parker_PM_Model:
                    treadmillThd = new TrackParkerThd(ComPort, Type);
                    break;
                case TreadmillType.Trackmaster_TMX425:
                    treadmillThd = new TrackParkerThd(ComPort, Type);
                    break;
                case TreadmillType.Quinton_Q50:
                    treadmillThd = new QuintonThd(Type);
                    break;
                case TreadmillType.Quinton_Q55:
                    treadmillThd = new QuintonThd(Type);
                    break;
                case TreadmillType.Quinton_Q55XT:
                    treadmillThd = new QuintonThd(Type);
                    break;
                case TreadmillType.Quinton_Q65:
                    treadmillThd = new QuintonThd(Type);
                    break;
                default:
                    treadmillThd = new TreadmillThd(ComPort, Type);
                    break;
            }
            return treadmillThd;
        }
    }
}
