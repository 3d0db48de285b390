using System;
using ImageGear.Core;
using System.Globalization;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// Represents a floating point number.
    /// </summary>
    public class ImGearXMPReal
    {
        private double real;

        /// <summary>
        /// Constructor based on a double.
        /// </summary>
        /// <param name="value">floating point number</param>
        public ImGearXMPReal(double value)
        {
            real = value;
        }

        /// <summary>
        /// Constructor based on a double and XMP binary qualifier value.
        /// </summary>
        /// <param name="value">floating point number</param>
        /// <param name="binRep">"BE" for big endian; "LE" for little endian</param>
        public ImGearXMPReal(double value, string binRep)
        {
        }

        /// <summary>
        /// Returns the value of as a standard .NET double.
        /// </summary>
        public double Value
        {
            get { return real; }
        }

        /// <summary>
        /// Returns the XMP binary qualifier value.
        /// </summary>
        public string BinRepQualifier
        {
            get 
            {
                return null; 
            }
        }
        
        /// <summary>
        /// Returns null both for null input and for text that is not a number. The invariant
        /// culture makes "1.5" parse the same under every locale. Only FormatException is caught,
        /// so any other exception from Double.Parse reaches the caller.
        /// </summary>
        internal static ImGearXMPReal Parse(string value)
        {
            if (value == null)
                return null;
            ImGearXMPReal parsedValue = null;

            try
            {
                parsedValue = new ImGearXMPReal(Double.Parse(value, CultureInfo.InvariantCulture));
            }
            catch (FormatException)
            {
                parsedValue = null;
            }
            return parsedValue;
        }
    }
}
