/*
 * Plays a sound file through the Windows winmm PlaySound function, passing the file name with no
 * module handle and a fixed mode flag.
 */
using System;
using ImageGear.Core;
using ImageGear.ART.Forms;
using ImageGear.Display;
using ImageGear.ART.Forms.Processors;

namespace ImageGear.ART.Forms.Processors.Helpers
{
	class Sound
	{
		[System.Runtime.InteropServices.DllImport("winmm.dll")]
		static extern int PlaySound(String fileName, int handle, int mode);

		internal static void Play(string fileName)
		{
			PlaySound(fileName, 0, 0x00020000);
		}
	}
}
