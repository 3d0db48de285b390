using System.Collections;
using System.Collections.Specialized;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System ; 
using System.Windows.Forms ; 

namespace DORDEREX.Stress
{
  /// <summary>
  /// The version number is written first and read back before everything else, so the loading
  /// constructor can decide which later fields exist in a saved report. Raise StressReportVERSION
  /// whenever a serialized field is added, and gate the new read on it.
  /// </summary>
  [Serializable]
  internal class StressReport : ISerializable
  {
    // update the constants below when you make a change to a stress report
    // and don't forget the serialization code in the constructor
    //
    // 02-26-2007 revision 3
    // add LeadsToExclude to the report
    //
    // 01-17-06 update version to match version change of stress software
    //
    // 09/13/2005
    // Make a serialized field for the date that the report was originally created
    // 
    private const short StressReportVERSION = 3;
    private short m_Version;
    
    private bool m_DemoMode;
    
    internal enum CadProbabilityType
    {
      Low,
      Intermediate,
      High
    }

    private struct SurvProb
    {
      public double Fys;
      public double Aamp;
      public double Plymm;

      public SurvProb(double Fys, double Aamp, double Plymm)
      {
        this.Plymm = Plymm;
        this.Fys = Fys;
        this.Aamp = Aamp;
      }
    }

    public string InstitutionName;
    public string InstitutionAddress;
    public PatientData PatientData ; 
    public TestData TestData ; 
    public string Interpretation;
    public string ReviewedBy;
    public DateTime ReviewedDate;
    public bool Signed;
    public TestSummary TestSummary;
    public ArrayList AvgBeats;
    public ArrayList RhythmStrips;
    public RestingEcg RestingEcgReport;
    public short[] HrTrend;
    public short[] VeCountTrend;
    public short[] Status;
    public DeviceTrend DeviceTrend;
    public ArrayList BpSamples;
    public PhaseStageInfo PhaseAndStageInfo;
    public ECG_GAIN Gain=ECG_GAIN.STANDARD;
    public string SoftwareVersion; 
    public DateTime ReportDate ; 
    
    // the leads to exclude when calculating the maximally depressed lead
    public ArrayList LeadsToExclude ; 


    // helper function that initializes the report
    private void Init()
    {
      m_Version = StressReportVERSION;
      InstitutionName = "";
      InstitutionAddress = "";
      PatientData = new PatientData() ; 
      TestData = new TestData() ; 
      Interpretation = "";
      ReviewedBy = "";
      ReviewedDate = DateTime.MinValue;
      Signed = false;
      TestSummary = new TestSummary() ; 
      AvgBeats = new ArrayList();
      RhythmStrips = new ArrayList();
      RestingEcgReport = new RestingEcg();
      HrTrend = new short[0];
      VeCountTrend = new short[0];
      Status = new short[0];
      DeviceTrend = new DeviceTrend(0); 
      BpSamples = new ArrayList();
      PhaseAndStageInfo = new PhaseStageInfo();
      SoftwareVersion = "";
      ReportDate = System.DateTime.Now ; 
      InitExcludedLeads() ; 
    }

    // Initialize the leads to exclude
    private  void InitExcludedLeads()
    {
      LeadsToExclude = new ArrayList() ; 
      // These indices are removed from the search in SetMaxStDepressionLeads unless the profile
      // supplies its own list.
      LeadsToExclude.Add(3) ;   // avr
      LeadsToExclude.Add(4) ;   // avl
      LeadsToExclude.Add(6) ;   // avf
    }

    // constuctor
    public StressReport()
    {
      Init();
      m_DemoMode = false;
    }

    public StressReport(bool DemoMode)
    {
      Init();
      m_DemoMode = DemoMode;
    }

    /// <summary>
    /// Makes a shallow copy: the arrays, lists and data objects are shared with Rpt, not
    /// duplicated. m_Version is not copied.
    /// </summary>
    internal void Copy(StressReport Rpt)
    {
      m_DemoMode = Rpt.IsDemoReport;
      InstitutionName = Rpt.InstitutionName;
      InstitutionAddress = Rpt.InstitutionAddress;
      PatientData = Rpt.PatientData ; 
      TestData = Rpt.TestData ; 
      Interpretation = Rpt.Interpretation;
      ReviewedBy = Rpt.ReviewedBy;
      ReviewedDate = Rpt.ReviewedDate;
      Signed = Rpt.Signed;
      TestSummary = Rpt.TestSummary ; 
      AvgBeats = Rpt.AvgBeats;
      RhythmStrips = Rpt.RhythmStrips;
      RestingEcgReport = Rpt.RestingEcgReport;
      HrTrend = Rpt.HrTrend;
      VeCountTrend = Rpt.VeCountTrend;
      Status = Rpt.Status;
      DeviceTrend = Rpt.DeviceTrend;
      BpSamples = Rpt.BpSamples;
      PhaseAndStageInfo = Rpt.PhaseAndStageInfo;
      Gain = Rpt.Gain;
      SoftwareVersion = Rpt.SoftwareVersion ; 
      ReportDate = Rpt.ReportDate ; 
      LeadsToExclude = Rpt.LeadsToExclude ; 
    }

    public bool IsDemoReport
    {
      get { return m_DemoMode; }
    }


    //-------------------------- serialization code ------------------------//

    // in the deserialization constructor we need to look at the report version tag and
    // only read the fields that were present in that revision
    // 
    private StressReport(SerializationInfo info, StreamingContext context)
    {
      m_Version = info.GetInt16("m_Version");
      m_DemoMode = info.GetBoolean("m_DemoMode");
      InstitutionName = info.GetString("InstitutionName");
      // The key "InstitutionAddess" must stay exactly as written in GetObjectData. Saved reports
      // carry this spelling, so renaming the key on only one side stops them loading.
      InstitutionAddress = info.GetString("InstitutionAddess");
      PatientData = (PatientData) info.GetValue("PatientData", typeof(PatientData));
      TestData = (TestData) info.GetValue("TestData", typeof(TestData));
      Interpretation = info.GetString("Interpretation");
      ReviewedBy = info.GetString("ReviewedBy");
      ReviewedDate = (DateTime) info.GetValue("ReviewedDate", typeof(DateTime));
      Signed = info.GetBoolean("Signed");
      TestSummary = (TestSummary) info.GetValue("TestSummary", typeof(TestSummary));
      AvgBeats = (ArrayList)info.GetValue("AvgBeats", typeof(ArrayList));
      RhythmStrips = (ArrayList)info.GetValue("RhythmStrips", typeof(ArrayList));
      RestingEcgReport = (RestingEcg)info.GetValue("RestingEcgReport", typeof(RestingEcg));
      HrTrend = (short[])info.GetValue("HrTrend", typeof(short[]));
      VeCountTrend = (short[])info.GetValue("VeCountTrend", typeof(short[]));
      Status = (short[])info.GetValue("Status", typeof(short[]));
      DeviceTrend = (DeviceTrend)info.GetValue("DeviceTrend", typeof(DeviceTrend));
      BpSamples = (ArrayList)info.GetValue("BpSamples", typeof(ArrayList));
      PhaseAndStageInfo = (PhaseStageInfo)info.GetValue("PhaseAndStageInfo", typeof(PhaseStageInfo));
      Gain = (ECG_GAIN) info.GetValue("Gain", typeof(ECG_GAIN));
      SoftwareVersion = info.GetString("SoftwareVersion") ; 
      // Reports saved at version 1 carry no ReportDate. They get the time of loading instead, so
      // that date changes every time such a file is opened.
      if (m_Version > 1)
        ReportDate = (DateTime) info.GetValue("ReportDate", typeof(DateTime));
      else
        ReportDate = System.DateTime.Now ; 
      // Reports saved before version 3 carry no LeadsToExclude and fall back to the default
      // exclusions. After a resave the list is stored, because GetObjectData always writes the
      // current version.
      if ( m_Version >= 3 )
        LeadsToExclude = (ArrayList)info.GetValue("LeadsToExclude", typeof(ArrayList));
      else
        InitExcludedLeads() ; 
    }

