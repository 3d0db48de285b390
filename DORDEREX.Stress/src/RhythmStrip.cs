/*
 * Holds one recorded strip of 5000 ECG samples with its ST measurements, phase and stage, exercise
 * level, filter settings and average beat, and saves and loads it through custom ISerializable
 * code. On save, the samples are packed into a CompEcg and their status bits are copied into a
 * separate short array. On load, both are unpacked back into EcgData and the temporaries are
 * dropped. A version number stored with each object lets the reading constructors fill in defaults
 * for fields that older data lacks. FilterSettings and the RestingEcg subclass, which adds
 * interval, axis and interpretation results, follow the same versioned pattern.
 */
using System;
using System.Runtime.Serialization;
using System.Collections.Specialized;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Text;
using System.Drawing.Text;
using System.Media;
using Microsoft.Win32;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using C1.Win.C1Chart;


namespace DORDEREX.Stress
{
    [Serializable()]
    class RhythmStrip: ISerializable
    {
        /// <summary>
        /// Version given to new instances; the deserializing constructor reads each later field
        /// only when the stored version is at least the one that introduced it.
        /// </summary>
        const short RhythmStripVERSION = 5;
        public const int NumSamples = 5000;
        /// <summary>
        /// Neither saved nor read, so every loaded strip gets true from this initializer.
        /// </summary>
        public bool Accepted = true;

        short m_Version;
        CompEcg m_CompEcg;      // Temporary variable for compressing and uncompressing ecgSamples
        short[] StatWords;      // Temporary variable for compressing and uncompressing ecgSamples
        public StMeas StMeas;
        public PhaseStageData PhaseAndStage;
        public ExerciseLevel ExerciseLevel;
        public FilterSettings FilterSettings;
        public EcgSample[] EcgData;
        public RhythmStripType StripType;
        public AvgBeat AverageBeat;
        public bool RealTimeRhythmStrip;
        public short RhythmLeadIdx;
        public short PageNumber; 
        public short TotalPages;
        public bool RealTime12Plus1RhythmStrip;

        public RhythmStrip()
        {
            m_Version = RhythmStripVERSION;
            m_CompEcg = null;
            StatWords = null;
            StMeas = new StMeas();
            PhaseAndStage = new PhaseStageData();
            ExerciseLevel = new ExerciseLevel();
            FilterSettings = new FilterSettings();
            // Same length as NumSamples; the serialization loops touch every one of the NumSamples
            // entries.
            EcgData = new EcgSample[5000];
            AverageBeat = new AvgBeat();
            RealTimeRhythmStrip = false;
            RhythmLeadIdx = 0;
            PageNumber = 0;
            TotalPages = 0;
            RealTime12Plus1RhythmStrip = false;
        }

        /// <summary>
        /// Order matters here: the compressed samples must be unpacked into EcgData before the
        /// saved status words are copied back onto them.
        /// </summary>
        protected RhythmStrip(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");
            m_CompEcg = (CompEcg)info.GetValue("m_CompEcg", typeof(CompEcg));
            StatWords = (short[])info.GetValue("StatWords", typeof(short[]));
            StMeas = (StMeas)info.GetValue("StMeas", typeof(StMeas));
            PhaseAndStage = (PhaseStageData)info.GetValue("PhaseAndStage",
                typeof(PhaseStageData));
            ExerciseLevel = (ExerciseLevel)info.GetValue("ExerciseLevel", typeof(ExerciseLevel));
            FilterSettings = (FilterSettings)info.GetValue("FilterSettings",
                typeof(FilterSettings));
            EcgData = new EcgSample[NumSamples];
            // Fills the newly allocated array by reference, replacing its default entries with the
            // stored samples.
            m_CompEcg.UncompressEcgSamples(ref EcgData);

            // Restores each sample's status bits from the separately saved array, one word per
            // sample.
            for (int i = 0; i < NumSamples; i++)
                EcgData[i].StatBits = StatWords[i];

            // Drops the temporaries so that after loading only EcgData holds the samples.
            m_CompEcg = null;
            StatWords = null;

            // Data saved before version 2 has no strip type and is treated as Manual.
            if (m_Version >= 2)
                StripType = (RhythmStripType)info.GetValue("StripType", typeof(RhythmStripType));
            else
                StripType = RhythmStripType.Manual;

            if (m_Version >= 3)
                AverageBeat = (AvgBeat)info.GetValue("AverageBeat", typeof(AvgBeat));
            else
                AverageBeat = new AvgBeat();

            // For data saved before version 4, these four fields keep their default values of
            // false and 0.
            if (m_Version >= 4)
            {
                RealTimeRhythmStrip = info.GetBoolean("RealTimeRhythmStrip");
                RhythmLeadIdx = info.GetInt16("RhythmLeadIdx");
                PageNumber = info.GetInt16("PageNumber");
                TotalPages = info.GetInt16("TotalPages");
            }

            if (m_Version >= 5)
                RealTime12Plus1RhythmStrip = info.GetBoolean("RealTime12Plus1RhythmStrip");
            else
                RealTime12Plus1RhythmStrip = false;
        }

        /// <summary>
        /// Virtual so that RestingEcg can add its own values into the same SerializationInfo after
        /// these.
        /// </summary>
        public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            // Creates the compressor when none is held, then packs the current samples into it
            // before it is added.
            if (m_CompEcg == null)
                m_CompEcg = new CompEcg();
            // We need to do this in order to serialize the data because it is a struct with pointers in it.
            m_CompEcg.CompressEcgSamples(EcgData);

