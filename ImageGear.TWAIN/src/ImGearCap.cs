/*
 * Wraps a TWAIN capability record and the unmanaged container it points to, and converts items
 * between managed values and the container's native layout. A derived class chooses the container
 * type in Init() and allocates or adopts the memory block in Init(IGItemType) or
 * Init(TW_CAPABILITY). From then on, m_Data holds the locked pointer, and field access goes
 * through GetContainerFieldPtr. GetItemType picks an item type from the capability ID, and
 * GetItemSize gives that item's byte width, which depends on the container type. GetItem and
 * SetItem read and write one item at a given address. Dispose unlocks and frees the block.
 */
namespace ImageGear.TWAIN {
	using System;
	using System.Runtime.InteropServices;
	using System.Text;
	using ImageGear.Core;

	/// <summary>
	/// A TWAIN data source capability container.
	/// </summary>
	/// <threadsafety instance="false"/>
	public abstract class ImGearCap : IDisposable {
		/// <summary>
		/// Locks a global memory object and returns a pointer to the first byte of the object's memory block.
		/// </summary>
		[DllImport("kernel32.dll")]
		[Obsolete("GlobalLock is an internal method which will be removed from the public API in a future release.")]
		protected static extern IntPtr GlobalLock(IntPtr movAddress);
		/// <summary>
		/// Decrements the lock count associated with a memory object that was allocated with GMEM_MOVEABLE.
		/// </summary>
		[DllImport("kernel32.dll")]
		[Obsolete("GlobalUnlock is an internal method which will be removed from the public API in a future release.")]
		protected static extern bool GlobalUnlock(IntPtr movAddress);

		/// <summary>
		/// Flag to determine if the instance is disposed.
		/// </summary>
		private bool m_disposed;
		
		/// <summary>
		/// The capability item type required when initializing the container.
		/// </summary>
		internal abstract IGItemType ItemType {
			get; set;
		}

		/// <summary>
		/// Initializes a new Capability object.
		/// </summary>
		[Obsolete("Init is an internal method which will be removed from the public API in a future release.")]
		protected abstract void Init();

		/// <summary>
		/// Allocates a new capability container for the specified item type.
		/// </summary>
		internal abstract void Init(IGItemType identifier);

		/// <summary>
		/// The TWAIN capability structure.
		/// </summary>
		internal TW_CAPABILITY cap = new TW_CAPABILITY();

		/// <summary>
		/// The locked capability container pointer.
		/// </summary>
		[Obsolete("m_Data is an internal property which will be removed from the public API in a future release.")]
		protected IntPtr m_Data = IntPtr.Zero;

		/// <summary>
		/// Constructs a new instance of the <b>ImGearCap</b> class.
		/// </summary>
		public ImGearCap() {
			// Until a derived Init() runs, the capability has ID 0, a DONTCARE container type and
			// no memory block.
			cap.Cap = 0;
			cap.ConType = (ushort)TW_CONTAINER_TYPE.TWON_DONTCARE16;
			cap.hContainer = IntPtr.Zero;  
		}

		/// <exclude />
		~ImGearCap() {
			// The finalizer and Dispose() share one freeing path, so an undisposed instance still
			// releases its container block when collected.
			Dispose( false );
		}

		/// <summary>
		/// Releases the unmanaged resources used by the <b>ImGearCap</b> and optionally releases the managed resources.
		/// </summary>
		/// <threadsafety static="true" instance="false"/>
		public void Dispose() {
			Dispose( true );
			GC.SuppressFinalize( this );
		}

		/// <summary>
		/// The disposing flag does not change what is done, because the only resource held here is
		/// the unmanaged block. Zeroing hContainer and setting m_disposed mean that a second call
		/// frees nothing.
		/// </summary>
		private void Dispose( bool disposing ) {
			if ( !m_disposed ) {
				if ( cap.hContainer != IntPtr.Zero ) {
					// The block is unlocked before it is freed, and each lock comes from one of
					// the Init overloads or a reallocation.
					GlobalUnlock( cap.hContainer );
					Marshal.FreeHGlobal( cap.hContainer );
					cap.hContainer = IntPtr.Zero;
				}
			}
			m_disposed = true;
		}

