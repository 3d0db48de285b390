/*
 * Describes one recognition module, whose internal fields the module collection fills directly,
 * and translates between the module enumeration and the recognition-module enumeration used by
 * zones. The two static methods are inverses over six pairs: MTX, MOR, DOT, PLUS2W, FRX and
 * PLUS3W. Any other value on either side, such as API or AUTO, is reported as an invalid
 * parameter.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Recognition
{
	/// <summary>
	/// Provides information about a recognition module.
	/// </summary>
	public sealed class ImGearRecModuleSettings
	{
		// ---------------------------------------------------------------------
		// Fields
		// ---------------------------------------------------------------------

		internal ImGearRecModule moduleId;
		/// <summary>
		/// Holds the engine's init error for a licensed module; for an unlicensed one the
		/// collection stores API_INIT_ERR instead.
		/// </summary>
		internal ImGearRecErrorCodes initError;
		/// <summary>
		/// Zero for modules the collection finds unlicensed, otherwise the value reported by the
		/// engine.
		/// </summary>
		internal int version;

		// ---------------------------------------------------------------------
		// Internal Constructors and Destructors
		// ---------------------------------------------------------------------

		internal ImGearRecModuleSettings()
		{
		}

        public static ImGearRecRecognitionModule ModuleToRecModule( ImGearRecModule module )
        {
            switch ( module )
            {
                case ImGearRecModule.MTX:
                    return ImGearRecRecognitionModule.OMNIFONT_MTX;
                case ImGearRecModule.MOR:
                    return ImGearRecRecognitionModule.OMNIFONT_MOR;
                case ImGearRecModule.DOT:
                    return ImGearRecRecognitionModule.DOT;
                case ImGearRecModule.PLUS2W:
                    return ImGearRecRecognitionModule.OMNIFONT_PLUS2W;
                case ImGearRecModule.FRX:
                    return ImGearRecRecognitionModule.OMNIFONT_FRX;
                case ImGearRecModule.PLUS3W:
                    return ImGearRecRecognitionModule.OMNIFONT_PLUS3W;
                default:
                    // Any module without one of the six counterparts, for example API, lands here;
                    // AUTO is what the method returns on this path after ThrowError is called.
                    ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, module + " is not a recognition module." );
                    return ImGearRecRecognitionModule.AUTO;
            }
        }

        /// <summary>
        /// The collection's recognition-module indexer uses this to find a list slot, so
        /// OMNIFONT_FRX maps to FRX and then to position (int)FRX.
        /// </summary>
        public static ImGearRecModule RecModuleToModule( ImGearRecRecognitionModule recognitionModule )
        {
            switch ( recognitionModule )
            {
                case ImGearRecRecognitionModule.OMNIFONT_MTX:
                    return ImGearRecModule.MTX;
                case ImGearRecRecognitionModule.OMNIFONT_MOR:
                    return ImGearRecModule.MOR;
                case ImGearRecRecognitionModule.DOT:
                    return ImGearRecModule.DOT;
                case ImGearRecRecognitionModule.OMNIFONT_PLUS2W:
                    return ImGearRecModule.PLUS2W;
                case ImGearRecRecognitionModule.OMNIFONT_FRX:
                    return ImGearRecModule.FRX;
                case ImGearRecRecognitionModule.OMNIFONT_PLUS3W:
                    return ImGearRecModule.PLUS3W;
            }

            // Reached for AUTO and every value not matched above, since the switch has no default
            // case.
            ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, recognitionModule + " is not a recognition module.");
            return ImGearRecModule.API;
            
        }


		// ---------------------------------------------------------------------
		// Public Properties
		// ---------------------------------------------------------------------

		/// <summary>
		/// Module ID
		/// </summary>
		public ImGearRecModule ID
		{
			get
			{
				return moduleId;
			}
		}

        /// <summary>
		/// Module name
		/// </summary>
		public string Name
		{
			get
			{
				// Comes from the enum member's name, not from the engine.
				return moduleId.ToString();
			}
		}

		/// <summary>
		/// Returns the initialization error.
		/// </summary>
		public ImGearRecErrorCodes InitError
		{
			get
			{
				return initError;
			}
		}

		/// <summary>
		/// Returns the version of the module.
		/// </summary>
		public int Version
		{
			get
			{
				return version;
			}
		}
	}
}
