using System;

namespace ImageGear.Formats.XMP
{
	/// <summary>
	/// This class represents XMP rational value.
	/// </summary>
	public class ImGearXMPRational : ImGearXMPValue
	{
		private ImageGear.Core.ImGearRationalInt mValue;

		/// <summary>
		/// Constructor
		/// </summary>
		public ImGearXMPRational()
		{
		}


		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="value">Rational number.</param>
		public ImGearXMPRational(ImageGear.Core.ImGearRationalInt value)
		{
			// ImGearRationalInt is stored as given. The parameterless constructor leaves mValue at
			// its default.
			this.mValue = value;
		}


		/// <summary>
		/// Gets rational number.
		/// </summary>
		public ImageGear.Core.ImGearRationalInt Value
		{
			get
			{
				return this.mValue;
			}
		}


		/// <summary>
		/// Sets the value from string.
		/// </summary>
		/// <param name="stringValue">String value to set.</param>
		internal override void SetValueFromString(string stringValue)
		{
			// Exceptions from FromString propagate here, unlike in Parse, which turns a
			// FormatException into null.
			this.mValue = ImageGear.Core.ImGearRationalInt.FromString(stringValue);
		}


        /// <summary>
        /// Converts current value to its equivalent string representation.
        /// </summary>
        /// <returns>String representation</returns>
        public override string ToString()
        {
            // The format is "numerator/denominator", for example 3 and 4 give "3/4".
            return string.Format("{0}/{1}", this.mValue.Numerator.ToString(), this.mValue.Denominator.ToString());
        }


		/// <summary>
		/// Parses string as XMP rational.
		/// </summary>
		/// <param name="value">String to parse.</param>
		/// <returns>XMP rational.</returns>
		internal static ImGearXMPRational Parse(string value)
		{
			// A null input yields null, not an empty rational.
			if (value == null) return null;

			ImGearXMPRational newRational = new ImGearXMPRational();

			try 
			{
				newRational.mValue = ImageGear.Core.ImGearRationalInt.FromString(value);
			}
			catch (System.FormatException)
			{
				// Only a FormatException becomes null. Any other exception from FromString
				// propagates.
				newRational = null;
			}

			return newRational;
		}
	}
}
