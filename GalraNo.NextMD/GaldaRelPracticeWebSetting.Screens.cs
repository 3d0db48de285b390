namespace GalraNo.GaldaRel.Practice
{
    // What the practice screen reads and sets on a web module setting besides.
    public partial class GaldaRelPracticeWebSetting
    {
        public string NxPracticeId { get; set; }
        public string URL { get; set; }
        /// <summary>The module's place in the practice's menu.</summary>
        public int OrderID { get; set; }
        public GaldaRelPractice Parent { get; set; }
    }
}
