using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The Dictionary class identifies a optional content membership
	/// dictionary.
	/// </summary>
	public sealed class ImGearPDFDictionary : ImGearPDFObject
	{
		/// <summary>
		/// The CPDOCMD_GetUniqueId method returns the unique identifier
		/// of the optional content membership dictionary.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Unique identifier of the optional content membership dictionary</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_GetUniqueId")]
		private static extern int
		CPDOCMD_GetUniqueId(IntPtr objPtr);

		/// <summary>
		/// The CPDOCMD_GetOCGsCount method returns the total count of optional
		/// content groups that other optional content groups depend on.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Number of optional content groups</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_GetOCGsCount")]
		private static extern int
		CPDOCMD_GetOCGsCount(IntPtr objPtr);
		/// <summary>
		/// The CPDOCMD_GetVisPolicy method returns the decision method for multiple
		/// optional content groups that other optional content groups depend on.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>The decision method</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_GetVisPolicy")]
		private static extern int
		CPDOCMD_GetVisPolicy(IntPtr objPtr);

		/// <summary>
		/// The CPDOCMD_GetCosObj method returns the BasObject of this Dictionary
		/// object. BasObject's underlying structure is a PDFDictionary.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <returns>Handle to the base object</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_GetCosObj")]
		private static extern IntPtr
		CPDOCMD_GetCosObj(IntPtr objPtr);
		/// <summary>
		/// The CPDOCMD_Delete method deletes an optional content membership
	    /// dictionary.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_Delete")]
		private static extern void
		CPDOCMD_Delete(IntPtr objPtr);
		/// <summary>
		/// The CPDOCMD_Create method creates an optional content membership
		/// dictionary. If it is given multiple optional content groups, they
		/// are combined using logical operators.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="groupArr">(I) Array of optional content group objects</param>
		/// <param name="groupArrCnt">(I) Number of groups in groupArr</param>
		/// <param name="vp">(I) How to combine the optional content groups</param>
		/// <returns>Optional content membership dictionary</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_Create")]
		private static extern IntPtr
		CPDOCMD_Create(IntPtr objPtr,
			[MarshalAs(UnmanagedType.LPArray)]IntPtr[] groupArr,
			int groupArrCnt, int vp);

		/// <summary>
		/// The CPDOCMD_GetOCG method selects an optional content group at the
		/// given index.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="index">(I) Index of the optional content group</param>
		/// <returns>An optional content group at the index</returns>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDOCMD_GetOCG")]
		private static extern IntPtr
		CPDOCMD_GetOCG(IntPtr objPtr, int index);

		/// <summary>
		/// Constructs a new instance of ImGearPDFDictionary from 
		/// its object handle C++ pointer.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		internal ImGearPDFDictionary(IntPtr objPtr) 
		{
			// Adopts the native handle without validating it.
			objectPtr = objPtr;
		}

		/// <summary>
		/// Gets the unique identifier of the option content membership dictionary
		/// </summary>
		public int UniqueId
		{
			get
			{
				int uid = 0;
				try 
				{
					uid = CPDOCMD_GetUniqueId(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return uid;
			}
		}

		/// <summary>
		/// Gets the total count of optional content groups that other
		/// optional content groups depend on.
		/// </summary>
		public int LayersCount
		{
			get 
			{
				int cnt = 0;
				try 
				{
					cnt = CPDOCMD_GetOCGsCount(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return cnt;
			}
		}

		/// <summary>
		/// Gets the decision method for multiple optional content
		/// groups that other optional content groups depend on.
		/// </summary>
		public ImGearPDFOCMDVisPolicy VisPolicy 
		{
			get 
			{
				// The fallback value is never returned, because a failed call rethrows.
				ImGearPDFOCMDVisPolicy vp = ImGearPDFOCMDVisPolicy.ALL_ON;
				try 
				{
					// The native integer is cast straight to the enum, so a value with no matching
					// member still comes through unchanged.
					vp = (ImGearPDFOCMDVisPolicy) CPDOCMD_GetVisPolicy(objectPtr);
				}
				catch(Exception e)
				{
					throw ImGearPDFErrorHandling.NativeExceptionManager(e);
				}
				return vp;
			}
		}

		/// <summary>
		/// Returns the BasObject of a Dictionary object. The BasObject's underlying
		/// structure is a PDFDictionary.
		/// </summary>
		/// <returns>The base object that is a PDFDictionary</returns>
		public ImGearPDFBasObj GetBasObj()
		{
			ImGearPDFBasObj val = null;
			try
			{
				IntPtr nativeObject = CPDOCMD_GetCosObj(objectPtr);
				// BasObj.Create decides how a zero handle is wrapped; no zero check is done here.
				val = ImGearPDFBasObj.Create(nativeObject);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return val;
		}

		/// <summary>
		/// Destroy a Dictionary object.
		/// </summary>
		internal override void Destroy ()
		{
			// Releases the native membership dictionary when the base object cleans up.
			CPDOCMD_Delete(objectPtr);
		}

		/// <summary>
		/// Creates a Dictionary object.
		/// </summary>
		/// <param name="objPtr">(I) Object handle</param>
		/// <param name="ocg">(I) Layers</param>
		/// <param name="vp">(I) Method of combining the layers</param>
		/// <returns>A new Dictionary object</returns>
		internal static ImGearPDFDictionary Create(ImGearPDFObject objPtr,
				ImGearPDFLayer [] ocg, ImGearPDFOCMDVisPolicy vp)
		{
			ImGearPDFDictionary dict = null;
			// ocg must be non-null and every element non-null; there is no try/catch, so failures
			// are not routed through the error handler.
			int cnt = ocg.Length;
			// The layer handles are copied in order so the engine receives them as a flat native
			// array of length cnt.
			IntPtr[] ptrArr = new IntPtr[cnt];
			for(int i=0; i<cnt; i++)
			{
				ptrArr[i] = ocg[i].objectPtr;
			}

			// The visibility policy crosses as its integer enum value and must match the engine's
			// numbering.
			IntPtr nativeObject = CPDOCMD_Create(objPtr.objectPtr, ptrArr,
				cnt, (int) vp);
			// Zero means the engine could not create the dictionary, and null is returned.
			if(nativeObject != IntPtr.Zero)
			{
				dict = new ImGearPDFDictionary(nativeObject);
			}
			return dict;
		}

		/// <summary>
		/// Gets a specified optional content group from the OCMD object.
		/// </summary>
		/// <param name="index">(I) Layer index in OCMD</param>
		/// <returns>The specified optional content group</returns>
		public ImGearPDFLayer GetLayer(int index)
		{
			ImGearPDFLayer val = null;
			try
			{
				// The index is passed through unchecked; valid values run from 0 to LayersCount -
				// 1.
				IntPtr nativeObject =CPDOCMD_GetOCG(objectPtr, index);
				// Unlike the bookmark getters, a zero handle is still wrapped here, so an
				// out-of-range index can yield a layer with a zero handle.
				val = new ImGearPDFLayer(nativeObject);
			}
			catch(Exception e)
			{
				throw ImGearPDFErrorHandling.NativeExceptionManager(e);
			}
			return val;
		}
	}
}
