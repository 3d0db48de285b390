using System;
using System.Collections;
using System.Runtime.InteropServices;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	/// A collection of structures used to query the engine and the 
	/// available modules.  It also contains the MORSettings object.
	/// </summary>
	public sealed class ImGearRecModuleCollection
	{
		// ---------------------------------------------------------------------
		// Fields
		// ---------------------------------------------------------------------

		private ArrayList mModules = new ArrayList();
		private ImGearRecMORSettings mMOR = new ImGearRecMORSettings();

		// ---------------------------------------------------------------------
		// Constructors and Destructor
		// ---------------------------------------------------------------------

		internal ImGearRecModuleCollection()
		{
		}

		// ---------------------------------------------------------------------
		// Internal Methods
		// ---------------------------------------------------------------------

		// This method should only called once, right after
		// the library has been instantiated.
		internal void LoadModules()
		{
			IntPtr result;
			int size;
            int error = NativeRecognition.kRecGetModulesInfo(out result,out size);
			RecognitionErrors.ThrowOnError( error );

			IntPtr current = result;

			ModuleInfo struc = new ModuleInfo();
			struc.az = ImGearRecErrorCodes.REC_OK;
			struc.a = 0;

			// loop through num entries and fill in the struct
			for ( int i = 0; i < size; i++ )
			{
				Marshal.PtrToStructure(current, struc );
				current = (IntPtr)((long)current + Marshal.SizeOf(struc));
				if ( Enum.IsDefined( typeof( ImGearRecModule ), (int)i ) )
				{
					ImGearRecModuleSettings moduleSettings = new ImGearRecModuleSettings();					
					moduleSettings.moduleId = (ImGearRecModule) i;
					// Set the init error number
                    IGRecFeatures features = RecognitionLicensing.GetFeaturesForModule( (ImGearRecModule)i );
					if ( RecognitionLicensing.AreFeaturesLicensed( features ) )
					{
						moduleSettings.initError = struc.az;
						moduleSettings.version = struc.a;
					}
					else		// Not licensed, so no error
					{
						moduleSettings.initError = ImGearRecErrorCodes.API_INIT_ERR;
						moduleSettings.version= 0;
					}
					mModules.Add( moduleSettings );
					if ( moduleSettings.ID.ToString() == "API" )
					{
						RecognitionErrors.LogMessage( "Module " + moduleSettings.ID + " version " + moduleSettings.Version + " InitError " + moduleSettings.InitError );
					}
				}
			}
		}
		
		// ---------------------------------------------------------------------
		// Public Properties
		// ---------------------------------------------------------------------

		public ImGearRecMORSettings MOR
		{
            get
            {
                return mMOR;
            }
		}

		// ---------------------------------------------------------------------
		// Collection Methods
		// ---------------------------------------------------------------------

		/// <summary>
		/// Returns the number of modules defined in the ImGearRecModule
		/// enumeration.
		/// </summary>
		/// <value type="int">
		///     <para>
		///         Number of element in the collection.
		///     </para>
		/// </value>
		public int Count
		{
			get
			{
				return Enum.GetNames( typeof( ImGearRecModule ) ).Length;
			}
		}

		/// <summary>
		/// Implements the index accessor for the collections.
		/// </summary>
		public ImGearRecModuleSettings this[int index]
		{
            get
            {
                return (ImGearRecModuleSettings)mModules[index];
            }
		}

        /// <summary>
        /// Implements the ModuleId accessor for the collections.
        /// </summary>
        public ImGearRecModuleSettings this[ImGearRecModule index]
        {
            get
            {
                return (ImGearRecModuleSettings)mModules[(int)index];
            }
        }

        /// <summary>
        /// Implements the RecognitionModule accessor for the collections.
        /// </summary>
        public ImGearRecModuleSettings this[ImGearRecRecognitionModule index]
        {
            get
            {
                return (ImGearRecModuleSettings)mModules[(int)ImGearRecModuleSettings.RecModuleToModule(index)];
            }
        }
	}	
}
