/*
 * Load and save settings, filled by ImGearCADProvider.HO from control parameters.
 */
using System;

namespace A
{
	internal class ImGearCADOptions : TZ
	{
		public int ColorSpace;
		public bool AutoDetect;
		public int Flags;
		public string Output;
		public string DwgVersion;
		public string DotNetLib;
    }
}
