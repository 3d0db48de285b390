namespace DORDEREX.Stress
{
    /// <summary>
    /// Slots of the ECG leads in one sample frame from the acquisition device, in the order
    /// EcgSample.SetStoredSampleFromIdx stores them.
    /// </summary>
    internal enum EcgLeadPositions { I, II, V1, V2, V3, V4, V5, V6, NUM_ECGS }

    /// <summary>
    /// Slots of one sample frame from the acquisition device: the ECG leads, then the status word.
    /// </summary>
    internal enum IQmarkDataPositions { STATUS_BYTES = EcgLeadPositions.NUM_ECGS }

    /// <summary>
    /// The alternative (Cabrera) lead system: MAX_LEADS - 1 is its all-leads group, CAB_RT_LEADS.CAB_ALL_LEADS.
    /// </summary>
    internal enum CMD_12_LEADS { MAX_LEADS = CAB_RT_LEADS.CAB_ALL_LEADS + 1 }

    /// <summary>
    /// Real-time lead groups by name, as the int values RtEcgControl.RtLeadGroup takes.
    /// </summary>
    internal static class eLeadGroup
    {
        public const int Std8 = 8;
    }

    /// <summary>
    /// Rows of the ST measurement grid.
    /// </summary>
    internal static class CERDefn
    {
        public const int STPARAM_LEVEL = 0;
        public const int STPARAM_SLOPE = 1;
        public const int STPARAM_QRSAMP = 2;
        public const int STPARAM_LAST = STPARAM_QRSAMP;
    }

    /// <summary>
    /// Report layout: the ST measurement grid shows six leads at a time.
    /// </summary>
    internal static class ReportDefn
    {
        public const int ST_MEAS_COLS = 6;
    }
}
