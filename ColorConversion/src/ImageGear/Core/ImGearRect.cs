using System;
#pragma warning disable 1591

namespace ImageGear.Core
{
	/// <summary>
	/// The ImGearRect structure defines a rectangle by the x-coordinates and 
	/// y-coordinates of its upper-left and lower-right corners.
	/// </summary>
	public struct ImGearRect
	{
		/// <summary>
		/// Left coordinate.
		/// </summary>
		private IntPtr m_Left;

		/// <summary>
		/// Top coordinate.
		/// </summary>
		private IntPtr m_Top;

		/// <summary>
		/// Right coordinate.
		/// </summary>
		private IntPtr m_Right;

		/// <summary>
		/// Bottom coordinate.
		/// </summary>
		private IntPtr m_Bottom;

   		/// <summary>
		/// Left coordinate.
		/// </summary>		
		public IntPtr Left
		{
			// The fields are IntPtr, so each coordinate is 4 bytes in a 32-bit process and 8 bytes
			// in a 64-bit one. The struct size follows the process bitness.
			get
			{
				return m_Left;
			}
			set
			{
				m_Left = value;
			}
		}

		/// <summary>
		/// Top coordinate.
		/// </summary>		
		public IntPtr Top
		{
			get
			{
				return m_Top;
			}
			set
			{
				m_Top = value;
			}
		}

		/// <summary>
		/// Right coordinate.
		/// </summary>		
		public IntPtr Right
		{
			get
			{
				return m_Right;
			}
			set
			{
				m_Right = value;
			}
		}

		/// <summary>
		/// Bottom coordinate.
		/// </summary>		
		public IntPtr Bottom
		{
			get
			{
				return m_Bottom;
			}
			set
			{
				m_Bottom = value;
			}
		}
	}
}
