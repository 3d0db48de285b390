using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	/// MOR module settings
	/// </summary>
	public sealed class ImGearRecMORSettings
	{
		internal ImGearRecMORSettings()
		{
		}
        
		/// <value type="bool">
		///     <para>
		///         True if MOR settings are fax-settings.
		///     </para>
		/// </value>
		public bool IsFaxed
		{
			get
			{
                int setting = 0;
                int retval = NativeRecognition.kRecGetMorFaxed( ImGearRecOutputManager.engineHandle, out setting );
				RecognitionErrors.ThrowOnError( retval );
                return ( setting != 0 );
			}
			set
			{
				int retval = NativeRecognition.kRecSetMorFaxed( ImGearRecOutputManager.engineHandle, value ? -1 : 0 );
				RecognitionErrors.ThrowOnError( retval );
			}
		}
	}
}
