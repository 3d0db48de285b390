using System;
using System.Text;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The Layer class identifies an optional content group.
	/// </summary>
	public sealed class ImGearPDFLayer : ImGearPDFObject
	{
		/// <summary>
		/// The CPDOCG_GetUniqueId method returns the unique identifier
		/// of the optional content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Unique identifier of the optional content group</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_GetUniqueId")]
		private static extern int
		CPDOCG_GetUniqueId(IntPtr objPtr);
		/// <summary>
		/// The CPDOCG_HasUsageInfo method returns whether the optional
		/// content group has usage information.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>
		/// This method returns true if the optional content group has
		/// usage information. Otherwise, it returns false.
		/// </returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_HasUsageInfo")]
		private static extern bool 
		CPDOCG_HasUsageInfo(IntPtr objPtr);

		/// <summary>
		/// The CPDOCG_GetInitialState method returns the default visibility
		/// state of the optional content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>
		/// This method returns true if the optional content group is visible
		/// by default. It returns false if it is not visible by default.
		/// </returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_GetInitialState")]
		private static extern bool
		CPDOCG_GetInitialState(IntPtr objPtr);
		/// <summary>
		/// The CPDOCG_SetInitialState method sets whether the optional
		/// content group is visible by default.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="bState">(I) Visibility state</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_SetInitialState")]
		private static extern void
		CPDOCG_SetInitialState(IntPtr objPtr, 
			[MarshalAs (UnmanagedType.Bool)] bool bState);

		/// <summary>
		/// The CPDOCG_GetCurrentState method returns the visibility 
		/// state of the optional content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>
		/// This method returns true if the optional content group is visible.
		/// Otherwise, it returns false.
		/// </returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_GetCurrentState")]
		private static extern bool
		CPDOCG_GetCurrentState(IntPtr objPtr);
		/// <summary>
		/// The CPDOCG_SetCurrentState method sets whether the optional
		/// content group is visible.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="bState">(I) Visibility state</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_SetCurrentState")]
		private static extern void
		CPDOCG_SetCurrentState(IntPtr objPtr, 
			[MarshalAs (UnmanagedType.Bool)] bool bState);

		/// <summary>
		/// The CPDOCG_GetName method returns the name of the optional
		/// content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Name of the optional content group</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_GetName")]
		private static extern IntPtr
		CPDOCG_GetName(IntPtr objPtr);
		/// <summary>
		/// The CPDOCG_SetName method sets the name
		/// of the option content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="namePtr">(I) Name of optional content group</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_SetName")]
		private static extern void
		CPDOCG_SetName(IntPtr objPtr, IntPtr namePtr);

		/// <summary>
		/// The CPDOCG_Delete method deletes an optional content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param> 
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_Delete")]
		private static extern void
		CPDOCG_Delete(IntPtr objPtr);
		/// <summary>
		/// The CPDOCG_Create method creates a new optional content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="namePtr">(I) Name of the new optional content group</param>
		/// <returns>Handle to the new optional content group</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_Create")]
		private static extern IntPtr
		CPDOCG_Create(IntPtr objPtr, IntPtr namePtr);
		/// <summary>
		/// The CPDOCG_Remove method removes the first occurrence
		/// of optional the content group from an optional content set.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Handle to the removed optional content group</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_Remove")]
		private static extern IntPtr
		CPDOCG_Remove(IntPtr objPtr);

		/// <summary>
		/// The CPDOCG_GetIntent method gets the optional content group intent.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="buffers">(I/0) Atom buffer</param>
		/// <param name="bufferCnt">(I) Atom buffer count</param>
		/// <param name="returnCnt">(0) Returns atom count</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_GetIntent")]
		private static extern void
		CPDOCG_GetIntent(IntPtr objPtr, IntPtr[] buffers, int bufferCnt,
							ref int returnCnt);
		/// <summary>
		/// The CPDOCG_SetIntent method sets the intent of the optional content group.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="intent">(I) Atom buffer</param>
		/// <param name="cnt">(I) Atom buffer count</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_SetIntent")]
		private static extern void
		CPDOCG_SetIntent(IntPtr objPtr, IntPtr[] intent, int cnt);

		/// <summary>
		/// The CPDOCG_GetUsageInfo method gets the entry in the usage dictionary.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="keyPtr">(I) Key</param>
		/// <returns>Data corresponding to the key</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_GetUsageInfo")]
		private static extern IntPtr
		CPDOCG_GetUsageInfo(IntPtr objPtr, IntPtr keyPtr);
		/// <summary>
		/// The CPDOCG_SetUsageInfo method sets an entry in the usage dictionary.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="keyPtr">(I) Key</param>
		/// <param name="valPtr">(I) Data corresponding to the key</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCG_SetUsageInfo")]
		private static extern void
		CPDOCG_SetUsageInfo(IntPtr objPtr, IntPtr keyPtr, IntPtr valPtr);

		/// <summary>
		/// Constructs a new instance of ImGearPDFLayer from 
		/// its object handle C++ pointer.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		internal ImGearPDFLayer (IntPtr objPtr) 
		{
			// The wrapper adopts the native handle as is; a zero handle is not rejected here, so
			// callers that can receive zero check before constructing.
			objectPtr = objPtr;
		}

		/// <summary>
		/// Gets the unique identifier of the optional content group.
		/// </summary>
		public int UniqueId 
		{
			get 
			{
				// The initial value is only returned if the call completes, and any failure
				// rethrows, so it never leaks out as a real identifier.
				int uid = 0;
				try 
				{
					// Native failures surface as managed exceptions from the P/Invoke call; every
					// member in these classes funnels them through NativeExceptionManager so
					// callers see the toolkit's exception type.
					uid = CPDOCG_GetUniqueId(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return uid;
			}
		}

		/// <summary>
		/// Gets whether the optional content group has usage information.
		/// </summary>
		public bool HasUsageInfo 
		{
			get 
			{
				bool hasInfo = false;
				try 
				{
					hasInfo = CPDOCG_HasUsageInfo(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return hasInfo;
			}
		}

		/// <summary>
		/// Gets and sets the default visibility state of the optional content group.
		/// </summary>
		public bool InitialState
		{
			get 
			{
				bool state = false;
				try 
				{
					// InitialState is the stored default visibility, while CurrentState is the
					// live one; setting one does not change the other through this wrapper.
					state = CPDOCG_GetInitialState(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return state;
			}
			set 
			{
				try
				{
					CPDOCG_SetInitialState(objectPtr, value);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
			}
		}

		/// <summary>
		/// Gets and sets the visibility state of the optional content group.
		/// </summary>
		public bool CurrentState
		{
			get 
			{
				bool state = false;
				try 
				{
					// Reads the current visibility, which may differ from InitialState after
					// CurrentState has been set.
					state = CPDOCG_GetCurrentState(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return state;
			}
			set
			{
				try
				{
					CPDOCG_SetCurrentState(objectPtr, value);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
			}
		}

		/// <summary>
		/// Gets and sets the name of the optional content group.
		/// </summary>
		public string Name
		{
			get 
			{
				string name = null;
				try 
				{
					// The name comes back as a native atom handle; it is wrapped only long enough
					// to read the string and is then disposed.
					NativeAtom atom = new NativeAtom(CPDOCG_GetName(objectPtr));
					name = atom.GetString();
					// Dispose is skipped if GetString throws, because it is not in a finally
					// block.
					atom.Dispose();
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return name;
			}
			set
			{
				try
				{
					// The string is turned into a temporary native atom because the native setter
					// takes an atom handle, not a managed string.
					NativeAtom atom = new NativeAtom(value);
					CPDOCG_SetName(objectPtr, atom.objectPtr);
					// The atom is released after the call, so the native side must not keep the
					// handle past CPDOCG_SetName.
					atom.Dispose();
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
			}
		}

		/// <summary>
		/// Clean operations of optional content group.
		/// </summary>
		internal override void Destroy ()
		{
			// Destroy releases the native group itself; it is called by the base object's cleanup,
			// not by callers directly.
			CPDOCG_Delete(objectPtr);
		}

		/// <summary>
		/// Creates a layer. The created layer is appended at the end of the optional content set.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="name">(I) Name</param>
		/// <returns>The new layer, or null if it could not be created</returns>
		internal static ImGearPDFLayer Create(ImGearPDFObject objPtr, string name)
		{
			ImGearPDFLayer layer = null;
			// This atom is never disposed in Create, and Create has no try/catch, so native
			// exceptions pass through unwrapped.
			NativeAtom atom = new NativeAtom(name);

			IntPtr nativeObject = CPDOCG_Create(objPtr.objectPtr, atom.objectPtr);
			// A zero handle from the engine means creation failed, and the method returns null
			// instead of a wrapper around zero.
			if(nativeObject != IntPtr.Zero)
			{
				layer = new ImGearPDFLayer(nativeObject);
			}
			return layer;
		}

		/// <summary>
		/// Removes a layer.
		/// </summary>
		internal void Remove()
		{
			try
			{
				// The handle the native call returns is discarded; this wrapper keeps its own
				// handle after removal.
				CPDOCG_Remove(objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Gets the optional content group intent.
		/// </summary>
		/// <returns>An ImGearPDFAtom array with the intent</returns>
		public ImGearPDFAtom [] GetIntent()
		{
			ImGearPDFAtom [] atomArray = null;
			try
			{
				// First pass with a null buffer and size 0 only asks for the count of intent
				// atoms.
				IntPtr [] bufArr = null;

				int cnt = 0;
				// For example, if the group has 2 intents, cnt becomes 2 here and nothing is
				// copied.
				CPDOCG_GetIntent(this.objectPtr,bufArr, 0,ref cnt);
				if(cnt > 0)
				{
					// Second pass supplies a buffer of exactly cnt entries so the engine can fill
					// it.
					bufArr = new IntPtr[cnt];
					CPDOCG_GetIntent(this.objectPtr,bufArr, bufArr.Length,ref cnt);
					
					// The array is sized by cnt as updated by the second call, so the result holds
					// only what was actually written.
					atomArray = new ImGearPDFAtom[cnt];
					for(int i=0; i<cnt; i++)
					{
						atomArray[i] = new ImGearPDFAtom(bufArr[i]);
					}
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			// When the group has no intent, this returns null, not an empty array.
			return atomArray;
		}

		/// <summary>
		/// Sets the intent of the optional content group.
		/// </summary>
		/// <param name="intent">An ImGearPDFAtom array with the intent</param>
		public void SetIntent(ImGearPDFAtom [] intent)
		{
			try
			{
				// A null array is ignored, so the intent is left unchanged; an empty array still
				// reaches the engine with count 0.
				if(intent != null)
				{
					IntPtr[] ptrArr = new IntPtr[intent.Length];
					for(int i=0; i<intent.Length; i++)
					{
						// Each element must be non-null, otherwise reading objectPtr throws before
						// the native call.
						ptrArr[i] = intent[i].objectPtr;
					}
					CPDOCG_SetIntent(this.objectPtr,ptrArr, ptrArr.Length);
				}
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}

		/// <summary>
		/// Gets the entry in the usage dictionary.
		/// </summary>
		/// <param name="key">The key to select the object to get</param>
		/// <returns>A BasObject with the resulting object</returns>
		public ImGearPDFBasObj GetUsageInfo(ImGearPDFAtom key)
		{
			ImGearPDFBasObj val = null;
			try
			{
				// The key must not be null; its handle is read before the native call.
				val = ImGearPDFBasObj.Create(CPDOCG_GetUsageInfo(this.objectPtr, key.objectPtr));
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return val;
		}

		/// <summary>
		/// Sets an entry in the usage dictionary.
		/// </summary>
		/// <param name="key">The key to select the object to set</param>
		/// <param name="value">A BasObject with the value to set</param>
		public void SetUsageInfo(ImGearPDFAtom key, ImGearPDFBasObj value)
		{
			try
			{
				// Both key and value must be non-null, since their handles are read before the
				// call.
				CPDOCG_SetUsageInfo(this.objectPtr,key.objectPtr,value.objectPtr);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
		}
	}
}
