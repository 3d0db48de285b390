using System.Windows.Forms;

namespace DORDEREX.Stress {
  /// <summary>
  /// ReportPagesInfo is used in place of CReportPagesInfo in MFC.
  /// It is used to hold info necessary to print.
  /// </summary>
  internal class ReportPagesInfo {
    private ReportPages  m_ReportPages;
    private AvgBeat      m_CurAvgBeat;
    private RhythmStrip  m_CurRhythmStrip;
    private bool         m_bRealTimePrinting;

    /// <summary>
    /// The page collection is created once here and reused; Reset only clears it, so the instance
    /// handed out by ReportPages stays the same across resets.
    /// </summary>
    public ReportPagesInfo() {
      m_ReportPages = new ReportPages();
      Reset();
    }

    /// <summary>
    /// In MFC when the print wizard is cancelled it calls Reset.
    /// </summary>
    public void Reset() {
      // Clears the pages in place rather than replacing the object, so callers holding the
      // ReportPages reference see the cleared state.
      m_ReportPages.ClearAll();
      m_CurAvgBeat        = null;
      m_CurRhythmStrip    = null;
      m_bRealTimePrinting = false;
    }

    /// <summary>
    /// Holds the ReportPages object.
    /// </summary>
    public ReportPages ReportPages {
      get {
        return m_ReportPages;
      }
      set {
        // Replacing the collection here means a later Reset clears the new object, not the one
        // created in the constructor.
        m_ReportPages = value;
      }
    }

    /// <summary>
    /// Holds the current AvgBeat object.
    /// </summary>
    public AvgBeat CurAvgBeat {
      get {
        return m_CurAvgBeat;
      }
      set {
        m_CurAvgBeat = value;
      }
    }

    /// <summary>
    /// Holds the current RhythmStrip object.
    /// </summary>
    public RhythmStrip CurRhythmStrip {
      get {
        return m_CurRhythmStrip;
      }
      set {
        m_CurRhythmStrip = value;
      }
    }

    /// <summary>
    /// Set to true when printing in real time mode.
    /// </summary>
    public bool RealTimePrinting {
      get {
        return m_bRealTimePrinting;
      }
      set {
        m_bRealTimePrinting = value;
      }
    }
  }

}
