using System;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Use the ImGearCapOneValue type to get and set single values. 
	/// </summary>
	public sealed class ImGearCapOneValue : ImGearCap
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public ImGearCapOneValue(ImGearCapabilities capabilityId)
		{
			InitContainerType();
			ID = capabilityId;
		}

		internal ImGearCapOneValue(TW_CAPABILITY cap)
		{
			InitObject(cap);
		}

		/// <summary>
		/// Gets or sets the value of this capability. 
		/// If you set this property, it must match the data type.
		/// </summary>
		public object Value
		{
			get
			{
				// The value is read with the current item type, so ID must be set before Value is
				// used.
				IntPtr pTemp = ShiftPtr(typeof(TW_ONEVALUE), "Item");
				return ReadDataType(pTemp);
			}
			set
			{
				IntPtr pTemp = ShiftPtr(typeof(TW_ONEVALUE), "Item");
				WriteDataType(pTemp, value);
			}
		}

		internal override TwainItemType _dataType
		{
			get
			{
				IntPtr pTemp = ShiftPtr(typeof(TW_ONEVALUE), "ItemType");
				return (TwainItemType)(Marshal.ReadInt16(pTemp));
			}
			set
			{
				// Setting the type rebuilds the container and writes a new header, which clears
				// the value that was stored.
				InitContainerData(value);
			}
		}


		//////////////////////////////
		//  ImGearCap implementation
		//////////////////////////////
		internal override void InitContainerType()
		{
			_cap.ConType = (ushort)ImGearContainerType.ONEVALUE;
		}

		internal override void InitContainerData(TwainItemType dataType)
		{
			// The block is only grown, never shrunk, when a type needs more space than the current
			// one.
			int size = SizeOfOneValue(dataType);
			if (_pContainer == IntPtr.Zero)
			{
				// set data resources
				_cap.hContainer = Marshal.AllocHGlobal(size);

				// lock data
				_pContainer = ImGearCap.GlobalLock(_cap.hContainer);
				if (_pContainer == IntPtr.Zero)
				{
					ImGearException.ThrowError(ImGearErrorCodes.OUTOFMEMORY, "ErrorOutOfMemory");
				}
			}
			else if (SizeOfOneValue(_dataType) < size)
			{
				// unlock memory
				ImGearCap.GlobalUnlock(_cap.hContainer);
				
				// reallocate memory
				size = SizeOfOneValue(dataType);
				IntPtr pC = Marshal.ReAllocHGlobal(_cap.hContainer, (IntPtr)size);
				_cap.hContainer = pC;
            
				// relock memory
				_pContainer = ImGearCap.GlobalLock(_cap.hContainer);
				if (_pContainer == IntPtr.Zero)
				{
					ImGearException.ThrowError(ImGearErrorCodes.OUTOFMEMORY, "ErrorOutOfMemory");
				}
			}

			// initialize container
			///////////////////////
			TW_ONEVALUE oneValue = new TW_ONEVALUE();
			oneValue.ItemType = (ushort)dataType;
			// The header is written again on every call; the value field left in it is that of a
			// new TW_ONEVALUE.
			Marshal.StructureToPtr(oneValue, (IntPtr)_pContainer, true);
		}


		private int SizeOfOneValue(TwainItemType dataType)
		{
			// TW_ONEVALUE already holds a 4-byte item, so only the extra bytes are added. For
			// example, TW_STR255 gives the struct size plus 256 minus 4.
			return Marshal.SizeOf(typeof(TW_ONEVALUE)) +
				SizeOfDataType(dataType) - Marshal.SizeOf(typeof(uint));
		}
	}
}
