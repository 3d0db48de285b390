/*
 * Static wrappers over the kernel32 private-profile calls that read and write section/key values
 * in an INI file at the given path. Reads fall back to the caller's default when the key is
 * absent.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// Reads and writes values in INI files.
	/// </summary>
	public class IniFileReader
	{
		[DllImport("kernel32")]
		private static extern long WritePrivateProfileString(string section,
			string key, 
			string val, 
			string filePath); 
      
		[DllImport("kernel32")]
		private static extern int GetPrivateProfileInt(string section,
			string key, 
			int def, 
			string filePath); 
      
	
		[DllImport("kernel32")]
		private static extern int GetPrivateProfileString(string section, 
			string key,
			string def, 
			StringBuilder retVal,
			int size, 
			string filePath); 

		public static long WriteInt( string section, string key, int val, string filePath)
		{
			return WritePrivateProfileString(section, key, Convert.ToString(val), filePath); 
		}
      
		public static long WriteString(string section, string key, string val, string filePath)
		{
			return WritePrivateProfileString(section, key, val, filePath); 
		}

		public static long ReadInt( string section, string key, int def, string filePath )
		{
			return GetPrivateProfileInt(section, key, def, filePath); 
		}
      
		/// <summary>
		/// retVal must already have room for size characters; the call returns how many characters
		/// it copied.
		/// </summary>
		public static long ReadString(string section, string key, string def, StringBuilder retVal, int size, string filePath )
		{
			return GetPrivateProfileString(section, key, def, retVal, size, filePath); 
		}

		/// <summary>
		/// The private constructor prevents instances, since every member is static.
		/// </summary>
		private IniFileReader(){}
	}
} // namespace 
