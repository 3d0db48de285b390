using ImageGear.Core;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Represents an xmpDM:Thumbnail XMP property.
    /// </summary>
    public class ImGearXMPThumbnail : ImGearXMPValue
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public ImGearXMPThumbnail()
        {
        }
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="page">The <c>ImGearPage</c> containing the thumbnail image.</param>
        public ImGearXMPThumbnail(ImGearPage page)
        {
        }
        /// <summary>
        /// Contains the <c>ImGearPage</c> object containing the thumbnail image.
        /// </summary>
        public ImGearPage Value
        {
            // The setter stores nothing, and the getter always returns null.
            set
            {
            }
            get
            {
                return null;
            }
        }
        internal override void SetValueFromString(string value)
        {

        }
    }
}