    /// <summary>
    /// Clears DestList in place and refills it from SrcList, so any holder of the DestList
    /// reference sees the new contents. Every element must be a boxed int, or the cast throws
    /// InvalidCastException. DestList and SrcList must be different lists: if they are the same
    /// list, it is emptied before anything is copied.
    /// </summary>
    public void CopyLeadsToExclude(ArrayList DestList, ArrayList SrcList)
    {
        // remove any existing list 
        if (DestList.Count>0) 
            DestList.RemoveRange(0, DestList.Count) ; 
        // copy it over
        for (int i=0;i<SrcList.Count;i++)
          DestList.Add((int)SrcList[i]) ; 
    }

    

    /// <summary>
    /// Finds the three leads whose lowest ST level across all averaged beats is deepest, skipping
    /// the excluded leads. The profile's exclusions are first copied into this report so a reloaded
    /// report keeps them. A separate working list then grows with each pick, which keeps the three
    /// chosen leads distinct.
    /// </summary>
    public void SetMaxStDepressionLeads(ST_MEAS_POINT Stm, bool Standard12Lead, StressProfile Sp)
    {
      TestData.UserSTMeasPt = Stm;
      TestData.Standard12Lead = Standard12Lead;

      // copy the leads to skip for the repeat load
      ArrayList LeadsToSkip = new ArrayList() ; 
      CopyLeadsToExclude(LeadsToExclude, Sp.StSettings.LeadsToExclude) ;  
      CopyLeadsToExclude(LeadsToSkip, LeadsToExclude) ; 

      int i, j;
      AvgBeat tmpBeat;
      float tmpVal;
      // Each lead starts at float.MaxValue, so a lead never lowers by any beat stays there. With
      // no averaged beats, every lead ties at that value.
      float[] MinStLevels = new float[12] ; 
      for (i = 0; i < MinStLevels.Length; i++)
        MinStLevels[i] = float.MaxValue ; 

       
      for (i = 0; i < AvgBeats.Count; i++)
      {
        tmpBeat = (AvgBeat)AvgBeats[i];
        for (j = 0; j < 12; j++)
        {
          tmpVal = (float)tmpBeat.StMeas.GetStLevel(j, true, Stm, Standard12Lead);
          if (tmpVal < MinStLevels[j])
            MinStLevels[j] = tmpVal ; 
        }
      }
      // now identify the worst
      TestSummary.MaxSTLead = GetMinSTLead(MinStLevels, LeadsToSkip) ; 
      // The chosen lead is added to the skip list before the next search, so the second and third
      // picks cannot repeat it.
      LeadsToSkip.Add((int)TestSummary.MaxSTLead) ; 
      TestSummary.SecondMaxSTLead = GetMinSTLead(MinStLevels, LeadsToSkip) ; 
      LeadsToSkip.Add((int)TestSummary.SecondMaxSTLead) ; 
      TestSummary.ThirdMaxSTLead = GetMinSTLead(MinStLevels, LeadsToSkip) ; 
    }

    /// <summary>
    /// Maps a trend sample index to a phase and a time within that phase. Index 0 is the start of
    /// exercise. Example: ExerciseStartSeconds 60 and RecoveryStartSeconds 600 give a boundary of
    /// 540, so index 600 becomes Recovery at 60 s. Convert.ToInt16 throws OverflowException for
    /// times above 32767.
    /// </summary>
    public void TrendIdxToPhaseAndTime(int Idx, ref PhaseType Phase, ref short PhaseTime)
    {
      if ((Idx < 0) || (Idx >= HrTrend.Length))
        throw new ArgumentOutOfRangeException("Idx", "Idx must be between 0 and the length of the trend arrays in method StressReport.TrendIdxToPhaseAndtime");
      // no recovery so simple case, otherwise compare to the time
      // the recovery started and go from there
      if (PhaseAndStageInfo.RecoveryStartSeconds == 0)
      {
          Phase = PhaseType.Exercise;
          PhaseTime = System.Convert.ToInt16(Idx);
          return;
      }
      else
      {
        if (Idx < (PhaseAndStageInfo.RecoveryStartSeconds - PhaseAndStageInfo.ExerciseStartSeconds))
        {
            Phase = PhaseType.Exercise;
            PhaseTime = System.Convert.ToInt16(Idx);
            return;
        }
        else
        {
            Phase = PhaseType.Recovery;
            PhaseTime = System.Convert.ToInt16(Idx - (PhaseAndStageInfo.RecoveryStartSeconds - PhaseAndStageInfo.ExerciseStartSeconds));
        }
      }
    }

    /// <summary>
    /// SetMaxStDepressionLeads must run first, because every level and slope below is read from the
    /// lead it picks.
    /// </summary>
    public void CalcTestSummmarySTData(StressProfile CurrentProfile)
    {
      TestSummary ts = TestSummary;
      Boolean Standard12Lead = CurrentProfile.MiscSettings.Standard12Lead;
      ST_MEAS_POINT Stm = CurrentProfile.StSettings.StMeasPoint;
      
      SetMaxStDepressionLeads(Stm, Standard12Lead, CurrentProfile);
      ts.MaxSTLevel = float.MaxValue;
      float tmpVal;
      float tmpSlopVal;
      for (int i = 0; i < AvgBeats.Count; i++)
      {

        AvgBeat tmpBeat = (AvgBeat)AvgBeats[i];
        tmpVal = (float)tmpBeat.StMeas.GetStLevel((int)ts.MaxSTLead, true, Stm, Standard12Lead);
        tmpSlopVal = (float)tmpBeat.StMeas.GetStSlope((int)ts.MaxSTLead, true, Stm, Standard12Lead);
        // Beats are taken in list order, so PreSTLevel and PreSTSlope end up holding the last
        // pre-exercise beat. With no pre-exercise beat, they keep whatever value they already had.
        if (tmpBeat.PhaseAndStage.Phase == PhaseType.PreExercise)
        {
          ts.PreSTLevel = tmpVal;
          ts.PreSTSlope = tmpSlopVal;
        }
        // The minimum runs over every beat, pre-exercise included. The time and slope kept are the
        // ones at that deepest level.
        if (tmpVal < ts.MaxSTLevel)
        {
          ts.MaxSTLevel = tmpVal;
          ts.MaxSTLevelPhase = tmpBeat.PhaseAndStage.Phase;
          ts.MaxSTLevelTime = tmpBeat.PhaseAndStage.PhaseTime;
          ts.MaxSTSlope = tmpSlopVal;
        }
      }
      // A negative STLevelChange means the deepest level fell below the pre-exercise baseline.
      ts.STLevelChange = ts.MaxSTLevel - ts.PreSTLevel;
      ts.STSlopeChange = ts.MaxSTSlope - ts.PreSTSlope;
    }

