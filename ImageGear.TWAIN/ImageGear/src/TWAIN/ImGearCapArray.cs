using System;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Use the ImGearCapArray type to get and set arrays of values. 
	/// </summary>
	public class ImGearCapArray : ImGearCap
	{
		/// <summary>
		/// Derived classes replace this in InitContainerType to reuse the same array code for a
		/// different header layout.
		/// </summary>
		internal Type _cType = typeof(TW_ARRAY); // data type

		/// <summary>
		/// Constructor.
		/// </summary>
		public ImGearCapArray(ImGearCapabilities capabilityId)
		{
			InitContainerType();
			ID = capabilityId;
		}

		internal ImGearCapArray(TW_CAPABILITY cap)
		{
			InitObject(cap);
		}

		/// <summary>
		/// Default constructor.
		/// </summary>
		internal ImGearCapArray()
		{
		}

		/// <summary>
		/// Gets or sets the value at the specified index.  You cannot create a new value at a new index.
		/// </summary>
		public object this[int index]
		{
			get 
			{
				return GetValue(index);
			}
			set 
			{
				SetValue(index, value);
			}
		}

		/// <summary>
		/// Gets the number of values. 
		/// </summary>
		public int Count
		{
			get
			{
				return NumItems;
			}
		}

		/// <summary>
		/// Adds a value.
		/// </summary>
		/// <param name="value">The new value to add.</param>
		public void Add(object value)
		{
			AddValue(value);
		}

		/// <summary>
		/// Clears the capabilities.
		/// </summary>
		public void Clear()
		{
			// Clearing allocates a new header with NumItems set to 0, so all earlier values are
			// discarded.
			InitContainerData(EnumDataType(ID));
		}


		internal override TwainItemType _dataType
		{
			get
			{
				IntPtr pTemp = ShiftPtr(_cType, "ItemType");
				return (TwainItemType)(Marshal.ReadInt16(pTemp));
			}
			set
			{
				IntPtr pTemp = ShiftPtr(_cType, "ItemType");
				Marshal.WriteInt16(pTemp, Convert.ToInt16(value));
			}
		}


		//////////////////////////////
		//  ImGearCap implementation
		//////////////////////////////
		internal override void InitContainerType()
		{
			_cap.ConType = (ushort)ImGearContainerType.ARRAY;
		}

		internal override void InitContainerData(TwainItemType dataType)
		{
			// Any earlier block is freed before a new one is allocated, so only one native block
			// is ever owned at a time.
			if (_pContainer != IntPtr.Zero)
			{
				// free data resources
				ImGearCap.GlobalUnlock(_cap.hContainer);
				_pContainer = IntPtr.Zero;
				Marshal.FreeHGlobal(_cap.hContainer);
				_cap.hContainer = IntPtr.Zero;
			}
			
			// Only the header is allocated here; room for items is added later, one item at a
			// time, by AddValue.
			_cap.hContainer = Marshal.AllocHGlobal(Marshal.SizeOf(_cType));

			// lock data
			_pContainer = ImGearCap.GlobalLock(_cap.hContainer);
			if (_pContainer == IntPtr.Zero)
			{
				ImGearException.ThrowError(ImGearErrorCodes.OUTOFMEMORY, "ErrorOutOfMemory");
			}

			// The item type must be written before NumItems, because item sizes and reads depend
			// on it.
			_dataType = dataType;

			NumItems = 0;
		}


		/////////////////////
		// local properties
		/////////////////////

		internal int NumItems
		{
			get
			{
				IntPtr pTemp = ShiftPtr(_cType, "NumItems");
				return Marshal.ReadInt32(pTemp);
			}
			set
			{
				IntPtr pTemp = ShiftPtr(_cType, "NumItems");
				Marshal.WriteInt32(pTemp, value);
			}
		}


		/////////////////////
		// local methods
		/////////////////////

		internal object GetValue(int index)
		{
			// get value
			IntPtr pData = GetPtrItem(index);
			return ReadDataType(pData);
		}


		internal void SetValue(int index, object value)
		{
			// write value
			IntPtr pData = GetPtrItem(index);
			WriteDataType(pData, value);
		}


		/// <summary>
		/// Each call reallocates to header size plus item size times count. For example, a third
		/// TW_UINT16 item needs the header plus 6 bytes.
		/// </summary>
		internal void AddValue(object value)
		{
			// add value
			/////////////
			int numItems = NumItems + 1;
			int itemSize = SizeOfDataType(_dataType);

			// Unlock and re-allocate memory
			////////////////////////////////////////
			ImGearCap.GlobalUnlock(_cap.hContainer);
			// The block is reallocated while unlocked, so the old pointer is cleared before it can
			// go stale.
			_pContainer = IntPtr.Zero;

			// size of header
			int size = Marshal.SizeOf(_cType) + itemSize*numItems;

			IntPtr pC = Marshal.ReAllocHGlobal(_cap.hContainer, (IntPtr)size);
			_cap.hContainer = pC;

			_pContainer = ImGearCap.GlobalLock(_cap.hContainer);
			if (_pContainer == IntPtr.Zero)
			{
				ImGearException.ThrowError(ImGearErrorCodes.OUTOFMEMORY, "ErrorOutOfMemory");
			}

			// Modify the container
			/////////////////////////
			NumItems = numItems;

			//////////////////////
			// Set the new value
			//////////////////////
			SetValue(NumItems - 1, value);
		}


		/// <summary>
		/// The check rejects negative indexes and indexes at or above NumItems.
		/// </summary>
		private IntPtr GetPtrItem(int index)
		{
			// sanity check
			if (index < 0 || index >= NumItems)
			{
				ImGearException.ThrowError(ImGearErrorCodes.INDEX_OUT_OF_RANGE);
			}

			// size of header + size of each data item * index
			IntPtr pTemp = (IntPtr)(ShiftPtr(_cType, "ItemList").ToInt64() + SizeOfDataType(_dataType)*index);

			return pTemp;
		}
	}
}
