using System;
using System.Runtime.InteropServices;
using FileStorage;
namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Represents PDF view layer
	/// </summary>
	public sealed class ImGearPDFLayer: ImGearPDFObject
	{
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_GetUniqueId")]
        private static extern int CPDOCG_GetUniqueId(IntPtr ocg);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_HasUsageInfo")]
		private static extern bool CPDOCG_HasUsageInfo(IntPtr ocg);
		
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_GetInitialState")]
		private static extern bool CPDOCG_GetInitialState(IntPtr ocg);
		
		[DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_SetInitialState")]
		private static extern void CPDOCG_SetInitialState(IntPtr ocg, bool state);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_GetCurrentState")]
		private static extern bool CPDOCG_GetCurrentState(IntPtr ocg);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_SetCurrentState")]
        private static extern void CPDOCG_SetCurrentState(IntPtr ocg, bool state);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_GetName")]
		private static extern IntPtr CPDOCG_GetName(IntPtr ocg);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_SetName")]
		private static extern void CPDOCG_SetName(IntPtr ocg, IntPtr name);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_Delete")]
        private static extern void CPDOCG_Delete(IntPtr ocg);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_Create")]
        private static extern IntPtr CPDOCG_Create(IntPtr cpdCatalog, IntPtr name);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_Remove")]
		private static extern IntPtr CPDOCG_Remove(IntPtr ocg);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_GetIntent")]
        private static extern void CPDOCG_GetIntent(IntPtr ocg, [In, Out] IntPtr[] intent, int size, ref int countRef);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_SetIntent")]
        private static extern void CPDOCG_SetIntent(IntPtr ocg, [In, Out] IntPtr[] intent, int size);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_GetUsageInfo")]
		private static extern IntPtr CPDOCG_GetUsageInfo(IntPtr ocg, IntPtr key);

        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDOCG_SetUsageInfo")]
	    private static extern void CPDOCG_SetUsageInfo(IntPtr ocg,  IntPtr key, IntPtr value);

		#region	Public Properties
		/// <summary>
		/// Unique identifier of the optional content group in a document.
		/// </summary>
		public  int UniqueId																
		{
			get 																		
			{
				int r = 0;
				try
				{
					// Stays 0 if the native call throws and the handler returns.
					r = CPDOCG_GetUniqueId(m_obj);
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
		/// Indicates whether the group has associated usage information.
		/// </summary>
		public  bool HasUsageInfo														
		{
			get 																		
			{
				bool r = false;
				try
				{
					r = CPDOCG_HasUsageInfo(m_obj);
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
		/// Initial state (on or off) of the optional content group in the viewer.
		/// When a new document is loaded, its layers visibility is switched to the InitialState value.
		/// </summary>
		public  bool InitialState														
		{
			get 																		
			{
				bool r = false;
				try
				{
					// Stays false on failure, which reads the same as a layer whose initial state
					// is off.
					r = CPDOCG_GetInitialState(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
			set																			
			{
				try
				{
					// Sets the state the layer takes when a document is loaded; CurrentState is
					// set separately.
					CPDOCG_SetInitialState(m_obj, value);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
			}
		}
		/// <summary>
		/// Current state (on or off) of the optional content group, the visibility of its contents.
		/// </summary>
		public  bool CurrentState														
		{
			get 																		
			{
				bool r=false;
				try
				{
					r = CPDOCG_GetCurrentState(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
			set																			
			{
				try
				{
					// Changes only the present visibility, not the stored initial state.
					CPDOCG_SetCurrentState(m_obj, value);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
			}
		}
		/// <summary>
		/// The display name of the optional content group.
		/// </summary>
		public  String Name																
		{
			get 																		
			{
				String r = null;
				try
				{
					// The engine text is wrapped and disposed right after reading, so the returned
					// string does not depend on the native text.
					PdfText name = new PdfText(CPDOCG_GetName(m_obj));
					r = name.GetText();
					name.Dispose();
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return r;
			}
			set 																		
			{
				try
				{
					// A temporary native text is built from value and disposed once the engine has
					// taken the name.
					PdfText name = new PdfText(value);
					CPDOCG_SetName(m_obj, name.m_obj);
					name.Dispose();
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
			}
		}
		#endregion
		#region	Private Members
		//Constructors////////////////////////////////////////////////////////
		internal  ImGearPDFLayer(IntPtr obj)
		{
			// save the object
			m_obj = obj;																	
		}
		internal override void ReleaseHandle()
		{
			// release internal object
			CPDOCG_Delete(m_obj);														
		}
		/// <summary>
		/// Unlike the public members, failures here are not caught, so exceptions reach the caller.
		/// </summary>
		internal static ImGearPDFLayer  Create(ImGearPDFObject pdfObj, string name)
		{
			ImGearPDFLayer ocg = null;
			PdfText strName = new PdfText(name);
			// strName is never disposed in this method.
			IntPtr r = CPDOCG_Create(pdfObj.m_obj, strName.m_obj);
			// Returns null when the engine creates no group.
			if(r != IntPtr.Zero)
			{
				ocg = new ImGearPDFLayer(r);
			}
			return ocg;
		}
		internal void Remove()														
		{
			try
			{
				CPDOCG_Remove(m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			} 
		}
		// Gets optional content intents
		public  ImGearPDFAtom[] GetIntent()														
		{
			ImGearPDFAtom[] ap = null;
			try
			{
				IntPtr[] ip = null;
				int c = 0;
				// The first call passes a null buffer and size 0 only to learn the count in c.
				CPDOCG_GetIntent(m_obj, ip, 0, ref c);
                // With no intents the result stays null, not an empty array.
                if (c > 0)
                {
                    ip = new IntPtr[c];
                    // The second call fills the buffer sized from the first; c is read again in
                    // case the engine reports a different count.
                    CPDOCG_GetIntent(m_obj, ip, ip.Length, ref c);
                    ap = new ImGearPDFAtom[c];
                    for (int i = 0; i < c; ++i)
                    {
                        ap[i] = new ImGearPDFAtom(ip[i]);
                    }

                }
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			} 
			return ap;
		}
		// Sets optional content intents
		public  void SetIntent(ImGearPDFAtom[] intent)											
		{
			try
			{
                // A null array is ignored, so intents cannot be cleared by passing null.
                if (intent != null)
                {
                    IntPtr[] pdfIntent = new IntPtr[intent.Length];
                    for (int i = 0; i < intent.Length; i++)
                    {
                        // Every element must be non-null, since its native handle is read
                        // directly.
                        pdfIntent[i] = intent[i].m_obj;
                    }
                    CPDOCG_SetIntent(m_obj, pdfIntent, pdfIntent.Length);
                }
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			} 
		}
		// Gets optional content usage information
		public  ImGearPDFBasObj GetUsageInfo(ImGearPDFAtom key)										
		{
			ImGearPDFBasObj val = null;
			try
			{
				// key must be non-null; the raw handle goes to CreateFromHandle without a zero
				// check here.
				val = ImGearPDFBasObj.CreateFromHandle(CPDOCG_GetUsageInfo(m_obj, key.m_obj));
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			} 
			return val;
		}
		// Sets optional content usage information
		public  void SetUsageInfo(ImGearPDFAtom key, ImGearPDFBasObj value)							
		{
			try
			{
				// Both key and value must be non-null, since their handles are read directly.
				CPDOCG_SetUsageInfo(m_obj, key.m_obj, value.m_obj);
			}
			catch (Exception e)
			{
				// Throw the exception
				this.OnGearException(e);
			} 

		}
		#endregion
	}
}
