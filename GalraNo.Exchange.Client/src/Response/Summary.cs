// ReSharper disable CheckNamespace

namespace GalraNo.Exchange.Client.Response
{
    // ReSharper disable once InconsistentNaming
    public class Summary
    {
        public string type { get; set; }
        /// <summary>
        /// The activity times are kept as strings, so this type parses no dates, and typeKey and
        /// count default to zero.
        /// </summary>
        public int typeKey { get; set; }
        public string minActivityTime { get; set; }
        public string maxActivityTime { get; set; }
        public int count { get; set; }
    }
}
