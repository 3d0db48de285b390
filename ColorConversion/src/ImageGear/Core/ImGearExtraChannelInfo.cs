using System;

using App.Metadata;

namespace ImageGear.Core
{
	/// <summary>
	/// A helper base class that all other XChannelInfo classes are derived from.
	/// This class holds the channel's type and name.
	/// </summary>
	/// <seealso cref="ImGearExtraChannelType"/>
	public class ImGearExtraChannelInfo
	{
		/// <summary>
		/// Derived constructors set this field; the base constructor leaves it at its default.
		/// </summary>
		protected ImGearExtraChannelType channelType;

		private string m_Name = string.Empty;


		/// <summary>
		/// Constructor of ImExtraChannelInfo class.
		/// </summary>
		public ImGearExtraChannelInfo()
		{
		}

		/// <summary>
		/// Type of information stored in channel.
		/// </summary>
		/// <seealso cref="ImGearExtraChannelType"/>
		public ImGearExtraChannelType Type
		{
			get
			{
				return this.channelType;
			}
		}

		/// <summary>
		/// Name of XChannel
		/// </summary>
		public string Name
		{
			get
			{
				return this.m_Name;
			}
			set
			{
				this.m_Name = value;
			}
		}

		/// <summary>
		/// Creates copy of this class.
		/// </summary>
		/// <remarks>
		/// This function is intended to be used internally and does usually
		/// create not "exact" copy but a copy only of those properties that
		/// are applicable to the actual type used. For example,
		/// ImGearSpotChannelInfo.Clone() creates new instance of
		/// ImGearSpotChannelInfo which copies only VendorID, ColorID, Opacity and 
		/// all base class (ImGearExtraChannelInfo) properties (Type, Name). So it does not
		/// actually copy all the properties of its derived type.
		/// </remarks>
		/// <returns>Copy of this class.</returns>
		internal ImGearExtraChannelInfo Clone()
		{
			ImGearExtraChannelInfo result = CreateInstance();
			CopyTo(result);
			return result;
		}

		/// <summary>
		/// Subclasses override this together with CopyTo so that Clone keeps the runtime type.
		/// </summary>
		internal virtual ImGearExtraChannelInfo CreateInstance()
		{
			return new ImGearExtraChannelInfo();
		}

		internal virtual void CopyTo( ImGearExtraChannelInfo info )
		{
			info.channelType = channelType;
			info.m_Name = m_Name;
		}
	}

	/// <summary>
	/// Holds information about image channel of ImGearExtraChannelType.SPOT type.
	/// </summary>
	/// <seealso cref="ImGearSpotColorVendorID"/>
	/// <seealso cref="ImGearExtraChannelType"/>
	public class ImGearSpotChannelInfo : ImGearExtraChannelInfo
	{
		private ImGearSpotColorVendorID m_VendorID;
		private long m_ColorID;
		private int m_Opacity;
		private string m_ColorName;

		/// <summary>
		/// Constructor of ImGearSpotChannelInfo class.
		/// Internal constructor with intialization only. The public constructor
		/// should be used by the caller.
		/// </summary>
		internal ImGearSpotChannelInfo() 
		{
			// A spot channel built with this constructor has VendorID, ColorID and Opacity at
			// their defaults until CopyTo fills them.
			this.channelType = ImGearExtraChannelType.Spot;
		}
		/// <summary>
		/// Constructor of ImGearSpotChannelInfo class.
		/// </summary>
		/// <param name="vendorId">Spot color vendor ID.</param>
		/// <param name="colorId">Spot color ID.</param>
		public ImGearSpotChannelInfo( ImGearSpotColorVendorID vendorId, long colorId) 
		{
			this.channelType = ImGearExtraChannelType.Spot;
			this.m_VendorID = vendorId;
			this.m_ColorID = colorId;
		}
		/// <summary>
		/// Constructor of ImGearSpotChannelInfo class.
		/// Private constructor that sets the color name only.
		/// </summary>
		private ImGearSpotChannelInfo(string colorName) {this.m_ColorName = colorName;}

		/// <summary>
		/// ID of vendor of spot colors.
		/// </summary>
		public ImGearSpotColorVendorID VendorID
		{
			get
			{
				return this.m_VendorID;
			}
		}
		/// <summary>
		/// ID of the spot color stored in channel.
		/// </summary>
		public long ColorID
		{
			get
			{
				return this.m_ColorID;
			}
		}
		/// <summary>
		/// Spot color name (if the vendor of spot color is
		/// ImGearSpotColorVendorID.Custom).
		/// </summary>
		public string ColorName
		{
			get
			{
				return this.m_ColorName;
			}
		}
		/// <summary>
		/// Spot color opacity.
		/// </summary>
		public int Opacity
		{
			get
			{
				return this.m_Opacity;
			}
			set
			{
				this.m_Opacity = value;
			}
		}