		/// <summary>
		/// Gets or sets the ID of the capability that the current instance holds.
		/// </summary>
		/// <remarks>
		/// You can safely reinitialize the instance using another capability Id.
		/// But note that a temper capability value will be destroyed in outcome.
		/// </remarks>
		/// <threadsafety static="true" instance="false"/>
		public ImGearCapabilities ID {
			get { return (ImGearCapabilities)cap.Cap; }
			set {
				cap.Cap = (ushort)value;
				// The virtual Init(IGItemType) throws away the current block and allocates an
				// empty container for the new ID's item type, so any earlier items are lost.
				Init( GetItemType( value ) );
			}
		}

		/// <summary>
		/// Returns a <see cref="ContainerType"/> enumeration type of the current container.
		/// </summary>
		/// <value>Returns a value of the <see cref="ContainerType"/> enumeration type.</value>
		/// <threadsafety static="true" instance="false"/>
		public ImGearContainerType ContainerType {
			// This is whatever the derived Init() stored in cap.ConType, or DONTCARE before that.
			get { return (ImGearContainerType)cap.ConType; } 
		}

		/// <summary>
		/// Adopts a capability record received from elsewhere. From here on, this instance owns
		/// c.hContainer, unlocks and frees it on Dispose, and works on it through m_Data.
		/// </summary>
		internal void Init(TW_CAPABILITY c) {
			// Init() must run first, because it stores the subclass's container type, and the
			// check below compares against that type. For example, an array wrapper given a
			// ONEVALUE record fails here.
			Init();

			// Check if cap container type is compatible
			if (cap.ConType != c.ConType) {
				ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_BADVALUE, "Invalid container type." );
			}

