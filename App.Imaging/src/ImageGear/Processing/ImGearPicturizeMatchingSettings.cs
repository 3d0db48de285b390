using ImageGear.Core;
using ImageGear.Processing;

namespace ImageGear.Processing
{
    public struct ImGearPicturizeMatchingSettings
    {
        //Resolution in pixels of sample along each axis.
        public int CompareSize;
        //The degree to which colors need to match
        //compareSize (1-3,100).
        //Lower numbers require better matches and therefore
        //produce a better picturization; higher numbers require
        //only imperfect color matches and hence chunks of single
        //color will be placed more often, causing less detail.
        public double ColorMatchingFactor;

        /// <summary>
        /// Private and never called in this file; the fields are set directly.
        /// </summary>
        private ImGearPicturizeMatchingSettings(int compareSize, int colorMatchingFactor)
        {
            CompareSize = compareSize;
            ColorMatchingFactor = colorMatchingFactor;
        }
    }
}