		internal override ImGearExtraChannelInfo CreateInstance()
		{
			return new ImGearSpotChannelInfo();
		}

		internal override void CopyTo( ImGearExtraChannelInfo info )
		{
			base.CopyTo( info );
			// CopyTo does not copy ColorName, so clones have a null name.
			ImGearSpotChannelInfo typedInfo = info as ImGearSpotChannelInfo;
			if ( typedInfo != null )
			{
				typedInfo.m_VendorID = m_VendorID;
				typedInfo.m_ColorID = m_ColorID;
				typedInfo.m_Opacity = m_Opacity;
			}
		}
	}

	/// <summary>
	/// Holds information about image channel of ImGearExtraChannelType.COLOR type.
	/// </summary>
	/// <seealso cref="ImGearExtraChannelType"/>
	public class ImGearColorChannelInfo : ImGearExtraChannelInfo
	{
		private ImGearColorSpace m_ColorSpace;
		private ImGearPixel m_ColorValue;
		private int m_Opacity;

		/// <summary>
		/// Constructor of ImGearColorChannelInfo class.
		/// Internal constructor with intialization only. The public constructor
		/// should be used by the caller.
		/// </summary>
		internal ImGearColorChannelInfo() 
		{
			// Both constructors of the colour channel set the type to Spot, not to a colour type.
			this.channelType = ImGearExtraChannelType.Spot;
		}

		/// <summary>
		/// Constructor of ImGearColorChannelInfo class.
		/// </summary>
		/// <param name="colorValue">Color value associated with the channel.</param>
		/// <param name="colorSpace">Color space of specified color value.</param>
		public ImGearColorChannelInfo( ImGearColorSpace colorSpace, ImGearPixel colorValue ) 
		{
			this.channelType = ImGearExtraChannelType.Spot;
			this.m_ColorValue = colorValue;
			this.m_ColorSpace = colorSpace;
		}

		/// <summary>
		/// Color space of the color value returned by GetColorValueCopy() method,
		/// GetColorValueCopy8() method, or GetColorValueCopy16() method.
		/// </summary>
		public ImGearColorSpace ColorSpace
		{
			get
			{
				return this.m_ColorSpace;
			}
		}
		/// <summary>
		/// Returns a copy of color value of this channel.
		/// </summary>
		public ImGearPixel GetColorValueCopy()
		{
			// Makes a new pixel of the same shape, so a caller cannot change this channel's stored
			// value through the result.
			ImGearPixel result = new ImGearPixel(this.m_ColorValue.ChannelCount, this.m_ColorValue.BitsPerChannel);
			for (int i = 0; i < result.ChannelCount; i++)
			{
				result[i] = this.m_ColorValue[i];
			}
			return result;
		}
		/// <summary>
		/// Returns a copy of color value of this channel converted to 8-bit pixel.
		/// </summary>
		public ImGearPixel GetColorValueCopy8()
		{
			ImGearPixel result = new ImGearPixel(this.m_ColorValue.ChannelCount, 8);
			for (int i = 0; i < result.ChannelCount; i++)
			{
				if (this.m_ColorValue.BitsPerChannel == 8)
				{
					result[i] = this.m_ColorValue[i];
				}
				else
				{
					// 16 -> 8 conversion
					result[i] = (byte)((((ushort)this.m_ColorValue[i] * MathHelper.MaxValuesByBitDepth[8]) + MathHelper.HalfValueByBitDepth[16]) / MathHelper.MaxValuesByBitDepth[16]);
				}
			}
			return result;
		}
		/// <summary>
		/// Returns a copy of color value of this channel converted to 16-bit pixel.
		/// </summary>
		public ImGearPixel GetColorValueCopy16()
		{
			ImGearPixel result = new ImGearPixel(this.m_ColorValue.ChannelCount, 16);
			for (int i = 0; i < result.ChannelCount; i++)
			{
				if (this.m_ColorValue.BitsPerChannel == 16)
				{
					result[i] = this.m_ColorValue[i];
				}
				else
				{
					// 8 -> 16 conversion
					result[i] = (short)((((byte)this.m_ColorValue[i] * MathHelper.MaxValuesByBitDepth[16]) + MathHelper.HalfValueByBitDepth[8]) / MathHelper.MaxValuesByBitDepth[8]);
				}
			}
			return result;
		}

		/// <summary>
		/// Color opacity.
		/// </summary>
		public int Opacity
		{
			get
			{
				return this.m_Opacity;
			}
			set
			{
				this.m_Opacity = value;
			}
		}

		internal override ImGearExtraChannelInfo CreateInstance()
		{
			return new ImGearColorChannelInfo();
		}