			cap = c;
			// The adopted block must be lockable. If the lock returns zero, the method reports
			// IG_ERROR_CANTLOCK and m_Data stays zero.
			m_Data = GlobalLock(cap.hContainer);
			if (m_Data == IntPtr.Zero) {
				ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_CANTLOCK, "Cannot lock capability container." );
			}
		}

		/// <summary>
		/// Returns how many bytes one item takes in the current container. Because the result
		/// depends on ContainerType, it is only meaningful after Init() has set the container type.
		/// </summary>
		internal int GetItemSize(IGItemType t) {
			int size = 0;

			// More general types
			switch ( t ) {
				case IGItemType.INT8 :
					// In ONEVALUE and RANGE containers, items narrower than 32 bits take a full
					// uint slot. For example, INT16 gives 4 bytes in a ONEVALUE container but 2
					// bytes in an ARRAY container.
					if ( ContainerType == ImGearContainerType.ONEVALUE ||
						 ContainerType == ImGearContainerType.RANGE )
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(byte));
					break;
				case IGItemType.INT16 :
					if ( ContainerType == ImGearContainerType.ONEVALUE ||
						 ContainerType == ImGearContainerType.RANGE )
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(short));
					break;
				// INT32 and UINT32 are already 4 bytes wide, so the container type makes no
				// difference for them.
				case IGItemType.INT32 :
					size = Marshal.SizeOf(typeof(int));
					break;
				case IGItemType.UINT8 :
					if ( ContainerType == ImGearContainerType.ONEVALUE || 
						 ContainerType == ImGearContainerType.RANGE )
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(byte));
					break;
				case IGItemType.UINT16 :
					if ( ContainerType == ImGearContainerType.ONEVALUE ||
						 ContainerType == ImGearContainerType.RANGE )
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(ushort));
					break;
				case IGItemType.UINT32 :
					size = Marshal.SizeOf(typeof(uint));
					break;
				case IGItemType.BOOL :
					if ( ContainerType == ImGearContainerType.ONEVALUE ||
						 ContainerType == ImGearContainerType.RANGE )
						size = Marshal.SizeOf(typeof(uint));
					else
						size = Marshal.SizeOf(typeof(ushort));
					break;
				case IGItemType.FIX32 :
					size = Marshal.SizeOf(typeof(TW_FIX32));
					break;
				case IGItemType.FRAME :
					size = Marshal.SizeOf(typeof(TW_FRAME));
					break;
				case IGItemType.STR32 :
					// Each string size covers one byte more than the longest text that SetItem
					// copies, because SetItem keeps the last counted byte for a terminating zero.
					size = 34;
					break;
				case IGItemType.STR64 :
					size = 66;
					break;
				case IGItemType.STR128 :
					size = 130;
					break;
				case IGItemType.STR255 :
					size = 256;
					break;
				case IGItemType.STR1024 :
					size = 1026;
					break;
				case IGItemType.UNI512 :
					size = 1026;
					break;
				default:
					// An unrecognised item type is reported as IG_ERROR_BADVALUE.
					ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_BADVALUE, "Invalid capability type." );
					break;
			}

			return size;
		}
		

		#region Capability container support stuff

		/// <summary>
		/// Returns an item from the memory pointer, taking into account the item type.
		/// </summary>
		/// <param name="pvData">Capability container item pointer.</param>
		/// <returns>The value of an appropriate type.</returns>
		[Obsolete("GetItem is an internal method which will be removed from the public API in a future release.")]
		protected object GetItem(IntPtr pvData) {
			// Signed and unsigned integers come back boxed as Int64, BOOL as bool, FIX32 as
			// double, FRAME as ImGearDoubleRectangle, and every string type as string.
			object value = null;

			// ItemType is read from the container itself, so m_Data must already point at a locked
			// block.
			switch (ItemType) {
				case IGItemType.INT8 :
					value = (Int64)Marshal.ReadByte(pvData);
					break;
				case IGItemType.INT16 :
					value = (Int64)Marshal.ReadInt16(pvData);
					break;
				case IGItemType.INT32 :
					value = (Int64)Marshal.ReadInt32(pvData);
					break;
				case IGItemType.UINT8 :
					value = (Int64)Marshal.ReadByte(pvData);
					break;
				case IGItemType.UINT16 :
					// The cast to UInt16 before widening keeps the value unsigned. For example,
					// the bits 0xFFFF give 65535 rather than -1.
					value = (Int64)(UInt16)Marshal.ReadInt16(pvData);
					break;
				case IGItemType.UINT32 :
					// In the same way, the bits 0xFFFFFFFF are read back as 4294967295 rather than
					// -1.
					value = (Int64)(UInt32)Marshal.ReadInt32(pvData);
					break;
				case IGItemType.BOOL :
					// Only the first 16 bits are read, and any nonzero value becomes true.
					value = Convert.ToBoolean(Marshal.ReadInt16(pvData));
					break;
				case IGItemType.FIX32 :
					TW_FIX32 t_fix32 = (TW_FIX32)Marshal.PtrToStructure(pvData, typeof(TW_FIX32));
					value = t_fix32.ToDouble();
					break;
				case IGItemType.FRAME :
					ImGearDoubleRectangle frame = new ImGearDoubleRectangle();
					TW_FRAME f = (TW_FRAME)Marshal.PtrToStructure(pvData, typeof(TW_FRAME));
					frame.Left = f.Left.ToDouble();
					frame.Top = f.Top.ToDouble();
					frame.Right = f.Right.ToDouble();
					frame.Bottom = f.Bottom.ToDouble();
					value = frame;
					break;
				case IGItemType.STR32 :
				case IGItemType.STR64 :
				case IGItemType.STR128 :
				case IGItemType.STR255 :
				case IGItemType.STR1024 :
				case IGItemType.UNI512 :
					// Every string type is read as ANSI text up to the first zero byte.
					value = Marshal.PtrToStringAnsi(pvData);
					break;
				default :
					ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_BADVALUE, "Invalid capability type." );
					break;
			}

			return value;
		}

		/// <summary>
		/// Writes an item to the memory pointer, taking into account the item type.
		/// </summary>
		/// <param name="pvData">Capability container item pointer.</param>
		/// <param name="value">The value of an appropriate type.</param>
		[Obsolete("SetItem is an internal method which will be removed from the public API in a future release.")]
		protected void SetItem(IntPtr pvData, object value) {
			// The value is converted to the container's current item type, and Convert raises its
			// usual exceptions when the value cannot be converted or falls outside the target
			// type's range.
			switch (ItemType) {
				case IGItemType.INT8 :
					// Convert throws OverflowException for values outside the target type's range,
					// so an unsigned value above Int32.MaxValue fails for UINT32.
					Marshal.WriteByte(pvData, Convert.ToByte(value));
					break;
				case IGItemType.INT16 :
					Marshal.WriteInt16(pvData, Convert.ToInt16(value));
					break;
				case IGItemType.INT32 :
					Marshal.WriteInt32(pvData, Convert.ToInt32(value));
					break;
				case IGItemType.UINT8 :
					Marshal.WriteByte(pvData, Convert.ToByte(value));
					break;
				case IGItemType.UINT16 :
					// ToUInt16 checks the range, and the unchecked cast then keeps the bit
					// pattern. For example, 65535 is stored as the 16-bit value 0xFFFF.
					Marshal.WriteInt16(pvData, unchecked((short)Convert.ToUInt16(value)));
					break;
				case IGItemType.UINT32 :
					Marshal.WriteInt32(pvData, Convert.ToInt32(value));
					break;
				case IGItemType.BOOL :
					// Convert.ToInt16 turns true into 1 and false into 0, so BOOL items are
					// written as 16-bit integers.
					Marshal.WriteInt16(pvData, Convert.ToInt16(value));
					break;
				case IGItemType.FIX32 :
					TW_FIX32 t_fix32 = new TW_FIX32();
					// FromDouble rounds to the nearest 1/65536, so a value written and then read
					// back can differ slightly from the original.
					t_fix32.FromDouble( Convert.ToDouble( value ) );
					Marshal.StructureToPtr(t_fix32, pvData, true);
					break;
				case IGItemType.FRAME :
					TW_FRAME f = new TW_FRAME();
					// For FRAME items, the value must be an ImGearDoubleRectangle, or the cast
					// throws InvalidCastException.
					ImGearDoubleRectangle frame = (ImGearDoubleRectangle)value;
					f.Left.FromDouble(frame.Left);
					f.Top.FromDouble(frame.Top);
					f.Right.FromDouble(frame.Right);
					f.Bottom.FromDouble(frame.Bottom);
					Marshal.StructureToPtr(f, pvData, true);
					break;
				case IGItemType.STR32 :
				case IGItemType.STR64 :
				case IGItemType.STR128 :
				case IGItemType.STR255 :
				case IGItemType.STR1024 :
				case IGItemType.UNI512 :
					string str = Convert.ToString(value);
					// The text is encoded with the system default ANSI code page, which is the
					// same encoding GetItem uses to read it back.
					byte[] temp = Encoding.Default.GetBytes(str);
					// The copy is cut short so that a terminator still fits. For STR32,
					// GetItemSize gives 34, so at most 33 bytes are copied and the zero byte goes
					// at offset 33 or earlier.
					int length = Math.Min(temp.Length, GetItemSize(ItemType) - 1);
					Marshal.Copy(temp, 0, pvData, length);
					// The terminating zero is written right after the copied bytes, so shorter
					// text ends correctly even if the slot held longer text before.
					Marshal.WriteByte(pvData, length, 0);
					break;
				default :
					ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_BADVALUE, "Invalid value type." );
					break;
			}
		}

		/// <summary>
		/// Maps a capability ID to the item type used when a fresh container is allocated for it.
		/// The ID setter and array clearing depend on this mapping.
		/// </summary>
		internal static IGItemType GetItemType( ImGearCapabilities capId ) {
			// A capability ID that no case below lists falls back to INT8.
			IGItemType result = IGItemType.INT8;
			switch( capId ) {
				case ImGearCapabilities.CAP_XFERCOUNT :
				case ImGearCapabilities.CAP_BATTERYPERCENTAGE :
				case ImGearCapabilities.ICAP_ZOOMFACTOR :
				case ImGearCapabilities.ICAP_JPEGQUALITY :
				case ImGearCapabilities.ICAP_COMPRESSION :
				case ImGearCapabilities.ICAP_PIXELTYPE :
				case ImGearCapabilities.ICAP_UNITS :
				case ImGearCapabilities.ICAP_XFERMECH :
					result = IGItemType.INT16;
					break;
				case ImGearCapabilities.CAP_ALARMVOLUME :
				case ImGearCapabilities.CAP_AUTOMATICCAPTURE :
				case ImGearCapabilities.CAP_TIMEBEFOREFIRSTCAPTURE :
				case ImGearCapabilities.CAP_TIMEBETWEENCAPTURES :
				case ImGearCapabilities.CAP_BATTERYMINUTES :
					result = IGItemType.INT32;
					break;
				case ImGearCapabilities.ICAP_CUSTHALFTONE :
					result = IGItemType.UINT8;
					break;

				case ImGearCapabilities.CAP_SUPPORTEDCAPS :
				case ImGearCapabilities.CAP_EXTENDEDCAPS :
				case ImGearCapabilities.CAP_DUPLEX :
				case ImGearCapabilities.CAP_JOBCONTROL :
				case ImGearCapabilities.CAP_ALARMS :
				case ImGearCapabilities.CAP_CLEARBUFFERS :
				case ImGearCapabilities.CAP_POWERSUPPLY :
				case ImGearCapabilities.CAP_DEVICEEVENT :
				case ImGearCapabilities.CAP_PRINTER :
				case ImGearCapabilities.CAP_PRINTERMODE :
				case ImGearCapabilities.CAP_LANGUAGE :
				case ImGearCapabilities.CAP_FEEDERALIGNMENT :
				case ImGearCapabilities.CAP_FEEDERORDER :
				case ImGearCapabilities.ICAP_FILTER :
				case ImGearCapabilities.ICAP_IMAGEFILEFORMAT :
				case ImGearCapabilities.ICAP_LIGHTSOURCE :
				case ImGearCapabilities.ICAP_ORIENTATION :
				case ImGearCapabilities.ICAP_MAXFRAMES :
				case ImGearCapabilities.ICAP_BITORDER :
				case ImGearCapabilities.ICAP_CCITTKFACTOR :
				case ImGearCapabilities.ICAP_LIGHTPATH :
				case ImGearCapabilities.ICAP_PIXELFLAVOR :
				case ImGearCapabilities.ICAP_PLANARCHUNKY :
				case ImGearCapabilities.ICAP_SUPPORTEDSIZES :
				case ImGearCapabilities.ICAP_BITORDERCODES :
				case ImGearCapabilities.ICAP_PIXELFLAVORCODES :
				case ImGearCapabilities.ICAP_JPEGPIXELTYPE :
				case ImGearCapabilities.ICAP_TIMEFILL :
				case ImGearCapabilities.ICAP_BITDEPTH :
				case ImGearCapabilities.ICAP_BITDEPTHREDUCTION :
				case ImGearCapabilities.ICAP_FLIPROTATION :
				case ImGearCapabilities.ICAP_SUPPORTEDBARCODETYPES :
				case ImGearCapabilities.ICAP_BARCODESEARCHPRIORITIES :
				case ImGearCapabilities.ICAP_BARCODESEARCHMODE :
				case ImGearCapabilities.ICAP_SUPPORTEDPATCHCODETYPES :
				case ImGearCapabilities.ICAP_PATCHCODESEARCHPRIORITIES :
				case ImGearCapabilities.ICAP_PATCHCODESEARCHMODE :
				case ImGearCapabilities.ICAP_FLASHUSED2 :
				case ImGearCapabilities.ICAP_IMAGEFILTER :
				case ImGearCapabilities.ICAP_NOISEFILTER :
				case ImGearCapabilities.ICAP_OVERSCAN :
				case ImGearCapabilities.ACAP_AUDIOFILEFORMAT :
				case ImGearCapabilities.ACAP_XFERMECH :
					result = IGItemType.UINT16;
					break;
				case ImGearCapabilities.CAP_ENDORSER :
				case ImGearCapabilities.CAP_MAXBATCHBUFFERS :
				case ImGearCapabilities.CAP_PRINTERINDEX :
				case ImGearCapabilities.ICAP_IMAGEDATASET :

				case ImGearCapabilities.ICAP_BARCODEMAXSEARCHPRIORITIES :
				case ImGearCapabilities.ICAP_BARCODEMAXRETRIES :
				case ImGearCapabilities.ICAP_BARCODETIMEOUT :
				case ImGearCapabilities.ICAP_PATCHCODEMAXSEARCHPRIORITIES :
				case ImGearCapabilities.ICAP_PATCHCODEMAXRETRIES :
				case ImGearCapabilities.ICAP_PATCHCODETIMEOUT :
					result = IGItemType.UINT32;
					break;
				case ImGearCapabilities.CAP_FEEDERENABLED :
				case ImGearCapabilities.CAP_FEEDERLOADED :
				case ImGearCapabilities.CAP_AUTOFEED :
				case ImGearCapabilities.CAP_CLEARPAGE :
				case ImGearCapabilities.CAP_FEEDPAGE :
				case ImGearCapabilities.CAP_REWINDPAGE :
				case ImGearCapabilities.CAP_INDICATORS :
				case ImGearCapabilities.CAP_PAPERDETECTABLE :
				case ImGearCapabilities.CAP_UICONTROLLABLE :
				case ImGearCapabilities.CAP_DEVICEONLINE :
				case ImGearCapabilities.CAP_AUTOSCAN :
				case ImGearCapabilities.CAP_THUMBNAILSENABLED :
				case ImGearCapabilities.CAP_DUPLEXENABLED :
				case ImGearCapabilities.CAP_ENABLEDSUIONLY :
				case ImGearCapabilities.CAP_CUSTOMDSDATA :			
				case ImGearCapabilities.CAP_CAMERAPREVIEWUI :
				case ImGearCapabilities.CAP_PRINTERENABLED :

				case ImGearCapabilities.ICAP_AUTOBRIGHT :
				case ImGearCapabilities.ICAP_FLASHUSED :
				case ImGearCapabilities.ICAP_LAMPSTATE :
				case ImGearCapabilities.ICAP_TILES :
				case ImGearCapabilities.ICAP_UNDEFINEDIMAGESIZE :
				case ImGearCapabilities.ICAP_EXTIMAGEINFO :
				case ImGearCapabilities.ICAP_BARCODEDETECTIONENABLED :
				case ImGearCapabilities.ICAP_PATCHCODEDETECTIONENABLED				:
				case ImGearCapabilities.ICAP_AUTOMATICBORDERDETECTION :
				case ImGearCapabilities.ICAP_AUTOMATICDESKEW :
				case ImGearCapabilities.ICAP_AUTOMATICROTATE :
					result = IGItemType.BOOL;
					break;
				case ImGearCapabilities.ICAP_BRIGHTNESS :
				case ImGearCapabilities.ICAP_CONTRAST :
				case ImGearCapabilities.ICAP_EXPOSURETIME :
				case ImGearCapabilities.ICAP_GAMMA :
				case ImGearCapabilities.ICAP_HIGHLIGHT :
				case ImGearCapabilities.ICAP_PHYSICALWIDTH :
				case ImGearCapabilities.ICAP_PHYSICALHEIGHT :
				case ImGearCapabilities.ICAP_SHADOW :
				case ImGearCapabilities.ICAP_XNATIVERESOLUTION :
				case ImGearCapabilities.ICAP_YNATIVERESOLUTION :
				case ImGearCapabilities.ICAP_XRESOLUTION :
				case ImGearCapabilities.ICAP_YRESOLUTION :
				case ImGearCapabilities.ICAP_ROTATION :
				case ImGearCapabilities.ICAP_THRESHOLD :
				case ImGearCapabilities.ICAP_XSCALING :
				case ImGearCapabilities.ICAP_YSCALING :
				case ImGearCapabilities.ICAP_MINIMUMHEIGHT :
				case ImGearCapabilities.ICAP_MINIMUMWIDTH :
					result = IGItemType.FIX32;
					break;
				case ImGearCapabilities.ICAP_FRAMES :
					result = IGItemType.FRAME;
					break;
				case ImGearCapabilities.CAP_TIMEDATE :
				case ImGearCapabilities.CAP_DEVICETIMEDATE :
				case ImGearCapabilities.ICAP_HALFTONES :
					result = IGItemType.STR32;
					break;
				case ImGearCapabilities.CAP_CAPTION :
				case ImGearCapabilities.CAP_PRINTERSTRING :
				case ImGearCapabilities.CAP_PRINTERSUFFIX :
				case ImGearCapabilities.CAP_SERIALNUMBER :
					result = IGItemType.STR255;
					break;
				case ImGearCapabilities.CAP_AUTHOR :
					result = IGItemType.STR128;
					break;
			}
			return result;
		}

		/// <summary>
		/// Gets a ContainerType structure field pointer.
		/// </summary>
		/// <param name="containerType">Container type.</param>
		/// <param name="fieldName">Field name.</param>
		/// <returns>Field pointer.</returns>
		[Obsolete("GetContainerFieldPtr is an internal method which will be removed from the public API in a future release.")]
		protected IntPtr GetContainerFieldPtr(Type containerType, string fieldName) {
			// Adds the field's marshalled offset to the locked block's address. The pointer is
			// only usable while m_Data holds a current lock, that is, after Init and until the
			// next reallocation or Dispose.
			return (IntPtr)(m_Data.ToInt64() + Marshal.OffsetOf(containerType, fieldName).ToInt64());
		}
		#endregion
	}
}
