using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace DORDEREX.Stress {
  internal class RtEcgProc {
    /// <summary>
    /// Return value of MDGRTCubicSpline that means the spline failed; VEB detection is skipped for
    /// that beat.
    /// </summary>
    const short  m_FATAL = -2;

    // The following booleans determine which filters are applied
    private bool m_AcFilter;
    private bool m_AdultMode;
    private bool m_DriftFilter;
    private short m_LineFrequency = 60;
    private bool m_MuscleFilter;

    // Following functionality was moved from C++ to C# because these
    // numbers need to be saved and we will not have to use OEM-ANSI 
    // conversion to store the doc.
    private short  m_IsoPtOffset;
    private short  m_JPtOffset;
    private short  m_UserStMeasPt;
    private bool   m_EndProcessingCalled;
    private bool   m_AvgBeatReady;

    // Call these to Start and Stop the processing.
    [DllImport("mdgstar.dll")]
    internal static extern short InitDORDEREXStarDLL();
    [DllImport("mdgstar.dll")]
    internal static extern short ReleaseDORDEREXStarDll();

    // this function is used to reinitliaze parameters at the start of a new ECG
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXRestartAlgorithm();
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXSetPatientMode(bool isAdult);
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXDetectVEB();
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXUpdateRepBeat(bool isVEC);
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXDetectQRSWave(short ASVSample);
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXUpdateHeartRate();
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXBeatClassType();

    //// arrange data into a two dimensional matrix
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetRepBeat(short nLead, 
      [Out] short [] LeadData);

    //// measurement at baseline
    [DllImport("mdgstar.dll")]
    internal static extern double DORDEREXGetSTLevel(short nLead);
    [DllImport("mdgstar.dll")]
    internal static extern double DORDEREXGetSTSlopemVSec(short nLead);
    
    //// measurement from average 
    [DllImport("mdgstar.dll")]
    internal static extern double DORDEREXGetSTLevelAvg(short nLead);
    [DllImport("mdgstar.dll")]
    internal static extern double DORDEREXGetSTSlopeAvg(short nLead);
    
    [DllImport("mdgstar.dll")]
    internal static extern void MDGRTACFilter(short[] ECGSample, 
      short nVal);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXSetACFreq(short acFreq);
    [DllImport("mdgstar.dll")]
    internal static extern void MDGRTEMGFilter(short[] ECGSample, 
      short nVal);
    [DllImport("mdgstar.dll")]
    internal static extern void MDGRTDriftFilter(short[] inSample, 
      short[] outSample, short nVal);  //always in adult mode
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXStoreECGToBuffer(short[] ECGSample);
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXFormASVSample(short[] ECGSample, 
      [In] ref short lpASVSample);
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXFindRTCSKnot();
    [DllImport("mdgstar.dll")]
    internal static extern short MDGRTCubicSpline();
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXRhythmAnalysis();
    [DllImport("mdgstar.dll")]
    internal static extern short MDGRTMeasureRepBeat();
    [DllImport("mdgstar.dll")] 
    internal static extern short DORDEREXSetEyeShut();  //updates and returns m_EyeShut

    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXIsSVPB();
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXGetAveHeartRate();
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXIsRepBeatAvail();
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGet8LeadRepSample(short idx, 
      short [] EightLead);
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXGetRepIsoPt();
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXGetRepJPt();
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXGetRepSTPt();
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetJ60STLevels(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetJ80STLevels(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetHrSTLevels(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetUserSTLevels(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetJ60STSlopes(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetJ80STSlopes(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetHrSTSlopes(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetUserSTSlopes(
      float [] TwelveSTLevels);
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXGetPVCRatePerMinute();
    [DllImport("mdgstar.dll")]
    internal static extern bool DORDEREXRepAvailable();
    [DllImport("mdgstar.dll")]
    internal static extern void MDGRTDriftFilterInit();
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXSetJPointOffset(short Offset);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXSetSTOffset(short Offset);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXSetIsoOffset(short Offset);
    [DllImport("mdgstar.dll")]
    internal static extern void DORDEREXGetRepQRSAmplitudes(
      float [] TwelveQRSAmpls);
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXDigFilLP(short ecgval);
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXDigFilLP10(short ecgval);
    [DllImport("mdgstar.dll")]
    internal static extern short DORDEREXDigFilHP(short ecgval);

    /// <summary>
    /// Loads the native library state; every other native call in this class depends on it having
    /// run first.
    /// </summary>
    public RtEcgProc() {
      int Status = InitDORDEREXStarDLL();
    }

    /// <summary>
    /// Holds the AC filter status.
    /// </summary>
    public bool AcFilter {
      get {
        return m_AcFilter;
      }
      set {
        m_AcFilter = value;
      }
    }

    /// <summary>
    /// Holds the adult mode status.
    /// </summary>
    public bool AdultMode {
      get {
        return m_AdultMode;
      }
      set {
        m_AdultMode = value;
        DORDEREXSetPatientMode(m_AdultMode);
      }
    }

    /// <summary>
    /// Holds the drift filter status.
    /// </summary>
    public bool DriftFilter {
      get {
        return m_DriftFilter;
      }
      // Setting the flag in either direction also reinitializes the native drift filter state.
      set {
        m_DriftFilter = value;
        MDGRTDriftFilterInit();
      }
    }

    /// <summary>
    /// Holds the iso point offset.
    /// </summary>
    public short IsoPtOffset {
      get {
        return m_IsoPtOffset;
      }
      // The offset is pushed to the native library at once, so the native value always matches the
      // stored one after a set.
      set {
        m_IsoPtOffset = value;
        DORDEREXSetIsoOffset(m_IsoPtOffset);
      }
    }

    /// <summary>
    /// Holds the J point offset.
    /// </summary>
    public short JPtOffset {
      get {
        return m_JPtOffset;
      }
      set {
        m_JPtOffset = value;
        DORDEREXSetJPointOffset(m_JPtOffset);
      }
    }

    /// <summary>
    /// Holds the line frequency.
    /// </summary>
    public short LineFrequency {
      get {
        return m_LineFrequency;
      }
      // The native AC filter frequency is only updated here; the field starts at 60 without
      // calling the library.
      set {
        m_LineFrequency = value;
        DORDEREXSetACFreq(m_LineFrequency);
      }
    }

    /// <summary>
    /// Holds the muscle filter status.
    /// </summary>
    public bool MuscleFilter {
      get {
        return m_MuscleFilter;
      }
      set {
        m_MuscleFilter = value;
      }
    }

    /// <summary>
    /// Holds the ST measure point.
    /// </summary>
    public short UserStMeasPt {
      get {
        return m_UserStMeasPt;
      }
      set {
        m_UserStMeasPt = value;
        DORDEREXSetSTOffset(m_UserStMeasPt);
      }
    }

    /// <summary>
    /// This method ends all processing.  This method should be called 
    /// after tape processing has started or there will be huge memory leaks
    /// in the code.
    /// </summary>
    public void EndProcessing() {
      if (m_EndProcessingCalled) {
        throw new Exception("EndProcessing() has already been called");
      }
      m_EndProcessingCalled = true;
      ReleaseDORDEREXStarDll();
    }

    /// <summary>
    /// This method gets the average beat and returns it.
    /// </summary>
    /// <returns>The average beat.</returns>
    public AvgBeat GetAverageBeat() {
      if (m_EndProcessingCalled) {
        throw new Exception("EndProcessing() has been called");
      }
      AvgBeat RestAvgBeat = new AvgBeat();

      // The native rep beat is read one sample index at a time, 500 samples of 8 leads each.
      short [] EightLead = new short[8];
      RestAvgBeat.IsoPt = DORDEREXGetRepIsoPt();
      RestAvgBeat.JPt = DORDEREXGetRepJPt();
      for (short i = 0; i < 500; i++) {
        DORDEREXGet8LeadRepSample(i, EightLead);
        RestAvgBeat.EcgData[i].Set8LeadFromArray(EightLead);
      }

      // Column 0 of StLevels and StSlopes holds J60, 1 holds J80, 2 the HR based point and 3 the
      // user point, each for 12 leads.
      short NumLeads = 12;
      // The native getters fill these arrays, so each must hold at least 12 floats.
      float [] STInfoArray = new float[NumLeads];
      float [] STSlopeArray = new float[NumLeads];
      RestAvgBeat.StMeas.HR = DORDEREXGetAveHeartRate();
      DORDEREXGetJ60STLevels(STInfoArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StLevels[i, 0] = STInfoArray[i];
      }

      DORDEREXGetJ80STLevels(STInfoArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StLevels[i, 1] = STInfoArray[i];
      }

      DORDEREXGetHrSTLevels(STInfoArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StLevels[i, 2] = STInfoArray[i];
      }
    
      DORDEREXGetUserSTLevels(STInfoArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StLevels[i, 3] = STInfoArray[i];
      }

      DORDEREXGetJ60STSlopes(STSlopeArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StSlopes[i, 0] = STSlopeArray[i];
      }

      DORDEREXGetJ80STSlopes(STSlopeArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StSlopes[i, 1] = STSlopeArray[i];
      }

      DORDEREXGetHrSTSlopes(STSlopeArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StSlopes[i, 2] = STSlopeArray[i];
      }
    
      DORDEREXGetUserSTSlopes(STSlopeArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.StMeas.StSlopes[i, 3] = STSlopeArray[i];
      }

      float [] QRSAmplArray = new float[12];
      DORDEREXGetRepQRSAmplitudes(QRSAmplArray);
      for (short i = 0; i < NumLeads; i++) {
        RestAvgBeat.QRSAmpl[i] = QRSAmplArray[i];
      }

      return RestAvgBeat;
    }

    /// <summary>
    /// This method gets the HR and VE per minute counts.
    /// </summary>
    /// <param name="HR">The heart rate.</param>
    /// <param name="VePerMinute">The VE rate per minute.</param>
    public void GetHrInfo(ref short HR, ref short VePerMinute) {
      if (m_EndProcessingCalled) {
        throw new Exception("EndProcessing() has been called");
      }
      HR = DORDEREXGetAveHeartRate();
      VePerMinute = DORDEREXGetPVCRatePerMinute();
    }

    /// <summary>
    /// This function processes a raw sample and applies filters to it.
    /// This sample should have 12 leads. A bool is returned to tell whether
    /// an average beat should be ready.
    /// </summary>
    /// <param name="CurSample">The current sample.</param>
    /// <param name="AvgBeatReady">Whether average beat is ready.</param>
    public void ProcessRawSample(ref EcgSample CurSample, 
      ref bool AvgBeatReady) 
    {
      if (m_EndProcessingCalled) {
        throw new Exception("EndProcessing() has been called");
      }

      // 12 lead slots plus one slot for the status bits, which the native buffer receives as
      // element 12.
      short [] ecg12Array = new short[13];
      short ASVSample = 0;

      CurSample.Get12LeadToArray(ref ecg12Array);

      // A - C Filtering & 100/120hz Rejection.
      if(AcFilter) {//apply 60/50hz AC filter
        MDGRTACFilter(ecg12Array, 12);
      }

      if(DriftFilter) {
        short [] driftOut = new short[13];
        MDGRTDriftFilter(ecg12Array, driftOut, 12);
        Array.Copy(driftOut, ecg12Array, 12);
      }

      if(MuscleFilter) {
        MDGRTEMGFilter(ecg12Array, 12);
      }

      ecg12Array[12] = CurSample.StatBits;
      DORDEREXStoreECGToBuffer(ecg12Array);

      int ASVSampleReady = DORDEREXFormASVSample(ecg12Array, ref ASVSample);

      // && means the heart rate is updated only after a QRS is detected.
      if(DORDEREXDetectQRSWave(ASVSample) 
        && DORDEREXUpdateHeartRate()) 
      {
        DORDEREXBeatClassType();
        bool isVecOneBeat = false;

        DORDEREXFindRTCSKnot();
        // VEB detection needs a valid spline; on a fatal spline result the beat is treated as not
        // ventricular.
        if(MDGRTCubicSpline() != m_FATAL) {
          isVecOneBeat = DORDEREXDetectVEB();                                     
        }

        // SVPB check is made only for non-ventricular beats; its result is unused here but it
        // updates pattern state in the library.
        if(!isVecOneBeat) {
          DORDEREXIsSVPB();  //for pattern detection in the dll
        }
        DORDEREXRhythmAnalysis();

        //// assumes rep beat always on, but not mandatory
        if(DORDEREXUpdateRepBeat(isVecOneBeat)) {
          MDGRTMeasureRepBeat();
        }

        m_AvgBeatReady = DORDEREXRepAvailable();
        // AvgBeatReady is written only when a beat was analyzed; otherwise the caller's value is
        // left as it was.
        AvgBeatReady = m_AvgBeatReady;

        DORDEREXSetEyeShut();  //it updates and returns m_EyeShut 
      }

      // Writes the filtered values back into the caller's sample, so filtering is visible to the
      // caller.
      CurSample.Set8LeadFrom12LeadArray(ecg12Array);
    }

    /// <summary>
    /// This method resets all values in the processing.  This method should
    /// be called at the start of each stress test.
    /// </summary>
    public void RestartProcessing() {
      if (m_EndProcessingCalled) {
        throw new Exception("EndProcessing() has been called");
      }
      DORDEREXRestartAlgorithm();
    }
  }
}