    /// <summary>
    /// Only PreExerHR is set here, from the last pre-exercise beat in list order.
    /// </summary>
    private void GetMaxHrFromAvgBeats()
    {
      TestSummary ts = TestSummary ; 
      for (int i = 0; i < AvgBeats.Count; i++)
      {
        AvgBeat tmpBeat = (AvgBeat)AvgBeats[i];
        if (tmpBeat.PhaseAndStage.Phase == PhaseType.PreExercise)
        {
          ts.PreExerHR = tmpBeat.StMeas.HR;
        }
      }
    }

    // this calls the different functions to calc the clinical info
    internal void Analyze(StressProfile Sp)
    {
      GetMaxHrFromAvgBeats();
      // ok, from here each function can just calc the data it wants
      if (TestSummary.TargetHR != 0)
      {
        // Skipped when TargetHR is 0 to avoid dividing by zero. Example: MaxHR 150 and TargetHR
        // 200 give 75.
        TestSummary.PercentTargetHR = System.Convert.ToInt16((TestSummary.MaxHR * 100) / TestSummary.TargetHR);
      }

      TestData.UserSTMeasPt = Sp.StSettings.StMeasPoint;
      TestData.UserDefinedInterval = (short)Sp.StSettings.UserDefinedInterval;
      TestSummary.Borg10PointScale = Sp.MiscSettings.Borg10PointScale;

      int TmpIndex;
      if (PhaseAndStageInfo.RecoveryDuration > 0)
      {
        // Picks the heart rate 120 s into recovery, as a trend index counted from exercise start.
        // Example: exercise start 60 and recovery start 600 give index 660.
        TmpIndex = PhaseAndStageInfo.RecoveryStartSeconds + 120 - PhaseAndStageInfo.ExerciseStartSeconds;
        // A trend that ends early uses its last sample. If that sample is not past
        // RecoveryStartSeconds, the recovery heart rate is left unset.
        if (TmpIndex >= HrTrend.Length)
        {
          TmpIndex = HrTrend.Length - 1;
          if (TmpIndex <= PhaseAndStageInfo.RecoveryStartSeconds)
          {
            TmpIndex = -1;
          }
        }

        // Index 0 is never used, so a value of 0 here also means no recovery heart rate.
        if (TmpIndex > 0)
        {
          TestSummary.RecoveryHR = HrTrend[TmpIndex];
          TestSummary.RecoveryHRTime = System.Convert.ToInt16(TmpIndex - (PhaseAndStageInfo.RecoveryStartSeconds - PhaseAndStageInfo.ExerciseStartSeconds));
          TestSummary.RecoveryHRDelta = System.Convert.ToInt16(TestSummary.MaxHR - TestSummary.RecoveryHR);
        }
      }
      
      CalcTestSummmarySTData(Sp);

      Interpretation = "";

      if (TestData.TestType == TestType.Pharmacological)
        return;

      string DtsString = "";
      string CadString = "";

      if (Sp.EnableDTS)
        DtsString = DukeTreadmillScore();

      if (Sp.EnableCadProbability)
        CadString = CadProbability();

      // create the interpretation string
      if ((DtsString.Length > 0) && (CadString.Length > 0))
      {
        Interpretation = DtsString + "\r\n\r\n" + CadString;
      }
      else if ((DtsString.Length > 0) && (CadString.Length == 0))
      {
        Interpretation = DtsString;
      }
      else if ((DtsString.Length == 0) && (CadString.Length > 0))
      {
        Interpretation = CadString;
      }
    }
    
    /// <summary>
    /// The Duke score is minutes minus 5 times the ST deviation in mm minus 4 times the angina
    /// index. Example: 9 min, deviation -2.0, slope 0.5 and angina occurred give 9 - 10 - 4 = -5,
    /// which is moderate risk.
    /// </summary>
    public string CalcDukeTreadmillScore(bool IsBruceProtocol, double ExerciseMinutes, int Mets, double MaxStDeviation, double MaxStSlope, ChestPainLevel Cpl)
    {
      string InterpretationPart = "";
      // Both inputs must be zero for this message. A non-Bruce test with Mets 0 but some minutes
      // recorded still gets a score.
      if ((ExerciseMinutes == 0) && (Mets == 0)) 
      {
        return GenFunc.LoadString("CantDoDukeNoExercise");
        // can't do DTS because no exercise was performed
      }

      if (Cpl == ChestPainLevel.NoQuestions)
      {
        return (GenFunc.LoadString("CantDoDukeNoChestPain"));
      }

      // Non-Bruce tests replace the measured minutes with the Bruce minutes that match the reached
      // METs, so any protocol is scored on one time scale.
      if (!IsBruceProtocol)
        ExerciseMinutes = CalcBruceMinutesFromMets(Mets);

      // let them go off the treadmill in under a minute, since they did do some exercise
      if (ExerciseMinutes < 1)
        ExerciseMinutes = 1;

      double MaxStDeviationQuestion=0;
      switch (Cpl)
      {
      case ChestPainLevel.NoAngina:
        MaxStDeviationQuestion = 0;
        break;
      case ChestPainLevel.AnginaOccurred:
        MaxStDeviationQuestion = 1.0;
        break;
      case ChestPainLevel.AnginaLimitedTest:
        MaxStDeviationQuestion = 2.0;
        break;
      default:
        MaxStDeviationQuestion = 0;
        break;
      }
      // Duke Treadmill Score = Exercise minutes - 5*(maximum ST deviation) - 4*(exercise-induced angina);
      // if ST elevation, then maximum ST deviation is set to zero
      if (MaxStDeviation > 0)
        MaxStDeviation = 0;

      // Depression shallower than -1.5 with an upslope above 1.0 is not counted. Example: -1.2
      // with slope 1.5 becomes 0.
      if (MaxStDeviation > -1.5 && MaxStSlope > 1.0)
        MaxStDeviation = 0;
      
      MaxStDeviation = System.Math.Abs(MaxStDeviation) ; 

      // After taking the magnitude, a deviation under 1.0 counts as none, so only depressions of
      // at least 1 enter the score.
      if (MaxStDeviation < 1.0)
        MaxStDeviation = 0;
      double DukeTreadmillResult = ExerciseMinutes - (5 * MaxStDeviation) - (4 * MaxStDeviationQuestion);

      // high risk is a Score less than -11.  Low risk is > 5.
      string RiskLevel;
      // The bands are: 5 and above is low, above -11 and below 5 is moderate, and -11 or below is
      // high.
      if (DukeTreadmillResult >= 5)
        RiskLevel = CadProbabilityTypeToString(CadProbabilityType.Low);
      else if ((DukeTreadmillResult > -11) && (DukeTreadmillResult < 5))
        RiskLevel = GenFunc.LoadString("moderate");
      else
        RiskLevel = CadProbabilityTypeToString(CadProbabilityType.High);

      // The format "#.0" drops a leading zero, so 0.5 prints as ".5".
      InterpretationPart = string.Format("The Duke Treadmill Score (DTS) of {0:#.0} indicates {1} risk.", DukeTreadmillResult, RiskLevel);
      return (InterpretationPart);
    }

