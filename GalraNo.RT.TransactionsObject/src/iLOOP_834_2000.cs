/*
 * Declares the 834 loop 2000 contract and every loop contract nested beneath it. The 2000
 * interface is the root: it holds single 2100A, 2100B, 2100C, 2100F, 2100G and 2200 loops and
 * collections of 2100D, 2100E and 2300. The 2300 loop in turn holds collections of 2310 and 2320.
 * Properties name the concrete LOOP_834_* classes rather than these interfaces. Each level exposes
 * its own read-only XML string.
 */
namespace GalraNo.RT.TransactionsObject
{
    public interface iLOOP_834_2000
    {
        INS INS { get; set; }
        /// <summary>
        /// There are four REF slots: REF1, REF2 and REF4 hold one each, while REF3 is a collection,
        /// so they are not interchangeable.
        /// </summary>
        REF REF1 { get; set; }
        REF REF2 { get; set; }
        X12Collection<REF> REF3 { get; set; }
        REF REF4 { get; set; }
        X12Collection<DTP> DTP { get; set; }
        LOOP_834_2100A Loop_2100A { get; set; }
        LOOP_834_2100B Loop_2100B { get; set; }
        LOOP_834_2100C Loop_2100C { get; set; }
        /// <summary>
        /// 2100D and 2100E may repeat; the other 2100 loops appear at most once through a single
        /// property.
        /// </summary>
        X12Collection<LOOP_834_2100D> Loop_2100D { get; set; }
        X12Collection<LOOP_834_2100E> Loop_2100E { get; set; }
        LOOP_834_2100F Loop_2100F { get; set; }
        LOOP_834_2100G Loop_2100G { get; set; }
        LOOP_834_2200 Loop_2200 { get; set; }
        X12Collection<LOOP_834_2300> Loop_2300 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2100A
    {
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        DMG DMG { get; set; }
        ICM ICM { get; set; }
        X12Collection<AMT> AMT { get; set; }
        HLH HLH { get; set; }
        X12Collection<LUI> LUI { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2100B
    {
        NM1 NM1 { get; set; }
        DMG DMG { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2100C
    {
        NM1 NM1 { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        string XML { get; }
    }
    /// <summary>
    /// 2100D through 2100G declare the same four members; only their placement in iLOOP_834_2000
    /// differs.
    /// </summary>
    public interface iLOOP_834_2100D
    {
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2100E
    {
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2100F
    {
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2100G
    {
        NM1 NM1 { get; set; }
        PER PER { get; set; }
        N3 N3 { get; set; }
        N4 N4 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2200
    {
        DSB DSB { get; set; }
        X12Collection<DTP> DTP { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2300
    {
        HD HD { get; set; }
        X12Collection<DTP> DTP { get; set; }
        X12Collection<AMT> AMT { get; set; }
        X12Collection<REF> REF { get; set; }
        X12Collection<IDC> IDC { get; set; }
        /// <summary>
        /// 2300 nests two repeatable loops, 2310 and 2320, making it the deepest branch under 2000.
        /// </summary>
        X12Collection<LOOP_834_2310> Loop_2310 { get; set; }
        X12Collection<LOOP_834_2320> Loop_2320 { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2310
    {
        LX LX { get; set; }
        NM1 NM1 { get; set; }
        N4 N4 { get; set; }
        /// <summary>
        /// PER is a collection here, unlike the single PER members elsewhere in this file.
        /// </summary>
        X12Collection<PER> PER { get; set; }
        PLA PLA { get; set; }
        string XML { get; }
    }
    public interface iLOOP_834_2320
    {
        COB COB { get; set; }
        X12Collection<REF> REF { get; set; }
        N1 N1 { get; set; }
        X12Collection<DTP> DTP { get; set; }
        string XML { get; }
    }
}
