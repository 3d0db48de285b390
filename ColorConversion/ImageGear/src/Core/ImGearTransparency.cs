/*
 * Holds a display colour built from the three given channel bytes, with Reserved left at its
 * default value.
 */
namespace ImageGear.Core
{
    public class ImGearTransparency
    {
        public IImGearRGBQuad DisplayColor;

        public ImGearTransparency(byte redDisplayColor, byte greenDisplayColor, byte blueDisplayColor)
        {
            this.DisplayColor = new ImGearRGBQuad();
            this.DisplayColor.Red = redDisplayColor;
            this.DisplayColor.Green = greenDisplayColor;
            this.DisplayColor.Blue = blueDisplayColor;
        }
    }
}
