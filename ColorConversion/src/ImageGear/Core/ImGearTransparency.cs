namespace ImageGear.Core
{
    /// <summary>
    /// Defines the color that will be used to display transparent pixels.
    /// </summary>
    /// <remarks>
    /// <p>When the <see cref="ImGearPageTransparency"/> is set to the value ImGearPageTransparency.PARENT_SET_COLOR, 
    /// ImGear will ask the parent object to determine the pixel for transparency.</p>
    /// <p>When the transparency setting within an ImGearDocumentPage object is set to ImGearPageTransparency.PARENT_SET_COLOR, 
    /// ImGear will ask the parent ImGearDocument object to determine the pixel for transparency.</p>
    /// </remarks>
    public class ImGearTransparency
    {
        /// <summary>
        /// Provides a public method to set the ImGearTransparency values.
        /// </summary>
        /// <remarks>
        /// For a sample on how to perform this task, see 
        /// <see cref="ImGearPageTransparency"/>.
        /// </remarks>
        /// <param name="redDisplayColor">Red color value used to create the transparency pixel.</param>
        /// <param name="greenDisplayColor">Green color value used to create the transparency pixel.</param>
        /// <param name="blueDisplayColor">Blue color value used to create the transparency pixel.</param>
        public ImGearTransparency(byte redDisplayColor, byte greenDisplayColor, byte blueDisplayColor)
        {
            // DisplayColor is typed as the interface but holds an ImGearRGBQuad. If that quad is a
            // value type, these assignments rely on it being boxed once here, so all three writes
            // land in the same stored instance.
            this.DisplayColor = new ImGearRGBQuad();
            this.DisplayColor.Red = redDisplayColor;
            this.DisplayColor.Green = greenDisplayColor;
            this.DisplayColor.Blue = blueDisplayColor;
        }

        /// <summary>
        /// Contains the color that will be used to display transparent pixels in the loaded image.
        /// </summary>
        public IImGearRGBQuad DisplayColor;
    }
}
