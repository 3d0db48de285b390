/*
 * Gathers one report's settings, layout grids and result data into a single [Serializable] object,
 * so NGSnapshotSerializer can store the whole graph as one binary payload.
 */
using System;

namespace GalraNo.Shared.ReportSnapshot
{
    [Serializable()]
    public class NGSnapshot
    {
        public int RDMode { get; set; }
        public bool AutoFlow { get; set; }
        public String ButtonType { get; set; }
        public Byte[] FilterSQLType { get; set; }
        /// <summary>
        /// Typed as object, so any element type stored here must also be admitted by
        /// SnapshotTypesBinder or reading it back fails.
        /// </summary>
        public object[] Columns { get; set; }
        public String[,] Header { get; set; }
        public String[,] Footer { get; set; }
        public String[,] Addendum { get; set; }
        public String ReportName { get; set; }
        public object RptProperties { get; set; }
        public String[,] SQLData { get; set; }
        public String[,] CalcData { get; set; }
        public int NumRows { get; set; }
        public int NumCols { get; set; }
        public int PreSQLCount { get; set; }
        public int FinalSQLCount { get; set; }
        public String ReportDate { get; set; }
    }
}
