using System;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Use the ImGearCapEnumeration type to get and set values from an enumeration. 
	/// </summary>
	public sealed class ImGearCapEnumeration : ImGearCapArray
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public ImGearCapEnumeration(ImGearCapabilities capabilityId)
		{
			// InitContainerType runs first so that _cType is TW_ENUMERATION before ID allocates a
			// header of that size.
			InitContainerType();
			ID = capabilityId;
		}

		internal ImGearCapEnumeration(TW_CAPABILITY cap)
		{
			InitObject(cap);
		}


		/// <summary>
		/// Gets or sets the index of the current value. 
		/// If you set this property, it must be between 0 and the Count property (non-inclusive).
		/// </summary>
		public int CurrentValueIndex
		{
			get
			{
				// The stored index is returned as it is, without checking it against NumItems.
				IntPtr pTemp = ShiftPtr(_cType, "CurrentIndex");
				return Marshal.ReadInt32(pTemp);
			}
			set
			{
				// Only indexes from 0 to NumItems - 1 are accepted, so on an empty enumeration
				// every value is rejected.
				if ((value<0) || (value>=NumItems))
				{
					ImGearException.ThrowError(ImGearErrorCodes.INDEX_OUT_OF_RANGE, "Invalid index.");
				}
				IntPtr pTemp = ShiftPtr(_cType, "CurrentIndex");
				Marshal.WriteInt32(pTemp, value);
			}
		}

		/// <summary>
		/// Gets or sets the index of the default value. 
		/// If you set this property, it must be between 0 and the Count property (non-inclusive).
		/// </summary>
		public int DefaultValueIndex
		{
			get
			{
				IntPtr pTemp = ShiftPtr(_cType, "DefaultIndex");
				return Marshal.ReadInt32(pTemp);
			}
			set
			{
				if ((value<0) || (value>=NumItems))
				{
					ImGearException.ThrowError(ImGearErrorCodes.INDEX_OUT_OF_RANGE, "Invalid index.");
				}
				IntPtr pTemp = ShiftPtr(_cType, "DefaultIndex");
				Marshal.WriteInt32(pTemp, value);
			}
		}

		//////////////////////////////
		//  ImGearCap implementation
		//////////////////////////////
		internal override void InitContainerType()
		{
			// The field offsets for ItemType, NumItems and ItemList come from TW_ENUMERATION
			// instead of TW_ARRAY.
			_cType = typeof(TW_ENUMERATION);
			_cap.ConType = (ushort)ImGearContainerType.ENUMERATION;
		}
	}
}