            info.AddValue("m_CompEcg", m_CompEcg, typeof(CompEcg));

            // Status bits are saved apart from the compressed samples and copied back onto them by
            // the deserializing constructor.
            if (StatWords == null)
                StatWords = new short[NumSamples];
            for (int i = 0; i < NumSamples; i++)
                StatWords[i] = EcgData[i].StatBits;

            info.AddValue("StatWords", StatWords, typeof(short[]));
            info.AddValue("StMeas", StMeas, typeof(StMeas));
            info.AddValue("PhaseAndStage", PhaseAndStage, typeof(PhaseStageData));
            info.AddValue("ExerciseLevel", ExerciseLevel, typeof(ExerciseLevel));
            info.AddValue("FilterSettings", FilterSettings, typeof(FilterSettings));
            // Clears the temporaries once they have been added, so saving leaves no extra copies
            // of the data on the object.
            m_CompEcg = null;
            StatWords = null;

            info.AddValue("StripType", StripType, typeof(RhythmStripType));
            info.AddValue("AverageBeat", AverageBeat, typeof(AvgBeat));
            info.AddValue("RealTimeRhythmStrip", RealTimeRhythmStrip);
            info.AddValue("RhythmLeadIdx", RhythmLeadIdx);
            info.AddValue("PageNumber", PageNumber);
            info.AddValue("TotalPages", TotalPages);
            info.AddValue("RealTime12Plus1RhythmStrip", RealTime12Plus1RhythmStrip);
        }
    }


    [Serializable]
    class FilterSettings : ISerializable
    {
        const short FilterSettingsVERSION = 2;

        short m_Version;
        public MuscleFilter Muscle;
        public bool AC;
        public bool Drift;
        public FilterSettings()
        {
            m_Version = FilterSettingsVERSION;
            Muscle = MuscleFilter.NoFilter;
            AC = false;
            Drift = false;
        }

        /// <summary>
        /// Data at version 1 stored Muscle as a bool: true becomes FortyHzFilter and false becomes
        /// NoFilter.
        /// </summary>
        private FilterSettings(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt16("m_Version");

            if (m_Version >= 2)
                Muscle = (MuscleFilter)info.GetValue("Muscle", typeof(MuscleFilter));
            else
            {
                if (info.GetBoolean("Muscle"))
                    Muscle = MuscleFilter.FortyHzFilter;
                else
                    Muscle = MuscleFilter.NoFilter;
            }

            AC = info.GetBoolean("AC");
            Drift = info.GetBoolean("Drift");
        }

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            info.AddValue("Muscle", Muscle, typeof(MuscleFilter));
            info.AddValue("AC", AC);
            info.AddValue("Drift", Drift);
        }
    }


    /// <summary>
    /// Adds interval, axis and interpretation results to a strip. Its own version is stored under a
    /// separate key, so it can change apart from the base strip's version.
    /// </summary>
    [Serializable]
    class RestingEcg : RhythmStrip, ISerializable
    {
        const short RestingEcgVERSION = 1;
        short m_RestingVersion;

        public short PR, QrsDuration, QT, QTc, PAxis, QrsAxis, TAxis;
        public StringCollection Interpretation;
        public string AnalysisVersion;
        public bool IsValid;

        public RestingEcg()
        {
            m_RestingVersion = RestingEcgVERSION;
            PR = 0;
            QT = 0;
            QTc = 0;
            QrsDuration = 0;
            PAxis = 0;
            QrsAxis = 0;
            TAxis = 0;
            Interpretation = new StringCollection();
            AnalysisVersion = "";
            IsValid = false;
        }

        /// <summary>
        /// The base constructor runs first and reads all the strip keys; this one then reads the
        /// resting keys, which are read without any version check.
        /// </summary>
        public RestingEcg(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            m_RestingVersion = info.GetInt16("m_RestingVersion");
            PR = info.GetInt16("PR");
            QT = info.GetInt16("QT");
            QTc = info.GetInt16("QTc");
            QrsDuration = info.GetInt16("QrsDuration");
            PAxis = info.GetInt16("PAxis");
            QrsAxis = info.GetInt16("QrsAxis");
            TAxis = info.GetInt16("TAxis");
            Interpretation = (StringCollection)info.GetValue("Interpretation", typeof(StringCollection));
            AnalysisVersion = info.GetString("AnalysisVersion");
            IsValid = info.GetBoolean("IsValid");
        }

        /// <summary>
        /// Base values go in first. Key names here must differ from the base class keys, because
        /// both share one SerializationInfo.
        /// </summary>
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("m_RestingVersion", m_RestingVersion);

            info.AddValue("PR", PR);
            info.AddValue("QT", QT);
            info.AddValue("QTc", QTc);
            info.AddValue("QrsDuration", QrsDuration);
            info.AddValue("PAxis", PAxis);
            info.AddValue("QrsAxis", QrsAxis);
            info.AddValue("TAxis", TAxis);
            info.AddValue("Interpretation", Interpretation, typeof(StringCollection));
            info.AddValue("AnalysisVersion", AnalysisVersion);
            info.AddValue("IsValid", IsValid);
        }
    }
}
