using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasNull.
	/// </summary>
	public sealed class ImGearPDFBasNull : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosNull_Create();
	
		//Constructors
		//Internal Constructors

		internal ImGearPDFBasNull(IntPtr peer)
		{
			this.peer = peer;
		}
		//Public Constructors

        /// <summary>
        /// Initializes a new instance of the T.
        /// </summary>
		public ImGearPDFBasNull()
		{
			// A standalone native null object that is not tied to any document.
			try
			{
				peer = CCosNull_Create();
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}
	}
}
