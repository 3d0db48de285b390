using System;
using System.Drawing;


namespace ImageGear.Core
{
    /// <summary>
    ///The ImGearColorBookColor class is a container for the ImGearColorBookColors 
    ///of the ImGearColorBookColor class. 
    /// </summary>
    /// <remarks>
    /// The ImGearColorBookColor class represents a container to store color entries in a color book. 
    /// Color books can be used to store and transmit accurate color values in print workflows. 
    /// Each entry in a color book contains a color value, along with a name and ID value. 
    /// This class contains properties that read the values of the ImGearColorBookColors -
    /// Name, ColorSpace, ID, ... - and `GetColorValueCopy` method to get color value of this object.
    /// </remarks>
    public sealed class ImGearColorBookColor: IImGearColorBookColor
    {
        /// <summary>
        /// These are set only in the constructor, and no member changes them afterwards.
        /// </summary>
        private String name;
        private long id;
        private ImGearPixel colorValue;
        private ImGearColorSpace colorSpace;

        /// <summary>
        /// Creates a new instance of ImGearColorBookColor class.
        /// </summary>
        /// <param name="name">Name of the color specifies the color in the color book.</param>
        /// <param name="id">Identifier of the color.</param>
        /// <param name="color">ImGearPixel object for initialization of the color.</param>
        /// <param name="colorType">This parameter identifies the one of the formats CMYK or RGN 
        /// in which to save the color.</param>
        public ImGearColorBookColor(String name, long id, ImGearPixel color, ImGearColorSpaceIDs colorType)
        {
            this.name = name;
            this.id = id;
            // Copies the caller's pixel channel by channel, so later changes to that pixel do not
            // alter the stored colour.
            this.colorValue = new ImGearPixel(color.ChannelCount, color.BitsPerChannel);
            for (int i = 0; i < color.ChannelCount; ++i)
            {
                this.colorValue[i] = color[i];
            }
            // The colour space is built from the id passed in, independently of the pixel's
            // channel count.
            this.colorSpace = new ImGearColorSpace(colorType);
        }

        /// <summary>
        /// Gets the name of the color.
        /// </summary>
        public String Name
        {
            get
            {
                return name;
            }
        }

        /// <summary>
        /// Gets the instance of ImGearColorSpace class, that contains information about the color space by the color.
        /// </summary>
        public ImGearColorSpace ColorSpace
        {
            get
            {
                return colorSpace;
            }
        }

        /// <summary>
        /// Gets the color identifier.
        /// </summary>
        public long ID
        {
            get
            {
                return id;
            }
        }

        /// <summary>
        /// Copies the pixel value of the color into a new ImGearPixel object.
        /// </summary>
        /// <returns>New ImGearPixel containing color value.</returns>
        public ImGearPixel GetColorValueCopy()
        {
            // Returns a fresh copy so callers cannot modify the stored value. Each call allocates
            // a new pixel.
            ImGearPixel retVal = new ImGearPixel(colorValue.ChannelCount, colorValue.BitsPerChannel);
            for (int i = 0; i < retVal.ChannelCount; i++)
            {
                retVal[i] = colorValue[i];
            }
            return retVal;
        }
    }
}