    private String DukeTreadmillScore()
    {
      string InterpretationPart = "";
      bool IsBruceProtocol = true;
      if (TestData.Protocol != "Bruce") IsBruceProtocol = false; 
      // Math.Round rounds halves to even, so 270 s gives 4.5, which rounds to 4 minutes.
      double ExerciseMinutes = Math.Round(TestSummary.ExerciseTime / 60.0);
      double MaxSTDeviation = (TestSummary.MaxSTLevel - TestSummary.PreSTLevel);
      InterpretationPart = CalcDukeTreadmillScore(IsBruceProtocol, ExerciseMinutes, TestSummary.MaxMets, MaxSTDeviation, TestSummary.MaxSTSlope, TestSummary.ChestPain);
      return (InterpretationPart);
    }

    /// <summary>
    /// Returns the largest absolute distance from PreSTLevel over exercise and recovery beats on
    /// MaxSTLead. Beats from other phases are ignored, and with no such beats it returns 0.
    /// </summary>
    private double CalcMaxStDeviation()
    {
      double MaxDev = 0;
      double TmpDev;

      for (int i = 0; i < AvgBeats.Count; i++)
      {
        AvgBeat tmpBeat = (AvgBeat)AvgBeats[i];
        if ((tmpBeat.PhaseAndStage.Phase == PhaseType.Exercise) || (tmpBeat.PhaseAndStage.Phase == PhaseType.Recovery))
        {
          TmpDev = Math.Abs(TestSummary.PreSTLevel - tmpBeat.StMeas.GetStLevel((int)TestSummary.MaxSTLead, true, TestData.UserSTMeasPt, true));
          if (TmpDev > MaxDev)
          {
            MaxDev = TmpDev;
          }
        }
      }

      return (MaxDev);
    }

    /// <summary>
    /// Maps METs onto Bruce minutes by straight-line interpolation inside each 3-minute stage.
    /// Example: 8.65 METs lies halfway through 7.1 to 10.2, giving 6 + 1.5 = 7.5 minutes. Values of
    /// 19.3 or more give 21 minutes.
    /// </summary>
    private double CalcBruceMinutesFromMets(double Mets)
    {
      double BruceMinutes = 0;
      double MinBruceMinutes;
      double MaxBruceMinutes;
      double MinBruceMets;
      double MaxBruceMets;

      if (Mets < 4.7)
      {
        MinBruceMinutes = 0;
        MaxBruceMinutes = 3;
        MinBruceMets = 0;
        MaxBruceMets = 4.7;
      }
      else if ((Mets >= 4.7) && (Mets < 7.1))
      {
        MinBruceMinutes = 3;
        MaxBruceMinutes = 6;
        MinBruceMets = 4.7;
        MaxBruceMets = 7.1;
      }
      else if ((Mets >= 7.1) && (Mets < 10.2))
      {
        MinBruceMinutes = 6;
        MaxBruceMinutes = 9;
        MinBruceMets = 7.1;
        MaxBruceMets = 10.2;
      }
      else if ((Mets >= 10.2) && (Mets < 12.1))
      {
        MinBruceMinutes = 9;
        MaxBruceMinutes = 12;
        MinBruceMets = 10.2;
        MaxBruceMets = 12.1;
      }
      else if ((Mets >= 12.1) && (Mets < 14.9))
      {
        MinBruceMinutes = 12;
        MaxBruceMinutes = 15;
        MinBruceMets = 12.1;
        MaxBruceMets = 14.9;
      }
      else if ((Mets >= 14.9) && (Mets < 17))
      {
        MinBruceMinutes = 15;
        MaxBruceMinutes = 18;
        MinBruceMets = 14.9;
        MaxBruceMets = 17;
      }
      else if ((Mets >= 17) && (Mets < 19.3))
      {
        MinBruceMinutes = 18;
        MaxBruceMinutes = 21;
        MinBruceMets = 17;
        MaxBruceMets = 19.3;
      }
      else
        return (21);

      BruceMinutes = ((Mets - MinBruceMets)/(MaxBruceMets - MinBruceMets))*(MaxBruceMinutes - MinBruceMinutes) + MinBruceMinutes;
      return (BruceMinutes);
    }

    private string CadProbability()
    {
      string Interpretation = "";

      // NOTE, MaxStDeviation will be either 5 times the ST segment level w/ a plus or minus
      // sign depending on ST depression or elevation.  We need to use the maxium deviation
      // from the first AVGBEAT, since the TestSummary.MaxSTLevel will be the max at the J+
      // 60msec.
      double MaxStDeviation = CalcMaxStDeviation();

      int Age = PatientData.AgeInYears(TestData.TestDate);

      Interpretation = CalcCadProbability(PatientData, Age, (int)TestSummary.MaxHR, TestSummary.ChestPain, TestSummary.PreSTLevel, MaxStDeviation, TestSummary.MaxSTLevel, TestSummary.MaxSTSlope, (int)TestSummary.MaxMets);
      return (Interpretation);
    }

