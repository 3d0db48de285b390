namespace GalraNo.GaldaRel.Documents
{
    // What the screens read and set on a chart image besides.
    public partial class ICSImage
    {
        /// <summary>Whether the image is sent with its annotations.</summary>
        public bool SendAnnotations { get; set; }
    }
}
