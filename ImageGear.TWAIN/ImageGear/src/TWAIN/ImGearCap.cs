using System;
using System.Text;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.TWAIN
{
	/// <summary>
	/// Abstract base class from which you can derive specific container types such as <see cref="ImGearCapEnumeration"/>, <see cref="ImGearCapRange"/>, <see cref="ImGearCapOneValue"/>, and <see cref="ImGearCapArray"/> or use them yourself.  The types contain the current value and the default value of the specific capability.
	/// </summary>
	public abstract class ImGearCap : IDisposable
	{
		internal TW_CAPABILITY _cap = new TW_CAPABILITY();
		internal IntPtr _pContainer = IntPtr.Zero;
		bool _disposed;

		/// <summary>
		/// Default constructor.
		/// </summary>
		public ImGearCap()
		{
			_cap.Cap = 0;
			// 0xFFFF marks the container type as unset until a derived class calls
			// InitContainerType.
			_cap.ConType = 0xFFFF;
			_cap.hContainer = IntPtr.Zero;
		}

		/// <summary>
		/// Destructor.
		/// </summary>
		~ImGearCap()
		{
			//  Do our cleanup (unlock and free memory).
			Cleanup(false);
		}

		/// <summary>
		/// Implements IDisposable. Do not make this method virtual.
		/// A derived class should not be able to override this method.
		/// Cleans up the resources associated with the object. 
		/// After calling this method the object is no longer usable.
		/// </summary>
		public void Dispose()
		{
			//  Do our cleanup (unlock and free memory).
			Cleanup(true);
			//Take yourself off the Finalization queue 
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Safe to call more than once, because the handle is zeroed after it is freed and the
		/// disposed flag stops a second pass.
		/// </summary>
		private void Cleanup(bool disposing)
		{
			// If disposing equals false, the method has been called by the 
			// runtime from inside the finalizer and you should not reference 
			// other objects.  Only unmanaged resources can be disposed.
			if (!_disposed)
			{
				if (_cap.hContainer != IntPtr.Zero)
				{
					//Dispose unmanaged resource
					bool isDone = GlobalUnlock(_cap.hContainer);
					// The handle comes from AllocHGlobal or ReAllocHGlobal, so it is released with
					// FreeHGlobal to match.
					Marshal.FreeHGlobal(_cap.hContainer);
					_cap.hContainer = IntPtr.Zero;
				}
			}
			//  Note disposing has been done.
			_disposed = true;
		}

		/// <summary>
		/// Gets or sets the capability ID of this object.  A capability type must be one of the <see cref="ImGearCapabilities"/> enum constants.
		/// If you create an object without using a factory, it is recommended that you set this property as soon as possible after 
		/// creating the object.  You can always get a list of supported capabilities from a scanner using <see cref="ImGearTWAIN.CapabilityGetSupported"/>.
		/// If you are going to get and set the value of the capability, you MUST set this property before doing so.
		/// </summary>
		public ImGearCapabilities ID
		{
			get
			{
				return (ImGearCapabilities)_cap.Cap;
			}
			set
			{
				// Setting the ID rebuilds the native container for the data type of that
				// capability, so values written before this point are lost.
				_cap.Cap = (ushort)value;

				// We need to ensure that the memory matches the data types.
				//////////////////////////////////////////////////////////

				TwainItemType dataType = ImGearCap.EnumDataType(value);
				// Derived constructors must call InitContainerType before assigning ID, because
				// InitContainerData relies on the container type.
				InitContainerData(dataType);
			}
		}

		/// <summary>
		/// Gets the container type of this capability.  The container type is determined by the 
		/// class you instantiate (ImGearCapArray, ImGearCapEnumeration, ImGearCapOneValue, or ImGearCapRange).
		/// </summary>
		public ImGearContainerType ContainerType
		{
			get
			{
				return (ImGearContainerType)(_cap.ConType);
			}
		}

		[DllImport("kernel32.dll")]
		internal static extern IntPtr GlobalLock(IntPtr hMem);

		[DllImport("kernel32.dll")]
		internal static extern bool GlobalUnlock(IntPtr hMem);


		// properties to be implemented in derived classes
		//-------------------------------------------------

		internal abstract TwainItemType _dataType { get; set; }


		// methods to be implemented in derived classes
		//----------------------------------------------

		internal abstract void InitContainerType();

		internal abstract void InitContainerData(TwainItemType dataType);


		///////////////////////
		// supporting methods
		///////////////////////

		/// <summary>
		/// Set internal variables.
		/// </summary>
		/// <param name="cap"></param>
		internal void InitObject(TW_CAPABILITY cap)
		{
			// set container type
			//-------------------
			InitContainerType();

			// The container type this wrapper expects must match the one given to it; otherwise
			// the layout read through _pContainer would be wrong.
			if (_cap.ConType != cap.ConType)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ErrorContainers");
			}

			// From here on, this object owns the given handle and frees it when it is cleaned up.
			_cap = cap;

			// _pContainer stays valid only while the handle is locked; every reallocation must
			// unlock the handle and then lock it again.
			_pContainer = GlobalLock(_cap.hContainer);
			if (_pContainer == IntPtr.Zero)
			{
				ImGearException.ThrowError(ImGearErrorCodes.OUTOFMEMORY, "ErrorOutOfMemory");
			}
		}


		/// <summary>
		/// Gets the size of objects of this type (depends on data type).
		/// </summary>
		/// <returns></returns>
		internal int SizeOfDataType(TwainItemType dataType)
		{
			// If the data type is unknown, ThrowError is called, so 0 is returned only when that
			// call does not throw.
			int size = 0;

			switch (dataType)
			{
				case TwainItemType.TW_INT8:
					// ONEVALUE and RANGE keep each item in a 32-bit slot whatever its type, so
					// small types take 4 bytes there but their natural size in arrays.
					if ((ContainerType == ImGearContainerType.ONEVALUE) || (ContainerType == ImGearContainerType.RANGE))
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(sbyte));
					break;
				case TwainItemType.TW_INT16:
					if ((ContainerType == ImGearContainerType.ONEVALUE) || (ContainerType == ImGearContainerType.RANGE))
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(Int16));
					break;
				case TwainItemType.TW_INT32:
					size = Marshal.SizeOf(typeof(Int32));
					break;
				case TwainItemType.TW_UINT8:
					if ((ContainerType == ImGearContainerType.ONEVALUE) || (ContainerType == ImGearContainerType.RANGE))
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(byte));
					break;
				case TwainItemType.TW_UINT16:
					if ((ContainerType == ImGearContainerType.ONEVALUE) || (ContainerType == ImGearContainerType.RANGE))
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(UInt16));
					break;
				case TwainItemType.TW_UINT32:
					size = Marshal.SizeOf(typeof(UInt32));
					break;
				// A boolean takes 2 bytes in arrays and enumerations, and is read and written as
				// an Int16.
				case TwainItemType.TW_BOOL:
					if ((ContainerType == ImGearContainerType.ONEVALUE) || (ContainerType == ImGearContainerType.RANGE))
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(UInt16));
					break;
				case TwainItemType.TW_FIX32:
					size = Marshal.SizeOf(typeof(TW_FIX32));
					break;
				case TwainItemType.TW_FRAME:
					size = Marshal.SizeOf(typeof(TW_FRAME));
					break;
				case TwainItemType.TW_STR32:
					// Each fixed string size is the named length plus padding: 32 gives 34 bytes,
					// 255 gives 256, and 1024 gives 1026.
					size = 34;
					break;
				case TwainItemType.TW_STR64:
					size = 66;
					break;
				case TwainItemType.TW_STR128:
					size = 130;
					break;
				case TwainItemType.TW_STR255:
					size = 256;
					break;
				case TwainItemType.TW_STR1024:
					size = 1026;
					break;
				case TwainItemType.TW_UNI512:
					size = 1026;
					break;
				default:
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ImGearCapUnknownDataType");
					break;
			}

			return size;
		}


		/// <summary>
		/// Reads data from the specified data type pointer.
		/// </summary>
		/// <param name="pData"></param>
		/// <returns></returns>
		internal object ReadDataType(IntPtr pData)
		{
			object data = null;

			// read data by its type
			//----------------------
			switch (_dataType)
			{
				case TwainItemType.TW_INT8:
					// For TW_INT8 the byte is read unsigned, so 0xFF comes back as 255 rather than
					// -1.
					data = (Int64)Marshal.ReadByte(pData);
					break;
				case TwainItemType.TW_INT16:
					// Signed and unsigned integers are all returned boxed as Int64, so callers can
					// handle every integer type the same way.
					data = (Int64)Marshal.ReadInt16(pData);
					break;
				case TwainItemType.TW_INT32:
					data = (Int64)Marshal.ReadInt32(pData);
					break;
				case TwainItemType.TW_UINT8:
					data = (Int64)Marshal.ReadByte(pData);
					break;
				case TwainItemType.TW_UINT16:
					// The cast to UInt16 before widening keeps 0xFFFF as 65535 instead of -1.
					data = (Int64)(UInt16)Marshal.ReadInt16(pData);
					break;
				case TwainItemType.TW_UINT32:
					data = (Int64)(UInt32)Marshal.ReadInt32(pData);
					break;
				case TwainItemType.TW_BOOL:
					// Any value other than zero reads as true.
					data = Convert.ToBoolean(Marshal.ReadInt16(pData));
					break;
				case TwainItemType.TW_FIX32:
					TW_FIX32 tmpFix32 = (TW_FIX32)Marshal.PtrToStructure(pData, typeof(TW_FIX32));
					data = tmpFix32.ToDouble();
					break;
				case TwainItemType.TW_FRAME:
					ImGearDoubleRectangle dataFrame = new ImGearDoubleRectangle();
					TW_FRAME tmpFrame = (TW_FRAME)Marshal.PtrToStructure(pData, typeof(TW_FRAME));
					dataFrame.Left = tmpFrame.Left.ToDouble();
					dataFrame.Top = tmpFrame.Top.ToDouble();
					dataFrame.Right = tmpFrame.Right.ToDouble();
					dataFrame.Bottom = tmpFrame.Bottom.ToDouble();
					data = dataFrame;
					break;
				case TwainItemType.TW_STR32:
				case TwainItemType.TW_STR64:
				case TwainItemType.TW_STR128:
				case TwainItemType.TW_STR255:
				case TwainItemType.TW_STR1024:
				case TwainItemType.TW_UNI512:
					// Every string type is read as an ANSI string ending at the first zero byte,
					// TW_UNI512 included.
					data = Marshal.PtrToStringAnsi(pData);
					break;
				default:
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ImGearCapUnknownDataType");
					break;
			}

			return data;
		}


		/// <summary>
		/// Write data type to the specified data type pointer.
		/// </summary>
		/// <param name="pData"></param>
		internal void WriteDataType(IntPtr pData, object data)
		{
			// write data by its type
			//----------------------
			switch (_dataType)
			{
				case TwainItemType.TW_INT8:
					// Convert.ToByte throws OverflowException for values outside 0 to 255, so a
					// negative TW_INT8 value cannot be written.
					Marshal.WriteByte(pData, Convert.ToByte(data));
					break;
				case TwainItemType.TW_INT16:
					Marshal.WriteInt16(pData, Convert.ToInt16(data));
					break;
				case TwainItemType.TW_INT32:
					Marshal.WriteInt32(pData, Convert.ToInt32(data));
					break;
				case TwainItemType.TW_UINT8:
					Marshal.WriteByte(pData, Convert.ToByte(data));
					break;
				case TwainItemType.TW_UINT16:
					// TW_UINT16 is converted as unsigned and stored bit for bit, so 0 to 65535 is
					// accepted; TW_UINT32 is still converted with Int32, which throws above Int32.MaxValue.
					Marshal.WriteInt16(pData, unchecked((Int16)Convert.ToUInt16(data)));
					break;
				case TwainItemType.TW_UINT32:
					Marshal.WriteInt32(pData, Convert.ToInt32(data));
					break;
				case TwainItemType.TW_BOOL:
					Marshal.WriteInt16(pData, Convert.ToInt16(data));
					break;
				case TwainItemType.TW_FIX32:
					TW_FIX32 tmpFix32 = new TW_FIX32();
					tmpFix32.FromDouble(Convert.ToDouble(data));
					Marshal.StructureToPtr(tmpFix32, pData, true);
					break;
				case TwainItemType.TW_FRAME:
					TW_FRAME tmpFrame = new TW_FRAME();
					// The cast throws InvalidCastException unless data is a boxed
					// ImGearDoubleRectangle.
					ImGearDoubleRectangle dataFrame = (ImGearDoubleRectangle)data;
					tmpFrame.Left.FromDouble(dataFrame.Left);
					tmpFrame.Top.FromDouble(dataFrame.Top);
					tmpFrame.Right.FromDouble(dataFrame.Right);
					tmpFrame.Bottom.FromDouble(dataFrame.Bottom);
					Marshal.StructureToPtr(tmpFrame, pData, true);
					break;
				case TwainItemType.TW_STR32:
				case TwainItemType.TW_STR64:
				case TwainItemType.TW_STR128:
				case TwainItemType.TW_STR255:
				case TwainItemType.TW_STR1024:
				case TwainItemType.TW_UNI512:
					string str = Convert.ToString(data);
					byte[] bytes = Encoding.Default.GetBytes(str);
					// One byte is kept for the terminating zero. For example, a 40-byte string
					// stored as TW_STR32 keeps 33 bytes, then a zero at offset 33.
					int length = Math.Min(bytes.Length, SizeOfDataType(_dataType) - 1);
					Marshal.Copy(bytes, 0, pData, length);
					Marshal.WriteByte(pData, length, 0);
					break;
				default:
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ImGearCapUnknownDataType");
					break;
			}
		}


		/// <summary>
		/// Gets the data type from an ImGearCapabilities type.
		/// </summary>
		/// <param name="cap"></param>
		/// <returns></returns>
		internal static TwainItemType EnumDataType(ImGearCapabilities cap)
		{
			// Any capability not listed below falls back to TW_INT8.
			TwainItemType dataType = TwainItemType.TW_INT8;

			switch (cap)
			{
				case ImGearCapabilities.ICAP_COMPRESSION:
				case ImGearCapabilities.ICAP_PIXELTYPE:
				case ImGearCapabilities.ICAP_UNITS:
				case ImGearCapabilities.ICAP_XFERMECH:
				{
					dataType = TwainItemType.TW_UINT16;
					break;
				}

				case ImGearCapabilities.CAP_XFERCOUNT:
				case ImGearCapabilities.CAP_BATTERYPERCENTAGE:
				case ImGearCapabilities.ICAP_ZOOMFACTOR:
				case ImGearCapabilities.ICAP_JPEGQUALITY:
					{
						dataType = TwainItemType.TW_INT16;
						break;
					}

				case ImGearCapabilities.CAP_ALARMVOLUME:
				case ImGearCapabilities.CAP_AUTOMATICCAPTURE:
				case ImGearCapabilities.CAP_TIMEBEFOREFIRSTCAPTURE:
				case ImGearCapabilities.CAP_TIMEBETWEENCAPTURES:
				case ImGearCapabilities.CAP_BATTERYMINUTES:
					{
						dataType = TwainItemType.TW_INT32;
						break;
					}

				case ImGearCapabilities.ICAP_CUSTHALFTONE:
					{
						dataType = TwainItemType.TW_UINT8;
						break;
					}

				case ImGearCapabilities.CAP_SUPPORTEDCAPS:
				case ImGearCapabilities.CAP_EXTENDEDCAPS:
				case ImGearCapabilities.CAP_DUPLEX:
				case ImGearCapabilities.CAP_JOBCONTROL:
				case ImGearCapabilities.CAP_ALARMS:
				case ImGearCapabilities.CAP_CLEARBUFFERS:
				case ImGearCapabilities.CAP_POWERSUPPLY:
				case ImGearCapabilities.CAP_DEVICEEVENT:
				case ImGearCapabilities.CAP_PRINTER:
				case ImGearCapabilities.CAP_PRINTERMODE:
				case ImGearCapabilities.CAP_LANGUAGE:
				case ImGearCapabilities.CAP_FEEDERALIGNMENT:
				case ImGearCapabilities.CAP_FEEDERORDER:
				case ImGearCapabilities.ICAP_FILTER:
				case ImGearCapabilities.ICAP_IMAGEFILEFORMAT:
				case ImGearCapabilities.ICAP_LIGHTSOURCE:
				case ImGearCapabilities.ICAP_ORIENTATION:
				case ImGearCapabilities.ICAP_MAXFRAMES:
				case ImGearCapabilities.ICAP_BITORDER:
				case ImGearCapabilities.ICAP_CCITTKFACTOR:
				case ImGearCapabilities.ICAP_LIGHTPATH:
				case ImGearCapabilities.ICAP_PIXELFLAVOR:
				case ImGearCapabilities.ICAP_PLANARCHUNKY:
				case ImGearCapabilities.ICAP_SUPPORTEDSIZES:
				case ImGearCapabilities.ICAP_BITORDERCODES:
				case ImGearCapabilities.ICAP_PIXELFLAVORCODES:
				case ImGearCapabilities.ICAP_JPEGPIXELTYPE:
				case ImGearCapabilities.ICAP_TIMEFILL:
				case ImGearCapabilities.ICAP_BITDEPTH:
				case ImGearCapabilities.ICAP_BITDEPTHREDUCTION:
				case ImGearCapabilities.ICAP_FLIPROTATION:
				case ImGearCapabilities.ICAP_SUPPORTEDBARCODETYPES:
				case ImGearCapabilities.ICAP_BARCODESEARCHPRIORITIES:
				case ImGearCapabilities.ICAP_BARCODESEARCHMODE:
				case ImGearCapabilities.ICAP_SUPPORTEDPATCHCODETYPES:
				case ImGearCapabilities.ICAP_PATCHCODESEARCHPRIORITIES:
				case ImGearCapabilities.ICAP_PATCHCODESEARCHMODE:
				case ImGearCapabilities.ICAP_FLASHUSED2:
				case ImGearCapabilities.ICAP_IMAGEFILTER:
				case ImGearCapabilities.ICAP_NOISEFILTER:
				case ImGearCapabilities.ICAP_OVERSCAN:
				case ImGearCapabilities.ACAP_AUDIOFILEFORMAT:
				case ImGearCapabilities.ACAP_XFERMECH:
				{
					dataType = TwainItemType.TW_UINT16;
					break;
				}

				case ImGearCapabilities.CAP_ENDORSER:
				case ImGearCapabilities.CAP_MAXBATCHBUFFERS:
				case ImGearCapabilities.CAP_PRINTERINDEX:
				case ImGearCapabilities.ICAP_IMAGEDATASET:
				case ImGearCapabilities.ICAP_BARCODEMAXSEARCHPRIORITIES:
				case ImGearCapabilities.ICAP_BARCODEMAXRETRIES:
				case ImGearCapabilities.ICAP_BARCODETIMEOUT:
				case ImGearCapabilities.ICAP_PATCHCODEMAXSEARCHPRIORITIES:
				case ImGearCapabilities.ICAP_PATCHCODEMAXRETRIES:
				case ImGearCapabilities.ICAP_PATCHCODETIMEOUT:
				{
					dataType = TwainItemType.TW_UINT32;
					break;
				}

				case ImGearCapabilities.CAP_FEEDERENABLED:
				case ImGearCapabilities.CAP_FEEDERLOADED:
				case ImGearCapabilities.CAP_AUTOFEED:
				case ImGearCapabilities.CAP_CLEARPAGE:
				case ImGearCapabilities.CAP_FEEDPAGE:
				case ImGearCapabilities.CAP_REWINDPAGE:
				case ImGearCapabilities.CAP_INDICATORS:
				case ImGearCapabilities.CAP_PAPERDETECTABLE:
				case ImGearCapabilities.CAP_UICONTROLLABLE:
				case ImGearCapabilities.CAP_DEVICEONLINE:
				case ImGearCapabilities.CAP_AUTOSCAN:
				case ImGearCapabilities.CAP_THUMBNAILSENABLED:
				case ImGearCapabilities.CAP_DUPLEXENABLED:
				case ImGearCapabilities.CAP_ENABLEDSUIONLY:
				case ImGearCapabilities.CAP_CUSTOMDSDATA:
				case ImGearCapabilities.CAP_CAMERAPREVIEWUI:
				case ImGearCapabilities.CAP_PRINTERENABLED:
				case ImGearCapabilities.ICAP_AUTOBRIGHT:
				case ImGearCapabilities.ICAP_FLASHUSED:
				case ImGearCapabilities.ICAP_LAMPSTATE:
				case ImGearCapabilities.ICAP_TILES:
				case ImGearCapabilities.ICAP_UNDEFINEDIMAGESIZE:
				case ImGearCapabilities.ICAP_EXTIMAGEINFO:
				case ImGearCapabilities.ICAP_BARCODEDETECTIONENABLED:
				case ImGearCapabilities.ICAP_PATCHCODEDETECTIONENABLED:
				case ImGearCapabilities.ICAP_AUTOMATICBORDERDETECTION:
				case ImGearCapabilities.ICAP_AUTOMATICDESKEW:
				case ImGearCapabilities.ICAP_AUTOMATICROTATE:
				{
					dataType = TwainItemType.TW_BOOL;
					break;
				}

				case ImGearCapabilities.ICAP_BRIGHTNESS:
				case ImGearCapabilities.ICAP_CONTRAST:
				case ImGearCapabilities.ICAP_EXPOSURETIME:
				case ImGearCapabilities.ICAP_GAMMA:
				case ImGearCapabilities.ICAP_HIGHLIGHT:
				case ImGearCapabilities.ICAP_PHYSICALWIDTH:
				case ImGearCapabilities.ICAP_PHYSICALHEIGHT:
				case ImGearCapabilities.ICAP_SHADOW:
				case ImGearCapabilities.ICAP_XNATIVERESOLUTION:
				case ImGearCapabilities.ICAP_YNATIVERESOLUTION:
				case ImGearCapabilities.ICAP_XRESOLUTION:
				case ImGearCapabilities.ICAP_YRESOLUTION:
				case ImGearCapabilities.ICAP_ROTATION:
				case ImGearCapabilities.ICAP_THRESHOLD:
				case ImGearCapabilities.ICAP_XSCALING:
				case ImGearCapabilities.ICAP_YSCALING:
				case ImGearCapabilities.ICAP_MINIMUMHEIGHT:
				case ImGearCapabilities.ICAP_MINIMUMWIDTH:
				{
					dataType = TwainItemType.TW_FIX32;
					break;
				}

				case ImGearCapabilities.ICAP_FRAMES:
				{
					dataType = TwainItemType.TW_FRAME;
					break;
				}

				case ImGearCapabilities.CAP_TIMEDATE:
				case ImGearCapabilities.CAP_DEVICETIMEDATE:
				case ImGearCapabilities.ICAP_HALFTONES:
				{
					dataType = TwainItemType.TW_STR32;
					break;
				}

				case ImGearCapabilities.CAP_AUTHOR:
				{
					dataType = TwainItemType.TW_STR128;
					break;
				}

				case ImGearCapabilities.CAP_CAPTION:
				case ImGearCapabilities.CAP_SERIALNUMBER:
				case ImGearCapabilities.CAP_PRINTERSTRING:
				case ImGearCapabilities.CAP_PRINTERSUFFIX:
				{
					dataType = TwainItemType.TW_STR255;
					break;
				}
			}

			return dataType;
		}	

		
		internal IntPtr ShiftPtr(Type cType, string fieldName)
		{
			// Finds a field inside the locked container by adding the marshalled offset of that
			// field to the base pointer, so _pContainer must be locked first.
			return (IntPtr)(_pContainer.ToInt64() + Marshal.OffsetOf(cType, fieldName).ToInt64());
		}
	}
}