    /// <summary>
    /// The exercise check reads TestSummary.ExerciseTime rather than any parameter. It therefore
    /// depends on this report's own state even when other values are passed in.
    /// </summary>
    public string CalcCadProbability(PatientData Pd, int Age, int HR, ChestPainLevel Cpl, double RestingStLevel, double MaxStDeviation, double MaxStLevel, double MaxStSlope, int Mets)
    {
      string InterpretationPart = "";

      // if we can't do the DTS because no exercise was performed 
      // then we can't do the CAD probability 
      if (TestSummary.ExerciseTime <= 0)
      {
        InterpretationPart = "Unable to calculate the CAD probability because no exercise was performed for this test.";
        return (InterpretationPart);
      }


      // usage check.  
      bool DiabetesInfoAvail;
      bool EstrogenInfoAvail;
      bool HypertensionInfoAvail;
      bool HighCholesterolInfoAvail;
      bool ObesityInfoAvail;
      bool AnginaHistoryInfoAvail;
      bool EcgInfoAvail;
      if (Pd.DiabetesStatus == RiskFactorStatus.FactorNotAvailable)
        DiabetesInfoAvail = false;
      else
        DiabetesInfoAvail = true;
      
      if (Pd.EstrogenStatus == EstrogenStatus.NotAvailable)
        EstrogenInfoAvail = false;
      else
        EstrogenInfoAvail = true;
      
      if (Pd.Hypertension  == RiskFactorStatus.FactorNotAvailable)
        HypertensionInfoAvail = false;
      else
        HypertensionInfoAvail = true;
      
      if (Pd.HighCholesterol == RiskFactorStatus.FactorNotAvailable)
        HighCholesterolInfoAvail = false;
      else
        HighCholesterolInfoAvail = true;
      
      if (Pd.Obesity == RiskFactorStatus.FactorNotAvailable)
        ObesityInfoAvail = false;
      else
        ObesityInfoAvail = true;
      
      if (Pd.AnginaHistoryStatus == AnginaHistory.NotAvailable)
        AnginaHistoryInfoAvail = false;
      else
        AnginaHistoryInfoAvail = true;
      
      if (Pd.EcgStatus == RestingEcgStatus.NotAvailable)
        EcgInfoAvail = false;
      else
        EcgInfoAvail = true;

      // Every risk factor must be known, and estrogen status must be known for females only. The
      // equations below rely on this gate having passed and never check NotAvailable themselves.
      if (!DiabetesInfoAvail || ((Pd.Sex == Gender.Female) && !EstrogenInfoAvail) || !HypertensionInfoAvail || !HighCholesterolInfoAvail || !ObesityInfoAvail || !AnginaHistoryInfoAvail || !EcgInfoAvail)
      {
        InterpretationPart = GenFunc.LoadString("CantDoCadNoRiskFactors");
        return (InterpretationPart);
      }
      else if (Pd.DateOfBirth == DateTime.MinValue)
      {
        InterpretationPart = GenFunc.LoadString("CantDoCadNoDob");
        return (InterpretationPart);
      }
      else if (Pd.Sex == Gender.NotAvailable)
      {
        InterpretationPart = GenFunc.LoadString("CantDoCadNoSex");
        return (InterpretationPart);
      }


      CadProbabilityType[] Risks = new CadProbabilityType[3];
      int PointScore = 0;

      // Sex has been checked above, so any value that is not Male is treated as Female.
      if (Pd.Sex == Gender.Male)
        Risks[0] = SimplifiedMaleCadRisk(Pd, HR, MaxStLevel - RestingStLevel, Cpl, Age, out PointScore);
      else // Pd.Sex must == Gender.Female (unknown is checked above
        Risks[0] = SimplifiedFemaleCadRisk(Pd, HR, MaxStLevel - RestingStLevel, Cpl, Age, out PointScore);

      InterpretationPart = string.Format(GenFunc.LoadString("SimplifiedTreadmillScoreEquals") + "{0} ({1}).", PointScore, CadProbabilityTypeToString(Risks[0]));

      double PreTestProb;
      double CadProb;
      // Morise, Detrano and VA all receive the level drop from rest as their ST input. VA is given
      // the raw levels and computes its own value.
      Risks[1] = MoriseCadRisk(Pd, HR, (MaxStLevel - RestingStLevel), MaxStSlope, Cpl, Age, out PreTestProb, out CadProb);

      string MoriseString = string.Format(GenFunc.LoadString("MorisePreTestFormat") + GenFunc.LoadString("MorisePostTestFormat"), System.Convert.ToInt32(PreTestProb * 100), System.Convert.ToInt32(CadProb * 100), CadProbabilityTypeToString(Risks[1]));

      Risks[2] = DetranoCadRisk(Pd, HR, MaxStLevel - RestingStLevel, Mets, Cpl, Age, out CadProb);
      string DetranoString = string.Format(GenFunc.LoadString("DetranoFormat"), System.Convert.ToInt32(CadProb * 100), CadProbabilityTypeToString(Risks[2]));

      double PreTestProbVA, CadProbVA;
      CadProbabilityType RisksVA = VaCadRisk(Pd, HR, Mets, RestingStLevel, MaxStLevel, MaxStSlope, Cpl, Age, out PreTestProbVA, out CadProbVA);
      string VAString = String.Format("The VA pre-test equation indicates a CAD probability value of {0}% and the post-test equation indicates a probability of {1}%. The risk of CAD is {2}", System.Convert.ToInt32(PreTestProbVA * 100), System.Convert.ToInt32(CadProbVA * 100), CadProbabilityTypeToString(RisksVA));

      // create the typed array to hold the counts.  Entry [0] = low, [1] = intermediate, [2] = high
      int[] RiskCounts = new int[3];
      int i;
      // Only the three entries in Risks vote: the simplified score, Morise and Detrano. The VA
      // result is reported but does not affect the consensus.
      for (i = 0; i < 3; i++)
      {
        if (Risks[i] == CadProbabilityType.Low)
          RiskCounts[0]++;
        else if (Risks[i] == CadProbabilityType.Intermediate)
          RiskCounts[1]++;
        else RiskCounts[2]++;
      }

      // now, do the majority thing.  Note that no ties are possible, since there are only 3 equations
      CadProbabilityType Consensus;
      // Two or more low votes win, then two or more high votes. Any other split, including one
      // vote of each, gives intermediate.
      if (RiskCounts[0] >= 2)
        Consensus = CadProbabilityType.Low;
      else if (RiskCounts[2] >= 2)
        Consensus = CadProbabilityType.High;
      else Consensus = CadProbabilityType.Intermediate;
      string CombinedStatement = string.Format(GenFunc.LoadString("CombinedStatementFormat"), CadProbabilityTypeToString(Consensus));

      InterpretationPart = string.Format("{0}\r\n\r\n{1}\r\n\r\n{2}\r\n\r\n{3}\r\n\r\n{4}", InterpretationPart, MoriseString, DetranoString, VAString, CombinedStatement);
      return (InterpretationPart);
    }

    private String CadProbabilityTypeToString(CadProbabilityType Cpt)
    {
      string Risk = "";

      switch (Cpt)
      {
        case CadProbabilityType.Low:
          Risk = GenFunc.LoadString("low");
          break;

        case CadProbabilityType.Intermediate:
          Risk = GenFunc.LoadString("intermediate");
          break;

        case CadProbabilityType.High:
          Risk = GenFunc.LoadString("high");
          break;
      }
      return (Risk);
    }

