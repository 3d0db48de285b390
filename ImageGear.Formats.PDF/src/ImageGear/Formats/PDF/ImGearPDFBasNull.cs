namespace ImageGear.Formats.PDF
{
	using global::ImageGear.Formats;
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Managed wrapper of the PDF null object.
	/// </summary>
	public sealed class ImGearPDFBasNull : ImGearPDFBasObj
	{
		[DllImport("IGPDF17nu.dll", EntryPoint = "CCosNull_Create")]
		private static extern IntPtr CCosNull_Create();

		/// <summary>
		/// Initializes instance of <see cref="T:ImGearPDFBasNull">ImGearPDFBasNull</see> with null reference.
		/// </summary>
		internal ImGearPDFBasNull(IntPtr unmanagedPointer)
		{
			this.igBaseObject = unmanagedPointer;
		}

		/// <summary>
		/// Initializes new instance of <see cref="T:ImGearPDFBasNull">ImGearPDFBasNull</see>.
		/// </summary>
		public ImGearPDFBasNull()
		{
			try
			{
				// Each call creates a new native null object.
				igBaseObject = CCosNull_Create();
			}
			catch (Exception ex)
			{
				HandleErrors(ex);
			}
		}
	}
}
