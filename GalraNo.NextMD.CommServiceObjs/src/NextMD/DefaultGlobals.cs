using System.Windows.Forms;

namespace GalraNo.NextMD
{
	/// <summary>
	/// This type contains only globally declared default objects 
	/// OR default global variable declarations - objects declared
	/// here will be a publicly available resource to portions of the code 
	/// that do not wish to explicitly instantiate their own stand alone
	/// instantiations.
	/// </summary>
	public class DefaultGlobals{

		#region static_member_data
		protected static AppSystem m_AppSys;	//Default instance of this definition for each application
		protected static object m_AppMutex;
		#endregion

		#region accessors

		public static AppSystem AppSys {
			get {
				lock(m_AppMutex){
					return m_AppSys;
				}
			}
		}
		#endregion

		#region static_construction
		static DefaultGlobals() 
		{
			// The lock object must be assigned before CreateGlobalObjects runs, because lock(null)
			// throws.
			m_AppMutex = typeof(AppSystem);
			CreateGlobalObjects();
		}
		#endregion

		/// <summary>
		/// Allow clients of this being to reconstruct default globals at any time
		/// </summary>
		public DefaultGlobals() 
		{
			// Construction creates the AppSystem only if none exists yet; an existing instance is
			// never replaced here.
			CreateGlobalObjects();
		}

		private static void CreateGlobalObjects()
		{
			lock(m_AppMutex)
			{
				//Create global application scoping specific things here
				if (m_AppSys==null)	{
					// Logging starts at this point, under the product name and version of the
					// Windows Forms application.
					m_AppSys = new AppSystem(Application.ProductName, Application.ProductVersion);
				}
			}
		}
	}//class
}//ns