    // separate Male and Female point scores, using immediate constants
    private CadProbabilityType SimplifiedMaleCadRisk(PatientData Pd, int HR, double MaxStDeviation, ChestPainLevel Cpl, int Age, out int PointScore)
    {
      PointScore = 0;
      CadProbabilityType SimplifiedRisk;

      if (HR < 100)
      {
        PointScore = PointScore + 30;
      }
      else if ((HR >= 100) && (HR < 130))
      {
        PointScore = PointScore + 24;
      }
      else if ((HR >= 130) && (HR < 160))
      {
        PointScore = PointScore + 18;
      }
      else if ((HR >= 160) && (HR < 190))
      {
        PointScore = PointScore + 12;
      }
      else
        PointScore = PointScore + 6;

      // Deviation is negative for depression. Depression of 1 to 2 earns 15 points, depression
      // deeper than 2 earns 25, and shallower or positive values earn nothing.
      if ((MaxStDeviation <= -1.0) && (MaxStDeviation >= -2.0))
      {
        PointScore = PointScore + 15;
      }
      else if (MaxStDeviation < -2.0)
      {
        PointScore = PointScore + 25;
      }

      // chestpain scores aren't separated into categories
      if (Cpl == ChestPainLevel.AnginaLimitedTest)
      {
        PointScore += 5;
      }
      else if (Cpl == ChestPainLevel.AnginaOccurred)
      {
        PointScore += 3;
      }

      if (Age > 55)
      {
        PointScore = PointScore + 20;
      }
      else if ((Age >= 40) && (Age <= 55))
      {
        PointScore = PointScore + 12;
      }

      if (Pd.AnginaHistoryStatus == AnginaHistory.DefiniteOrTypical)
      {
        PointScore = PointScore + 5;
      }
      else if (Pd.AnginaHistoryStatus == AnginaHistory.ProbableOrAtypical)
      {
        PointScore = PointScore + 3;
      }
      else if (Pd.AnginaHistoryStatus == AnginaHistory.NonCardiacPain)
      {
        PointScore = PointScore + 1;
      }

      // don't need to check the status, since we bail out of this id status = NA
      if (Pd.HighCholesterol == RiskFactorStatus.Yes)
        PointScore = PointScore + 5;

      // same thing with the status for Diabetes
      if (Pd.DiabetesStatus == RiskFactorStatus.Yes)
        PointScore = PointScore + 5;

      if (PointScore < 40)
      {
        SimplifiedRisk = CadProbabilityType.Low;
      }
      else if ((PointScore >= 40) && (PointScore < 60))
      {
        SimplifiedRisk = CadProbabilityType.Intermediate;
      }
      else
        SimplifiedRisk = CadProbabilityType.High;

      return (SimplifiedRisk);
    }

    private CadProbabilityType SimplifiedFemaleCadRisk(PatientData Pd, int HR, double MaxStDeviation, ChestPainLevel Cpl, int Age, out int PointScore)
    {
      PointScore = 0;
      CadProbabilityType SimplifiedRisk;

      if (HR < 100)
        PointScore = PointScore + 20;
      else if ((HR >= 100) && (HR < 130))
        PointScore = PointScore + 16;
      else if ((HR >= 130) && (HR < 160))
        PointScore = PointScore + 12;
      else if ((HR >= 160) && (HR < 190))
        PointScore = PointScore + 8;
      else PointScore = PointScore + 4;


      if ((MaxStDeviation <= -1.0) && (MaxStDeviation >= -2.0))
        PointScore = PointScore + 6;
      else if (MaxStDeviation < -2.0)
        PointScore = PointScore + 10;

      if (Age > 65)
        PointScore = PointScore + 25;
      else if ((Age >= 50) && (Age <= 65))
        PointScore = PointScore + 15;

      if (Pd.AnginaHistoryStatus == AnginaHistory.DefiniteOrTypical)
        PointScore = PointScore + 10;
      else if (Pd.AnginaHistoryStatus == AnginaHistory.ProbableOrAtypical)
        PointScore = PointScore + 6;
      else if (Pd.AnginaHistoryStatus == AnginaHistory.NonCardiacPain)
        PointScore = PointScore + 2;

      if (Pd.Smoker)
      PointScore = PointScore + 10;

      // check status to make sure it is not NA
      if (Pd.DiabetesStatus == RiskFactorStatus.Yes)
        PointScore = PointScore + 10;

      if (Cpl == ChestPainLevel.AnginaOccurred)
        PointScore = PointScore + 9;
      else if (Cpl == ChestPainLevel.AnginaLimitedTest)
        PointScore = PointScore + 15;

      // Every non-positive estrogen status adds 5 points, so the two outcomes are 10 points apart.
      if (Pd.EstrogenStatus == EstrogenStatus.Positive)
        PointScore = PointScore - 5;
      else PointScore = PointScore + 5;

      // Below 37 is Low, 37 to 56 is Intermediate, and 57 or more is High.
      if (PointScore < 37)
      {
        SimplifiedRisk = CadProbabilityType.Low;
      }
      else if ((PointScore >= 37) && (PointScore < 57))
      {
        SimplifiedRisk = CadProbabilityType.Intermediate;
      }
      else
        SimplifiedRisk = CadProbabilityType.High;

      return (SimplifiedRisk);
    }

    /// <summary>
    /// This is a logistic model in two stages: the pre-test probability becomes one input of the
    /// post-test exponent. Each probability is 1/(1+e^-x), so an exponent of 0 gives 0.5.
    /// </summary>
    private CadProbabilityType MoriseCadRisk(PatientData Pd, int HR, double MaxStLevel, double MaxStSlope, ChestPainLevel Cpl, int Age, out double PreTestProb, out double CadProb)
    {
      double GenderFactor;
      double Estrogen;

      if (Pd.Sex == Gender.Male)
      {
        GenderFactor = 0;
        Estrogen = 0;
      }
      else
      {
        GenderFactor = 1;
        if (Pd.EstrogenStatus == EstrogenStatus.Positive)
          Estrogen = -1;
        else Estrogen = 1;
      }

      // symptoms = for males
      //DEFINITELY OR TYPICAL ANGINA EQUALS 4
      //PROBABLE OR ATYPICAL ANGINA EQUALS 3
      //NON CARDIAC CHEST PAIN EQUALS 2
      //NO CHEST PAIN EQUALS 1
      double Symptoms = CalcMoriseSymptomsScore(Pd.AnginaHistoryStatus);

      double Diabetes;
      if (Pd.DiabetesStatus == RiskFactorStatus.Yes)
        Diabetes = 1;
      else Diabetes = 0;

      double Smoker;
      if (Pd.Smoker)
        Smoker = 2;
      else if (Pd.QuitSmoking)
        Smoker = 1;
      else Smoker = 0;

      double Ecg;
      if (Pd.EcgStatus == RestingEcgStatus.Normal)
        Ecg = 0;
      else // Abnormal and unreadable are treated as abnormal
        Ecg = 1;

      double Obesity;
      // Example: 170 cm and 72 kg give sqrt(12240/3600) = sqrt(3.4), about 1.84.
      Obesity = (Math.Sqrt((Pd.HeightInCm * Pd.WeightInKgs) / 3600));

      double MaxStDev;
      // ST depression enters the post-test exponent only for males, and only when negative. Its
      // magnitude is used.
      if (Pd.Sex == Gender.Female)
        MaxStDev = 0;
      else if (MaxStLevel < 0)
      {
        MaxStDev = MaxStLevel;
      }
      else
      {
        MaxStDev = 0;
      }

      double NegSlope;
      if (MaxStSlope < 0)
        NegSlope = 1;
      else NegSlope = 0;

      double Exang;
      // Exang is set by depression below -1 that is flat or downsloping, or by any depression
      // below -1.5.
      if (((MaxStLevel < -1) && (MaxStSlope <= 0)) || (MaxStLevel < -1.5))
        Exang = 1;
      else Exang = 0;

      // Morise exponent = -3.61 + 0.076 * age - 1.33 * gender + 0.64 * symptoms + 0.65 * diabetes + 0.28 *smoking
      //                          -1.46* obesity + 0.50 * post menopause + 0.33*risk factors - 0.40*normal ECG
      double Exponent = -3.61 + 0.076 * Age - 1.33 * GenderFactor + 0.64 * Symptoms + 0.65 * Diabetes + 0.28 * Smoker - 1.46 * Obesity + 0.50 * Estrogen + 0.33 * Pd.RiskFactorCount - 0.40 * Ecg;
      double ECon = Math.Pow(Math.E, (-1 * Exponent));
      PreTestProb = 1 / (1 + ECon);

      // Morise POINT probability exponent = -0.12 + 4.5*PretestProb + 0.37*MaxStDev + 1.02*NegSlope - 0.37*Exang - 0.02*max heart rate
      double PointProbExponent = -0.12 + 4.5 * PreTestProb + 0.37 * Math.Abs(MaxStDev) + 1.02 * NegSlope - 0.37 * Exang - 0.02 * HR;
      double POINTProb = Math.Pow(Math.E, (-1 * PointProbExponent));
      CadProb = 1 / (1 + POINTProb);
      CadProbabilityType Risk = CalcCadProbability(CadProb);
      return (Risk);
    }

