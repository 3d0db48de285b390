namespace ImageGear.TWAIN {
	using System;
	using System.Runtime.InteropServices;
	using System.Collections;
	using ImageGear.Core;

	#region Fixed point number
	/// <summary>
	/// TWAIN fixed point number.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, Pack = 2)]
	internal struct TW_FIX32 {
		public short Whole;
		public ushort Frac;

		/// <summary>
		/// Converts the fixed point number into a double value.
		/// </summary>
		public double ToDouble() {
			// The fraction is always added as a positive part, so negative values keep their sign
			// in Whole alone.
			return Whole + Frac / 65536d;
		}

		/// <summary>
		/// Sets the fixed point number from a double value.
		/// </summary>
		public void FromDouble(double value) {
			// Scales by 2^16 and rounds half away from zero (the cast truncates towards zero). For
			// example, 1.5 gives 98304, which splits into Whole 1 and Frac 32768.
			int temp = (int)(value * 65536d + (value < 0 ? -0.5 : 0.5));
			// The arithmetic shift keeps the sign in the whole part. For example, -0.5 gives
			// -32768, which splits into Whole -1 and Frac 32768, and that reads back as -1 + 0.5.
			Whole = (short)(temp >> 16);
			Frac = (ushort)(temp & 0xFFFF);
		}
	}
	#endregion

	#region Data sources
	/// <summary>
	/// The list of available data sources.
	/// </summary>
	public class ImGearDataSources {
		/// <summary>
		/// This is a position within m_Sources.
		/// </summary>
		internal int m_DefaultIndex;
		internal ArrayList m_Sources = new ArrayList();

		/// <summary>
		/// Constructor
		/// </summary>
		public ImGearDataSources() { }

		public int DefaultIndex {
			get { return m_DefaultIndex; }
		}
		public int Count {
			get { return m_Sources.Count; }
		}
		public string this[int index] {
			// Throws for an index outside 0..Count-1, as ArrayList does.
			get { return (string) m_Sources[index]; }
		}
	}
	#endregion
	
	#region Image info
	/// <summary>
	/// Image info.
	/// </summary>
	public class ImGearFileInfo {
		/// <summary>
		/// FileSystemRecord Data.
		/// </summary>
		internal TW_FILESYSTEM m_info = new TW_FILESYSTEM();

		/// <summary>
		/// Constructor
		/// </summary>
		public ImGearFileInfo () { }

		public string Name { 
			get { return m_info.InputName; }
		}
		public ImGearFileType Type { 
			// This is a direct cast, so a file type code outside the enum comes through unchecked.
			get { return (ImGearFileType) m_info.FileType; }
		}
		public long Size { 
			get { return m_info.Size; }
		}
		public string CreateTimeDate { 
			get { return m_info.CreateTimeDate; }
		}
		public string ModifiedTimeDate { 
			get { return m_info.ModifiedTimeDate; }
		}
		public long FreeSpace { 
			get { return m_info.FreeSpace; }
		}
		public int newImageSize { 
			get { return m_info.newImageSize; }
		}
		public long NumberOfFiles { 
			get { return m_info.NumberOfFiles; }
		}
		public long NumberOfSnippets { 
			get { return m_info.NumberOfSnippets; }
		}
		public int DeviceGroupMask { 
			get { return (int) m_info.DeviceGroupMask; }
		}
	}
		
	#endregion
}
