using System;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Use the ImGearCapRange type to get and set numeric values that are part of a range. 
	/// </summary>
	public sealed class ImGearCapRange : ImGearCap
	{
		/// <summary>
		/// Constructor.
		/// </summary>
		public ImGearCapRange(ImGearCapabilities capabilityId)
		{
			// InitContainerType must run before ID, because the RANGE container type decides the
			// 4-byte slot sizes.
			InitContainerType();
			ID = capabilityId;
		}

		internal ImGearCapRange(TW_CAPABILITY cap)
		{
			InitObject(cap);
		}

		/// <summary>
		/// Gets or sets the minimum value of the range. 
		/// </summary>
		/// <remarks>
		/// If you set this value, it must be of type Double or Int64.
		/// 
		/// It is also recommended that you set the rest of the range values accordingly:
		/// MinValue 
		/// MaxValue
		/// StepSize
		/// CurrentValue
		/// DefaultValue
		/// </remarks>
		public object MinValue
		{
			get
			{
				return GetComponent("MinValue");
			}
			set
			{
				SetComponent("MinValue", value);
			}
		}

		/// <summary>
		/// Gets or sets the maximum value of the range. 
		/// </summary>
		/// <remarks>
		/// If you set this value, it must be of type Double or Int64.
		/// </remarks>
		public object MaxValue
		{
			get
			{
				return GetComponent("MaxValue");
			}
			set
			{
				SetComponent("MaxValue", value);
			}
		}

		/// <summary>
		/// Gets or sets the step size of the range. 
		/// For example, a step size of 2 provides four values in a range starting from the minimum of 0: 0, 2, 4, and 6.
		/// </summary>
		/// <remarks>
		/// If you set this value, it must be of type Double or Int64.
		/// </remarks>
		public object StepSize
		{
			get
			{
				return GetComponent("StepSize");
			}
			set
			{
				SetComponent("StepSize", value);
			}
		}

		/// <summary>
		/// Gets or sets the current value. 
		/// </summary>
		/// <remarks>
		/// If you set this value, it must be of type Double or Int64.
		/// </remarks>
		public object CurrentValue
		{
			get
			{
				return GetComponent("CurrentValue");
			}
			set
			{
				SetComponent("CurrentValue", value);
			}
		}

		/// <summary>
		/// Gets or sets the default value. 
		/// </summary>
		/// <remarks>
		/// If you set this value, it must be of type Double or Int64.
		/// </remarks>
		public object DefaultValue
		{
			get
			{
				return GetComponent("DefaultValue");
			}
			set
			{
				SetComponent("DefaultValue", value);
			}
		}

		internal override TwainItemType _dataType
		{
			get
			{
				IntPtr pTemp = ShiftPtr(typeof(TW_RANGE), "ItemType");
				return (TwainItemType)(Marshal.ReadInt16(pTemp));
			}
			set
			{
				IntPtr pTemp = ShiftPtr(typeof(TW_RANGE), "ItemType");
				Marshal.WriteInt16(pTemp, Convert.ToInt16(value));
			}
		}


		//////////////////////////////
		//  ImGearCap implementation
		//////////////////////////////
		internal override void InitContainerType()
		{
			_cap.ConType = (ushort)ImGearContainerType.RANGE;
		}

		internal override void InitContainerData(TwainItemType dataType)
		{
			// A range has a fixed size, so memory is allocated only once; a later change of ID
			// only rewrites the item type.
			if (_pContainer == IntPtr.Zero)
			{
				// create new memory
				_cap.hContainer = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TW_RANGE)));

				// lock data
				_pContainer = ImGearCap.GlobalLock(_cap.hContainer);
				if (_pContainer == IntPtr.Zero)
				{
					ImGearException.ThrowError(ImGearErrorCodes.OUTOFMEMORY, "ErrorOutOfMemory");
				}
			}

			_dataType = dataType;
		}


		//////////////////
		// local methods
		//////////////////

		private object GetComponent(string componentName)
		{
			IntPtr pData = ShiftPtr(typeof(TW_RANGE), componentName);
			// Integer types come back as Int64 and TW_FIX32 as Double, which matches the types
			// that SetComponent accepts.
			return ReadDataType(pData);
		}

		private void SetComponent(string componentName, object o)
		{
			// Only a boxed Int64 or Double is accepted, so an int or float literal is rejected
			// even if its value fits.
			if (!IsValidType(o))
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}

			IntPtr pData = ShiftPtr(typeof(TW_RANGE), componentName);
			WriteDataType(pData, o);
		}

		private bool IsValidType(object o)
		{
			return ((o is Int64) || (o is Double));
		}
	}
}
