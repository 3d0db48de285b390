/*
 * Holds ST level and slope values per lead and measurement point, and a one-second averaged beat
 * with its fiducial points, heart rate and ST results. Both types save and load through custom
 * ISerializable code that stores a version. AvgBeat packs its samples into a CompEcg when saving
 * and unpacks them when loading. The ST getters convert units and flip the sign of lead index 3
 * when the lead system is not standard. Static helpers turn a measurement point into a sample
 * offset at 500 samples per second.
 */
using C1.Win.C1Chart;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using Microsoft.Win32;
using System;
using System.Drawing.Text;
using System.Media;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    [Serializable]
    class StMeas : ISerializable
    {
        const short StMeasVERSION = 1;
        /// <summary>
        /// Second dimension of both arrays; a ST_MEAS_POINT cast to int selects the column.
        /// </summary>
        public const int NumStMeas = 4;

        short m_Version;
        public short HR;
        /// <summary>
        /// Indexed [lead, point] for 12 leads.
        /// </summary>
        public float[,] StLevels;
        public float[,] StSlopes;

        public StMeas()
        {
            m_Version = StMeasVERSION;
            HR = 0;
            StLevels = new float[12, NumStMeas];
            StSlopes = new float[12, NumStMeas];
        }

        private StMeas(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");
            HR = info.GetInt16("HR");
            StLevels = (float[,])info.GetValue("StLevels", typeof(float[,]));
            StSlopes = (float[,])info.GetValue("StSlopes", typeof(float[,]));
        }

        /// <summary>
        /// Copies from this object into Stm, whose arrays must already be at least 12 by NumStMeas.
        /// </summary>
        public void CopyStMeas(StMeas Stm)
        {
            for (int i = 0; i < 12; i++)
            {
                for (int j = 0; j < NumStMeas; j++)
                {
                    Stm.StLevels[i, j] = StLevels[i, j];
                    Stm.StSlopes[i, j] = StSlopes[i, j];
                }
            }
            Stm.HR = HR;
        }

        /// <summary>
        /// Levels are read as stored when LevelInMM is true; otherwise they are divided by 10, so a
        /// stored 1.5 returns 0.15.
        /// </summary>
        public double GetStLevel(int LeadIdx, bool LevelInMM, ST_MEAS_POINT Pt, bool Standard12Lead)
        {
            double I = 0;

            if (LeadIdx < 0 || LeadIdx > 12)
                throw new System.IndexOutOfRangeException("In call to AvgBeat.GetStLevel, LeadIdx < 0 or LeadIdx > 11");

            I = StLevels[LeadIdx, (int)Pt];
            if (!LevelInMM) I /= 10;

            // When the lead system is not standard, the value for lead index 3 is returned with
            // its sign inverted; GetStSlope does the same.
            if ((!Standard12Lead) && (LeadIdx == 3))
                I = (-1) * I;
            return I;
        }

        public double GetStSlope(int LeadIdx, bool SlopeInMvPerSecond, ST_MEAS_POINT Pt, bool Standard12Lead)
        {
            double I = 0;

            if (LeadIdx < 0 || LeadIdx > 12)
                throw new System.IndexOutOfRangeException("In call to AvgBeat.GetStSlope, LeadIdx < 0 or LeadIdx > 11");

            I = StSlopes[LeadIdx, (int)Pt];
            // Slopes are read as stored when SlopeInMvPerSecond is true; otherwise they are
            // multiplied by 10, so a stored 2.0 returns 20.
            if (!SlopeInMvPerSecond) I *= 10;

            if ((!Standard12Lead) && (LeadIdx == 3))
                I = (-1) * I;
            return I;
        }



        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            info.AddValue("HR", HR);
            info.AddValue("StLevels", StLevels, typeof(float[,]));
            info.AddValue("StSlopes", StSlopes, typeof(float[,]));
        }
    }

    [Serializable]
    class AvgBeat : ISerializable
    {
        const short AvgBeatVERSION = 1;
        /// <summary>
        /// Copied by GetCopy but never saved, so a loaded beat gets true from this initializer.
        /// </summary>
        public bool Accepted = true;
        /// <summary>
        /// Samples per second used by the millisecond conversions below; NumSamples equals it, so
        /// EcgData spans one second.
        /// </summary>
        public const int AvgSR = 500;
        public const int NumSamples = 500;

        short m_Version;

        // Temporary variable for compressing and uncompressing ecgSamples
        CompEcg m_CompEcg;

        public PhaseStageData PhaseAndStage;
        public float[] QRSAmpl;
        public StMeas StMeas;
        public short IsoPt;
        public short IsoPtOffset;
        public short JPt;
        public short JPtOffset;
        public ExerciseLevel ExerciseLevel;
        public short HR;
        public EcgSample[] EcgData;

        public AvgBeat()
        {
            m_Version = AvgBeatVERSION;
            m_CompEcg = null;
            PhaseAndStage = new PhaseStageData();
            QRSAmpl = new float[12];
            StMeas = new StMeas();
            IsoPt = 0;
            IsoPtOffset = 0;
            JPt = 0;
            JPtOffset = 0;
            ExerciseLevel = new ExerciseLevel();
            HR = 0;
            EcgData = new EcgSample[NumSamples];
        }
        /// <summary>
        /// Builds a fresh instance and copies values field by field. The compressor is not carried
        /// over, and the copy takes the current version constant.
        /// </summary>
        public AvgBeat GetCopy()
        {
            AvgBeat NewAvgBeat = new AvgBeat();

            NewAvgBeat.PhaseAndStage.Phase = PhaseAndStage.Phase;
            NewAvgBeat.PhaseAndStage.PhaseTime = PhaseAndStage.PhaseTime;
            NewAvgBeat.PhaseAndStage.Stage = PhaseAndStage.Stage;
            NewAvgBeat.PhaseAndStage.StageTime = PhaseAndStage.StageTime;
            for (int i = 0; i < QRSAmpl.Length; i++)
            {
                NewAvgBeat.QRSAmpl[i] = QRSAmpl[i];
            }
            // CopyStMeas writes into its argument, so the source calls it with the new object as
            // the target.
            StMeas.CopyStMeas(NewAvgBeat.StMeas);

            NewAvgBeat.IsoPt = IsoPt;
            NewAvgBeat.IsoPtOffset = IsoPtOffset;
            NewAvgBeat.JPt = JPt;
            NewAvgBeat.JPtOffset = JPtOffset;
            NewAvgBeat.Accepted = Accepted;
            NewAvgBeat.ExerciseLevel = ExerciseLevel.GetCopy();
            NewAvgBeat.HR = HR;
            // Bounded by this object's array, while the new array has NumSamples entries.
            for (int i = 0; i < EcgData.Length; i++)
            {
                NewAvgBeat.EcgData[i] = EcgData[i];
            }
            return NewAvgBeat;
        }

        /// <summary>
        /// Unpacks the samples into a new array of NumSamples entries, then drops the compressor so
        /// only EcgData holds them.
        /// </summary>
        public AvgBeat(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");
            m_CompEcg = (CompEcg)info.GetValue("m_CompEcg", typeof(CompEcg));
            PhaseAndStage = (PhaseStageData)info.GetValue("PhaseAndStage",
                typeof(PhaseStageData));
            QRSAmpl = (float[])info.GetValue("QRSAmpl", typeof(float[]));
            StMeas = (StMeas)info.GetValue("StMeas", typeof(StMeas));
            IsoPt = info.GetInt16("IsoPt");
            IsoPtOffset = info.GetInt16("IsoPtOffset");
            JPt = info.GetInt16("JPt");
            JPtOffset = info.GetInt16("JPtOffset");
            ExerciseLevel = (ExerciseLevel)info.GetValue("ExerciseLevel", typeof(ExerciseLevel));
            HR = info.GetInt16("HR");
            EcgData = new EcgSample[NumSamples];
            m_CompEcg.UncompressEcgSamples(ref EcgData);
            m_CompEcg = null;
        }


        /// <summary>
        /// Returns the offset after the J point in samples at AvgSR. J_60 gives 30 samples (60 ms).
        /// For J_HrVariable with HR 60: 60000/60 = 1000, sqrt gives 31.62, times 2 is 63.25 ms, and
        /// times 500/1000 rounds to 32. Any point not listed gives 0.
        /// </summary>
        public static int StMeasPointToSamplePoints(ST_MEAS_POINT Pt, int HR, StSettings Sts)
        {
            int I = 0;

            switch (Pt)
            {
                case ST_MEAS_POINT.J_60:
                    I = 30;     // 60 ms
                    break;

                case ST_MEAS_POINT.J_80:
                    I = 40;     // 80 ms
                    break;

                case ST_MEAS_POINT.J_HrVariable:
                    if (HR <= 0)
                        throw new System.ArgumentOutOfRangeException("HR",
                            HR, "HR must be greater than 0 in call to StMeasPointToSamplePoints");
                    I = Convert.ToInt32(2 * System.Math.Sqrt(60000 / HR) * AvgSR / 1000);
                    break;

                case ST_MEAS_POINT.J_UserDefined:
                    // Uses integer arithmetic: 100 ms gives 50 samples, and 45 ms gives 22500 /
                    // 1000 = 22.
                    I = Sts.UserDefinedInterval * AvgSR / 1000;
                    break;
            }
            return I;
        }

        /// <summary>
        /// Does the same conversion as the overload above, but takes the user interval directly
        /// instead of from StSettings; the two switches must stay in step.
        /// </summary>
        public static int StMeasPointToSamplePoints(ST_MEAS_POINT Pt, int HR, short UserDefinedInterval)
        {
            int I = 0;
            switch (Pt)
            {
                case ST_MEAS_POINT.J_60:
                    I = 30;     // 60 ms
                    break;
                case ST_MEAS_POINT.J_80:
                    I = 40;     // 80 ms
                    break;

                case ST_MEAS_POINT.J_HrVariable:
                    if (HR <= 0)
                        throw new System.ArgumentOutOfRangeException("HR",
                            HR, "HR must be greater than 0 in call to StMeasPointToSamplePoints");
                    I = Convert.ToInt32(2 * Math.Sqrt(60000 / HR) * AvgSR / 1000);
                    break;

                case ST_MEAS_POINT.J_UserDefined:
                    I = UserDefinedInterval * AvgSR / 1000;
                    break;
            }
            return I;
        }

        /// <summary>
        /// Creates the compressor on the first save and keeps it on the object; the samples are
        /// packed into it before it is added.
        /// </summary>
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);

            if (m_CompEcg == null)
                m_CompEcg = new CompEcg();
            // We need to do this in order to serialize the data
            // because it is a struct with pointers in it.
            m_CompEcg.CompressEcgSamples(EcgData);

            info.AddValue("m_CompEcg", m_CompEcg, typeof(CompEcg));
            info.AddValue("PhaseAndStage", PhaseAndStage, typeof(PhaseStageData));
            info.AddValue("QRSAmpl", QRSAmpl, typeof(float[]));
            info.AddValue("StMeas", StMeas);
            info.AddValue("IsoPt", IsoPt);
            info.AddValue("IsoPtOffset", IsoPtOffset);
            info.AddValue("JPt", JPt);
            info.AddValue("JPtOffset", JPtOffset);
            info.AddValue("ExerciseLevel", ExerciseLevel, typeof(ExerciseLevel));
            info.AddValue("HR", HR);
        }
    }
}
