/*
 * Plain holder for one report snapshot row, filled by the list loader in the same namespace; every
 * field is kept as text, timestamps included.
 */
namespace GalraNo.Shared.ReportSnapshot
{
    /// <summary>
    /// Defines the NGSnapshotList class.
    /// </summary>
    internal class NGSnapshotList
    {
        public string ReportDescription { get; set; }
        public string ReportName { get; set; }
        public string ReportId { get; set; }
        public string PracticeId { get; set; }
        public string CreatedBy { get; set; }
        public string CreateTimestamp { get; set; }
        public string LastRanBy { get; set; }
        public string LastRanByTimestamp { get; set; }
    }
}