    // DEFINITELY OR TYPICAL ANGINA EQUALS 1
    // PROBABLE OR ATYPICAL ANGINA EQUALS 2
    // NON CARDIAC CHEST PAIN EQUALS 3
    // NO CHEST PAIN EQUALS 4
    private double CalcDetranoSymptomsScore(AnginaHistory Ah)
    {
      double Symptoms;
      switch (Ah)
      {
        case AnginaHistory.DefiniteOrTypical:
          Symptoms = 1;
          break;
        case AnginaHistory.ProbableOrAtypical:
          Symptoms = 2;
          break;
        case AnginaHistory.NonCardiacPain:
          Symptoms = 3;
          break;
        case AnginaHistory.None:
          Symptoms = 4;
          break;
        default:
          // Unavailable && NoQuestions were going to yield no symptoms score, so lets just use the worst case scenario for this 
          // big math problem that doesn't want to play ball with us here
          Symptoms = 4;
          break;
      }
      return (Symptoms);
    }

    private CadProbabilityType VaCadRisk(PatientData Pd, int HR, double MaxMets, double RestingStLevel, double MaxStLevel, double MaxStSlope, ChestPainLevel Cpl, int Age, out double PreTestProb, out double CadProb)
    {
      // no side effect for negative check here 

      // purpose: to break up the CadProbabilityRisk function and give us the pieces we need for the partial sentence on the print
      // function.  Decoupling the sentence from CadProbabilityRisk because neither CAD nor VA were intended to be a standalone
      // function, but to give more generic answers.

      // DEFINITELY OR TYPICAL ANGINA EQUALS 1
      // PROBABLE OR ATYPICAL ANGINA EQUALS 2
      // NON CARDIAC CHEST PAIN EQUALS 3
      // NO CHEST PAIN EQUALS 4
      double Symptoms = CalcDetranoSymptomsScore(Pd.AnginaHistoryStatus);

      double Diabetes;
      if (Pd.DiabetesStatus == RiskFactorStatus.Yes)
        Diabetes = 1;
      else Diabetes = 0;

      double Hypercholesterolemia;
      if (Pd.HighCholesterol == RiskFactorStatus.Yes)
        Hypercholesterolemia = 1;
      else Hypercholesterolemia = 0; // same as status != NA since we check for that above

      // Elevations are clamped to 0 here, so only depression adds to the exponents below. The
      // clamp applies to the local copies only.
      if (RestingStLevel > 0)
        RestingStLevel = 0;
      if (MaxStLevel > 0)
        MaxStLevel = 0;

      double Smoking = 0;
      if (Pd.Smoker)
        Smoking = (Pd.CigsPerDay / 20) * Pd.SmokerYears;

      double NegSlope;
      if (MaxStSlope < 0)
        NegSlope = 1;
      else  // since no slope isn't valid.  NA was checked for above, so the only
        NegSlope = 0; // remaining case is NONE

      // treat no question and NA as NONE
      double ChestPain;  
      if (Cpl == ChestPainLevel.AnginaLimitedTest || Cpl == ChestPainLevel.AnginaOccurred)
        ChestPain = 1;
      else
        ChestPain = 0;

      // max stress test level should always be negative (we avoid the side effect here by just not changing the
      // values themselves -- so we may have a positive value floating around if the MaxSTLevel is positive
      if (RestingStLevel > 0)
        RestingStLevel = 0;

      // exponent i using the equation to get the PreTestprobability result
      double Exponent = -2.1 + 0.03 * Age - 0.4 * Symptoms + 0.8 * Diabetes + 0.4 * Hypercholesterolemia + 0.01 * Smoking + 0.7 * Math.Abs(RestingStLevel);
      double ECon = Math.Pow(Math.E, (-1 * Exponent));
      PreTestProb = 1 / (1 + ECon);

      //POSTTEST probability in non-anginal pts = {-1.200 +3.308 * PreTestProb +0.501 * (max ST level) +0.563 * (max ST slope) -0.161 * (max METS) -0.55 * (max chest pain)}.
      if (MaxStLevel > 0)
        MaxStLevel = 0;
      // MaxMets lowers the probability. Each MET takes 0.16 off the exponent.
      double Exponent2 = -1.2 + 3.3 * PreTestProb + 0.5 * Math.Abs(MaxStLevel) + 0.6 * NegSlope - 0.16 * MaxMets - 0.5 * ChestPain;
      double ECon2 = Math.Pow(Math.E, (-1 * Exponent2));
      CadProb = 1 / (1 + ECon2);
      CadProbabilityType Risk = CalcCadProbability(CadProb);
      return (Risk);

    }

    /// <summary>
    /// The thresholds are: above 0.40 is High, 0.20 to 0.40 inclusive is Intermediate, and below
    /// 0.20 is Low. Example: exactly 0.40 is Intermediate.
    /// </summary>
    private CadProbabilityType CalcCadProbability(double CadProb)
    {
      CadProbabilityType Risk;
      if (CadProb > .40)
        Risk = CadProbabilityType.High;
      else if ((CadProb >= .20) && (CadProb <= .40))
        Risk = CadProbabilityType.Intermediate;
      else
        Risk = CadProbabilityType.Low;

      return (Risk);
    }

    //DEFINITELY OR TYPICAL ANGINA EQUALS 4
    //PROBABLE OR ATYPICAL ANGINA EQUALS 3
    //NON CARDIAC CHEST PAIN EQUALS 2
    //NO CHEST PAIN EQUALS 1
    private double CalcMoriseSymptomsScore(AnginaHistory Ah)
    {
      double Symptoms;
      if (Ah == AnginaHistory.DefiniteOrTypical)
      {
        Symptoms = 4;
      }
      else if (Ah == AnginaHistory.ProbableOrAtypical)
      {
        Symptoms = 3;
      }
      else if (Ah == AnginaHistory.NonCardiacPain)
      {
        Symptoms = 2;
      }
      else
      {
        // if it is none/unavailable/noquestions, we can treat it as no symptoms
        Symptoms = 1;
      }

      return (Symptoms);
    }

