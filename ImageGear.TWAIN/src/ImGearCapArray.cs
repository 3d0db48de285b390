namespace ImageGear.TWAIN {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Core;
	
	/// <summary>
	/// A TWAIN data source capability container of TWON_ARRAY type.
	/// </summary>
	/// <threadsafety instance="false"/>
	public class ImGearCapArray : ImGearCap {
		/// <summary>
		/// The TW_ARRAY capability container structure type.
		/// </summary>
		/// <remarks>
		/// You can use this member when using <b>Marshal.OffsetOf</b> method
		/// to determine offsets of your capability structure fields.
		/// <para>
		/// Only usefull for derived classes that may add their own backend
		/// fields into capability container.
		/// </para>
		/// </remarks>
		[Obsolete("m_ContainerType is an internal property which will be removed from the public API in a future release.")]
		protected Type m_ContainerType = typeof(TW_ARRAY);

		/// <summary>
		/// Constructs a new instance of the <b>ImGearCapArray</b> class.
		/// </summary>
		/// <param name="capabilityId">The ID of the capability object.</param>
		public ImGearCapArray(ImGearCapabilities capabilityId) : base() {
			// The container type must be set before ID, because assigning ID allocates the
			// container through Init(IGItemType).
			Init();
			ID = capabilityId;
		}

		/// <summary>
		/// This wraps a container that arrived from the driver; Init throws if its container type
		/// is not TWON_ARRAY.
		/// </summary>
		internal ImGearCapArray(TW_CAPABILITY c) : base() {
			Init( c );
		}

		/// <summary>
		/// Constructs a new instance of the <b>ImGearCapArray</b> class.
		/// </summary>
		/// <remarks>
		/// Use this constructor for derived classes.
		/// </remarks>
		[Obsolete("ImGearCapArray is an internal constructor which will be removed from the public API in a future release.")]
		protected ImGearCapArray() : base() {
		}


		/// <summary>
		/// Gets or sets the item at a specified index.
		/// </summary>
		/// <param name="index">A zero-based index of the item to retrieve or set.</param>
		/// <returns>The item at the specified index.</returns>
		/// <exception cref="ImGearException">
		/// The <paramref name="index"/> is out of range.
		/// </exception>
		/// <threadsafety static="true" instance="false"/>
		public object this[int index] {
			get { return GetValue(index); }
			set { SetValue(index, value); }
		}

		/// <summary>
		/// Gets the number of elements actually contained in the <b>ImGearCapArray</b>.
		/// </summary>
		public int Count {
			get { return ArraySize; }
		}

		/// <summary>
		/// Adds an object to the end of the <b>ImGearCapArray</b>.
		/// </summary>
		/// <param name="value">
		/// The value to be added to the end of the <b>ImGearCapArray</b>.
		/// </param>
		/// <threadsafety static="true" instance="false"/>
		public void Add(object value) {
			AddValue(value);
		}

		/// <summary>
		/// Removes all elements from the <b>ImGearCapArray</b>.
		/// </summary>
		/// <threadsafety static="true" instance="false"/>
		public void Clear() {
			// Clear rebuilds the container from the item type of the current ID rather than
			// truncating it, so memory shrinks back to the bare header.
			Init( ImGearCap.GetItemType( ID ) );
		}

		/// <summary>
		/// Gets or sets the capability item type.
		/// </summary>
		/// <value>One of the <see cref="IGItemType"/> values.</value>
		/// <threadsafety static="true" instance="false"/>
		internal override IGItemType ItemType {
			// The item type is stored as a 16-bit field inside the unmanaged header, so reading it
			// needs a locked container.
			get {
				IntPtr p = GetContainerFieldPtr(m_ContainerType, "ItemType");
				return (IGItemType)Marshal.ReadInt16(p);
			}
			set {
				IntPtr p = GetContainerFieldPtr(m_ContainerType, "ItemType");
				Marshal.WriteInt16(p, Convert.ToInt16(value));
			}
		}

		/// <summary>
		/// Initializes a new Capability object.
		/// </summary>
		[Obsolete("Init is an internal method which will be removed from the public API in a future release.")]
		protected override void Init() {
			cap.ConType = (ushort)TW_CONTAINER_TYPE.TWON_ARRAY;
		}

		/// <summary>
		/// Drops any previous container and allocates a fresh header-only one, so every item is
		/// lost and the count goes back to zero.
		/// </summary>
		internal override void Init(IGItemType identifier) {
			// Free old container
			if ( m_Data != IntPtr.Zero ) {
				// The unlock comes before the free, and m_Data is cleared so no later access goes
				// through the freed block.
				GlobalUnlock( cap.hContainer );
				m_Data = IntPtr.Zero;
				Marshal.FreeHGlobal( cap.hContainer );
				cap.hContainer = IntPtr.Zero;
			}

			// Allocate new one
			cap.hContainer = Marshal.AllocHGlobal( Marshal.SizeOf(m_ContainerType) );
			m_Data = GlobalLock(cap.hContainer);
			if (m_Data == IntPtr.Zero) {
				ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_CANTLOCK, "Cannot lock capability container." );
			}

			// The header fields are written only after the lock succeeds, because both setters go
			// through m_Data.
			ItemType = identifier;
			ArraySize = 0;
		}

		#region Capability container support stuff

		/// <summary>
		/// Gets or sets the capability container array size.
		/// </summary>
		[Obsolete("ArraySize is an internal property which will be removed from the public API in a future release.")]
		protected int ArraySize {
			get {
				IntPtr p = GetContainerFieldPtr(m_ContainerType, "NumItems");
				return Marshal.ReadInt32(p);
			}
			set {
				IntPtr p = GetContainerFieldPtr(m_ContainerType, "NumItems");
				Marshal.WriteInt32(p, value);
			}
		}

		/// <summary>
		/// Gets an item from container.
		/// </summary>
		/// <param name="index">An index of an element in capability container array.</param>
		/// <returns>The value of an appropriate type.</returns>
		[Obsolete("GetValue is an internal method which will be removed from the public API in a future release.")]
		protected object GetValue(int index) {
			return GetItem(GetItemPtr(index));
		}

		/// <summary>
		/// Sets an item.
		/// </summary>
		/// <param name="index">An index of an element in capability container array.</param>
		/// <param name="value">The value of an appropriate type.</param>
		[Obsolete("SetValue is an internal method which will be removed from the public API in a future release.")]
		protected void SetValue(int index, object value) {
			SetItem(GetItemPtr(index), value);
		}

		/// <summary>
		/// Adds an item at the end of an array.
		/// </summary>
		/// <param name="value">The value of an appropriate type.</param>
		[Obsolete("AddValue is an internal method which will be removed from the public API in a future release.")]
		protected void AddValue(object value) {
			int size = ArraySize + 1;
			int itemSize = GetItemSize(ItemType);

			GlobalUnlock(cap.hContainer);
			m_Data = IntPtr.Zero;

			// The header size is counted in full even though the item list starts inside it. For
			// example, a UINT16 list growing to 3 items asks for the header size plus 6 bytes.
			int containerSize = Marshal.SizeOf(m_ContainerType) + itemSize * size;
			// ReAllocHGlobal may move the block, so the handle is replaced and the lock is taken
			// again; m_Data must not be used between the unlock and the new lock.
			IntPtr h = Marshal.ReAllocHGlobal(cap.hContainer, (IntPtr)containerSize);
			cap.hContainer = h;
			m_Data = GlobalLock(cap.hContainer);
			if (m_Data == IntPtr.Zero) {
				ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_CANTLOCK, "Cannot lock capability container." );
			}
			// The count is raised before the write because GetItemPtr rejects any index at or
			// beyond ArraySize.
			ArraySize = size;
			SetItem(GetItemPtr(ArraySize - 1), value);
		}


		private IntPtr GetItemPtr(int index) {
			// Both bounds are checked before the pointer arithmetic.
			if (index < 0 || index >= ArraySize) {
				ImGearException.ThrowError( ImGearErrorCodes.IG_ERROR_BADINDEX );
			}
			// The item address is the ItemList offset plus index times item size, done in 64 bits.
			// For example, index 2 of FIX32 items (4 bytes each) lands 8 bytes past ItemList.
			return (IntPtr)(GetContainerFieldPtr(m_ContainerType, "ItemList").ToInt64() + ((long)GetItemSize(ItemType) * index));
		}
		
		#endregion
	}
}
