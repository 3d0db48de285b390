namespace ImageGear.Core
{
	/// <summary>
	/// Represents RGB quadruple, which includes color and opacity information.
	/// Note that alpha OR "reserved byte" is rarely used to include opacity information
	/// so in most cases you can safely ignore Reserved.
	/// </summary>
	public struct ImGearRGBQuad : IImGearRGBQuad
	{
		/// <summary>
		/// Channels are stored as bytes. The int constructors keep only the low 8 bits; for
		/// example, 300 becomes 44 and -1 becomes 255.
		/// </summary>
		private byte m_Red;
		private byte m_Green;
		private byte m_Blue;
		private byte m_Reserved;

		/// <summary>
		/// ImGearRGBQuad constructor.
		/// This constructor takes one 32-bit integer and initializes
		/// red, green, and blue fields with this integers.
		/// </summary>
		public ImGearRGBQuad(int gray)
		{
			m_Reserved = 0;
			m_Red = m_Green = m_Blue = (byte)gray;
		}
		/// <summary>
		/// ImGearRGBQuad constructor.
		/// This constructor takes an instance of ImGearRGBQuad class (or any other
		/// object implementing IImGearRGBQuad interface) and initializes object
		/// being constructed with values from the supplied object.
		/// </summary>
		public ImGearRGBQuad(IImGearRGBQuad color)
		{
			// A null source leaves all four components at 0.
			this.m_Red = this.m_Green = this.m_Blue = this.m_Reserved = (byte)0;
			if (color != null)
			{
				this.m_Red = color.Red;
				this.m_Green = color.Green;
				this.m_Blue = color.Blue;
				this.m_Reserved = color.Reserved;
			}
		}
		/// <summary>
		/// ImGearRGBQuad constructor.
		/// The 3-byte constructor takes three 32-bit integers and 
		/// initalizes red, green, and blue fields with these ints.
		/// The alpha field is set to 0.
		/// </summary>
		public ImGearRGBQuad( int red, int green, int blue )
		{
			m_Reserved = 0;
			m_Red = (byte)red;
			m_Green = (byte)green;
			m_Blue = (byte)blue;
		}
		/// <summary>
		/// ImGearRGBQuad constructor.
		/// The 4-byte constructor takes four 32-bit integers and 
		/// initalizes red, green, blue and reserved fields.
		/// </summary>
		public ImGearRGBQuad( int red, int green, int blue, int reserved )
		{
			m_Red = (byte)red;
			m_Green = (byte)green;
			m_Blue = (byte)blue;
			m_Reserved = (byte)reserved;
		}

		/// <summary>
		/// Red component of color represented by this object.
		/// </summary>
		public byte Red
		{
			get
			{
				return this.m_Red;
			}
			set
			{
				this.m_Red = value;
			}
		}
		/// <summary>
		/// Green component of color represented by this object.
		/// </summary>
		public byte Green
		{
			get
			{
				return this.m_Green;
			}
			set
			{
				this.m_Green = value;
			}
		}
		/// <summary>
		/// Blue component of color represented by this object.
		/// </summary>
		public byte Blue
		{
			get
			{
				return this.m_Blue;
			}
			set
			{
				this.m_Blue = value;
			}
		}
		/// <summary>
		/// Reserved (or alpha) byte.
		/// Reserved alpha component of color represented by object.
		/// It is often alpha, although not always; so if you are getting
		/// colors out of an object, for example, you need to be careful about this.
		/// </summary>
		public byte Reserved
		{
			get
			{
				return this.m_Reserved;
			}
			set
			{
				this.m_Reserved = value;
			}
		}

		/// <summary>
		/// Returns true if this color is gray (all three color components
		/// are equal).
		/// </summary>
		public bool IsGray()
		{
			// Only the three colour components are compared; the reserved byte plays no part.
			return (this.m_Red == this.m_Green && this.m_Red == this.m_Blue);
		}

		/// <summary>
		/// Returns true if this color is equivalent to gray
		/// level specified.
		/// </summary>
		public bool IsGray(byte value)
		{
			return (value == this.m_Red && value == this.m_Green && value == this.m_Blue);
		}
	}
}
