using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Represents Optional Content Membership Dictionary, which controls the visibility of associated content
	/// based on the state(s) of one or more optional content groups.
	/// </summary>
	public sealed class ImGearPDFDictionary: ImGearPDFObject
	{
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_GetUniqueId")]
        private static extern int CPDOCMD_GetUniqueId(IntPtr ocmd);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_GetOCGsCount")]
		private static extern int CPDOCMD_GetOCGsCount(IntPtr ocmd);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_GetVisPolicy")]
		private static extern int CPDOCMD_GetVisPolicy(IntPtr ocmd);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_GetCosObj")]
		private static extern IntPtr CPDOCMD_GetCosObj(IntPtr ocmd);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_Delete")]
        private static extern void CPDOCMD_Delete(IntPtr ocmd);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_Create")]
        private static extern IntPtr CPDOCMD_Create(IntPtr cpdCatalog, [In, MarshalAs(UnmanagedType.LPArray)] IntPtr[] OCGs, int layersCount, int visPolicy);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCMD_GetOCG")]
		private static extern IntPtr CPDOCMD_GetOCG(IntPtr ocmd, int index);
		#region	Public Properties
		/// <summary>
		/// Unique identifier of the membership optional content group in a document.
		/// </summary>
		public  int UniqueId																
		{
			get 																		
			{
				int r = 0;
				try
				{
					// Stays 0 if the native call throws and the handler returns.
					r = CPDOCMD_GetUniqueId(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
		}
		/// <summary>
		/// The number of optional content description groups in the membership dictionary.
		/// </summary>
		public  int LayersCount															
		{
			get 																		
			{
				int r = 0;
				try
				{
					// Gives the valid index range for GetLayer: 0 to LayersCount - 1.
					r = CPDOCMD_GetOCGsCount(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
		}
		/// <summary>
		/// Visibility policy of OCGs in the membership dictionary.
		/// </summary>
		public  ImGearPDFOCMDVisPolicy VisPolicy													
		{
			get 																		
			{
				// ALL_ON is the value returned when the native call fails.
				ImGearPDFOCMDVisPolicy r = ImGearPDFOCMDVisPolicy.ALL_ON;
				try
				{
					// The native int is cast straight to the enum, so unknown codes pass through
					// unchecked.
					r = (ImGearPDFOCMDVisPolicy)CPDOCMD_GetVisPolicy(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
		}
		#endregion
		#region	Public Methods
		/// <summary>
		/// Gets COS object for the membership dictionary
		/// </summary>
		/// <returns>COS Object for the membership dictionary</returns>
		public  ImGearPDFBasObj GetBasObj()														
		{
			ImGearPDFBasObj o = null;
			try
			{
				IntPtr ip = CPDOCMD_GetCosObj(m_obj);
				// The engine's handle goes to CreateFromHandle with no zero check here.
				o = ImGearPDFBasObj.CreateFromHandle(ip);																
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return o;
		}
		#endregion
		#region	Private Members
		//Constructors////////////////////////////////////////////////////////
		internal  ImGearPDFDictionary(IntPtr obj)
		{
			// save the object
			m_obj = obj;																	
		}
		internal override void ReleaseHandle()
		{
			// release internal object
			CPDOCMD_Delete(m_obj);														
		}
		/// <summary>
		/// Not wrapped in try/catch, so a null OCGs array or a null element throws to the caller.
		/// </summary>
		internal static ImGearPDFDictionary Create(ImGearPDFObject pdfObj, ImGearPDFLayer[] OCGs, ImGearPDFOCMDVisPolicy visPolicy)
		{
			ImGearPDFDictionary ocmd = null;
			int c = OCGs.Length;
			IntPtr[] ip = new IntPtr[c];
			for (int i=0; i<c; ++i)
			{
				// The handles are copied into a plain array because the native side takes an array
				// of pointers with an explicit count.
				ip[i]= OCGs[i].m_obj;
			}
			IntPtr obj = CPDOCMD_Create(pdfObj.m_obj, ip ,c, (int)visPolicy);
			// Returns null when the engine refuses to create the dictionary.
			if(obj != IntPtr.Zero)
			{
				ocmd = new ImGearPDFDictionary(obj);
			}
			return ocmd;
		}
		#endregion
		//Public Members///////////////////////////////////////////////////////
		public  ImGearPDFLayer GetLayer(int index)											
		{
			ImGearPDFLayer layer = null;
			try
			{
				// Unlike the bookmark getters, a zero handle still produces a layer wrapper here.
				IntPtr lpObj = CPDOCMD_GetOCG(m_obj, index);
				layer = new ImGearPDFLayer(lpObj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			}
			return layer;
		}
	}
}
