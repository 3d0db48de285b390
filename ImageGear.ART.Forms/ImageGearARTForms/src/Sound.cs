/*
 * Plays a sound by passing the given file name to the Windows multimedia PlaySound function.
 */
using System;
using System.Runtime.InteropServices;

namespace ImageGear.ART.Forms
{
	class Sound
	{
		[DllImport( "winmm.dll" )]
		private static extern int PlaySound( string FileName, int Handle, int Mode );

		public static void Play( String FileName )
		{
			PlaySound( FileName, 0, 0x00020000 );
		}
	}
}