		internal override void CopyTo( ImGearExtraChannelInfo info )
		{
			base.CopyTo( info );
			ImGearColorChannelInfo typedInfo = info as ImGearColorChannelInfo;
			if ( typedInfo != null )
			{
				typedInfo.m_ColorSpace = m_ColorSpace;
				// The colour value is deep-copied so that the clone and the original do not share
				// a pixel.
				typedInfo.m_ColorValue = GetColorValueCopy();
				typedInfo.m_Opacity = m_Opacity;
			}
		}
	}

	/// <summary>
	/// Information about mask channel of ImGearExtraChannelType.MASK type and
	/// ImG­earDepth24 color space. This type of mask linearly combines values
	/// saved in this mask channel.
	/// </summary>
	/// <seealso cref="ImGearMaskChannelModes"/>
	/// <seealso cref="ImGearExtraChannelType"/>
	public class ImGearMaskColorChannelInfo : ImGearColorChannelInfo
	{
		private ImGearMaskChannelModes m_Mode;

		/// <summary>
		/// Constructor of ImGearMaskColorChannelInfo class.
		/// Internal constructor with intialization only. The public constructor
		/// should be used by the caller.
		/// </summary>
		internal ImGearMaskColorChannelInfo() 
		{
			// This is set after the base constructor runs, so Mask overrides the Spot type set
			// there.
			this.channelType = ImGearExtraChannelType.Mask;
		}

		/// <summary>
		/// Constructor of ImGearMaskColorChannelInfo class.
		/// For more information about arguments of this constructor,
		/// see ImGearMaskChannelModes enumeration.
		/// </summary>
		public ImGearMaskColorChannelInfo(ImGearMaskChannelModes mode,
											ImGearColorSpace colorSpace,
											ImGearPixel colorValue)
			: base(colorSpace, colorValue)
		{
			this.channelType = ImGearExtraChannelType.Mask;
			this.m_Mode = mode;
		}

		/// <summary>
		/// Mask channel mode.
		/// For more information, see ImGearMaskChannelModes enumeration.
		/// </summary>
		public ImGearMaskChannelModes Mode
		{
			get
			{
				return this.m_Mode;
			}
			set
			{
				this.m_Mode = value;
			}
		}

		internal override ImGearExtraChannelInfo CreateInstance()
		{
			return new ImGearMaskColorChannelInfo();
		}

		internal override void CopyTo( ImGearExtraChannelInfo info )
		{
			base.CopyTo( info );
			ImGearMaskColorChannelInfo typedInfo = info as ImGearMaskColorChannelInfo;
			if ( typedInfo != null )
			{
				typedInfo.m_Mode = m_Mode;
			}
		}
	}
	/// <summary>
	/// Holds information about mask channel of
	/// ImGearExtraChannelType.MASK type and it holds
	/// information about spot colors.
	/// </summary>
	/// <seealso cref="ImGearMaskChannelModes"/>
	/// <seealso cref="ImGearExtraChannelType"/>
	public class ImGearMaskSpotChannelInfo : ImGearSpotChannelInfo
	{
		private ImGearMaskChannelModes m_Mode;

		/// <summary>
		/// Constructor of ImGearMaskSpotChannelInfo class.
		/// Internal constructor with intialization only. The public constructor
		/// should be used by the caller.
		/// </summary>
		internal ImGearMaskSpotChannelInfo() 
		{
			this.channelType = ImGearExtraChannelType.Mask;
		}

		/// <summary>
		/// Constructor of ImGearMaskSpotChannelInfo class.
		/// For more information about arguments of this constructor,
		/// see ImGearMaskChannelModes enumeration.
		/// </summary>
		public ImGearMaskSpotChannelInfo(ImGearMaskChannelModes mode,
											ImGearSpotColorVendorID vendorId,
											long colorId)
			: base(vendorId, colorId)
		{
			this.channelType = ImGearExtraChannelType.Mask;
			this.m_Mode = mode;
		}

		/// <summary>
		/// Mask channel mode.
		/// For more information, see ImGearMaskChannelModes enumeration.
		/// </summary>
		public ImGearMaskChannelModes Mode
		{
			get
			{
				return this.m_Mode;
			}
			set
			{
				this.m_Mode = value;
			}
		}

		internal override ImGearExtraChannelInfo CreateInstance()
		{
			return new ImGearMaskSpotChannelInfo();
		}

		internal override void CopyTo( ImGearExtraChannelInfo info )
		{
			base.CopyTo( info );
			ImGearMaskSpotChannelInfo typedInfo = info as ImGearMaskSpotChannelInfo;
			if ( typedInfo != null )
			{
				typedInfo.m_Mode = m_Mode;
			}
		}
	}
}