    private CadProbabilityType DetranoCadRisk(PatientData Pd, int HR, double MaxStLevel, double Mets, ChestPainLevel Cpl, int Age, out double CadProb)
    {
      double GenderFactor;
      if (Pd.Sex == Gender.Male)
        GenderFactor = -1;
      else // we've already bailed for NA, so we are female
        GenderFactor = 1;

      // DEFINITELY OR TYPICAL ANGINA EQUALS 1
      // PROBABLE OR ATYPICAL ANGINA EQUALS 2
      // NON CARDIAC CHEST PAIN EQUALS 3
      // NO CHEST PAIN EQUALS 4
      double Symptoms = CalcDetranoSymptomsScore(Pd.AnginaHistoryStatus);

      double ChestPain;
      // Unlike VA, the absence of angina scores -1 here, not 0.
      if ((Cpl == ChestPainLevel.AnginaLimitedTest) || (Cpl == ChestPainLevel.AnginaOccurred))
        ChestPain = 1;
      else // treat no question and NA as NONE
        ChestPain = -1;

      // Elevation is clamped to 0, so only the depth of depression raises the probability.
      if (MaxStLevel > 0)
        MaxStLevel = 0;

      // Detrano Exponent = 1.90 + 0.025 * age - 0.60 * gender - 0.11*symptoms - 0.05*mets - 0.02*maxHR + 0.36*ChestPain + 0.59*MaxSTLevel
      double DetranoExp = 1.9 + 0.025 * Age - 0.6 * GenderFactor - 0.11 * Symptoms - 0.05 * Mets - 0.02 * HR + 0.36 * ChestPain + 0.59 * Math.Abs(MaxStLevel);
      double DetranoCon = Math.Pow(Math.E, (-1 * DetranoExp));
      CadProb = 1 / (1 + DetranoCon);
      CadProbabilityType Risk = CalcCadProbability(CadProb);
      return (Risk);
    }

    // returns the lead with the lowest ST level that is not in the list of leads to skip
    private STD_12_LEADS GetMinSTLead(float[] StLevels, ArrayList LeadsToSkip)
    {
      float MinVal = float.MaxValue;
      STD_12_LEADS MinLd = STD_12_LEADS.V5;//give it an initial value, but min value will be found correctly

      for (int ld = 0; ld < StLevels.Length; ld++)
      {
        if (!LeadInList(ld, LeadsToSkip))
        {
          if (StLevels[ld] <= MinVal)
          {
            MinVal = StLevels[ld];
            MinLd = (STD_12_LEADS)ld;
          }
        }
      }
      return MinLd;
    }

    /// <summary>
    /// Compares boxed ints by unboxing each entry, so every entry must be an int.
    /// </summary>
    private bool LeadInList(int LeadId, ArrayList LeadsToSkip)
    {
      bool Res = false;
      for (int i = 0; (i < LeadsToSkip.Count) && !Res; i++)
        if (LeadId == (int)LeadsToSkip[i])
          Res = true;
      return Res;
    }


    // this is the serialization function
    public void GetObjectData(SerializationInfo info, StreamingContext context)
    {
      // we never want to serialized m_version into the deserialized structure unless we set it
      // here.  The constructor for the new version calls init which sets it to the correct value
      m_Version = StressReportVERSION;
      info.AddValue("m_Version", m_Version);
      info.AddValue("m_DemoMode", m_DemoMode);
      info.AddValue("InstitutionName", InstitutionName);
      info.AddValue("InstitutionAddess", InstitutionAddress);
      info.AddValue("PatientData", PatientData, typeof(PatientData));
      info.AddValue("TestData", TestData, typeof(TestData));
      info.AddValue("Interpretation", Interpretation);
      info.AddValue("ReviewedBy", ReviewedBy);
      info.AddValue("ReviewedDate", ReviewedDate);
      info.AddValue("Signed", Signed);
      info.AddValue("TestSummary", TestSummary, typeof(TestSummary));
      info.AddValue("AvgBeats", AvgBeats, typeof(ArrayList));
      info.AddValue("RhythmStrips", RhythmStrips, typeof(ArrayList));
      info.AddValue("RestingEcgReport", RestingEcgReport, typeof(RestingEcg));
      info.AddValue("HrTrend", HrTrend, typeof(short[]));
      info.AddValue("VeCountTrend", VeCountTrend, typeof(short[]));
      info.AddValue("Status", Status, typeof(short[]));
      info.AddValue("DeviceTrend", DeviceTrend, typeof(DeviceTrend));
      info.AddValue("BpSamples", BpSamples, typeof(ArrayList));
      info.AddValue("PhaseAndStageInfo", PhaseAndStageInfo, typeof(PhaseStageInfo));
      info.AddValue("Gain", Gain, typeof(ECG_GAIN));
      info.AddValue("SoftwareVersion", SoftwareVersion);
      info.AddValue("ReportDate", ReportDate);
      info.AddValue("LeadsToExclude", LeadsToExclude, typeof(ArrayList));
    }

    /// <summary>
    /// Binds only the types that GetObjectData writes into a saved report, its parts included, and
    /// refuses any other type in a report file or array.
    /// </summary>
    internal sealed class ReportBinder : SerializationBinder
    {
      private static readonly Type[] ReportTypes =
      {
        typeof(StressReport), typeof(PatientData), typeof(TestData), typeof(TestSummary),
        typeof(AvgBeat), typeof(StMeas), typeof(CompEcg), typeof(PhaseStageData),
        typeof(ExerciseLevel), typeof(TreadmillLevel), typeof(ErgoLevel), typeof(PharmLevel),
        typeof(RhythmStrip), typeof(RestingEcg), typeof(FilterSettings),
        typeof(DeviceTrend), typeof(TreadmillTrend), typeof(ErgoTrend), typeof(PharmTrend),
        typeof(BpSample), typeof(PhaseStageInfo), typeof(StageInfo),
        typeof(ECG_GAIN), typeof(Gender), typeof(PhysicalActivity), typeof(RiskFactorStatus),
        typeof(EstrogenStatus), typeof(RestingEcgStatus), typeof(AnginaHistory), typeof(TestType),
        typeof(ST_MEAS_POINT), typeof(PhaseType), typeof(STD_12_LEADS), typeof(ChestPainLevel),
        typeof(RhythmStripType), typeof(MuscleFilter),
        typeof(ArrayList), typeof(StringCollection)
      };

      public override Type BindToType(string assemblyName, string typeName)
      {
        string simpleName = new System.Reflection.AssemblyName(assemblyName).Name;
        foreach (Type t in ReportTypes)
        {
          if (t.FullName == typeName && t.Assembly.GetName().Name == simpleName)
            return t;
        }
        throw new SerializationException("Type not allowed in a stress report: " + typeName);
      }
    }
  }
}
