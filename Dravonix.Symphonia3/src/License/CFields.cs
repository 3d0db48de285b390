/*
 * Decodes a fixed-layout binary license record into typed fields, and turns its flag bits, version
 * numbers, product code and host name into readable text. GenerateFields must run first, because
 * every property reads the fields it fills.
 */
using System;
using System.Text;

namespace Dravonix.Symphonia3.License
{
	internal sealed class CFields
	{
		internal const int 
			// max length of license file
			MAX_LENGTH=192,
			// size of license data struct in bytes
			CFIELDS_SIZE=172;

		internal int
			m_size;
		/// <summary>
		/// A bit set built from the f* constants below; more than one bit may be set.
		/// </summary>
		internal short 
			m_flags;		// many fields are used to signify license type

		internal int
			m_demoPeriod,
			m_installPeriod,

			// dev license version number
			m_devMajorVersion,	
			m_devMinorVersion,

			// runtime license version number
			m_runMajorVersion,
			m_runMinorVersion;

		/// <summary>
		/// The length of each buffer sets how many bytes GenerateFields copies into it.
		/// </summary>
		internal char[]
			m_productType,
			m_userName,
			m_keyID,
			m_generationDate,	// ascii yyyymmdd
			m_installDate,		// ascii yyyymmdd
			m_hostName;
		
		internal const int
			fDevelopment	= 1,
			fRuntime		= 2,
			fDemo			= 4,
			fExplorer		= 8,
			fRhapsody		= 16,
			fDemoRuntime	= 32;
			
		internal CFields ()
		{			
			m_hostName = new char [40];

			// ascii: yyyymmdd
			m_installDate = new char [10];	
			m_generationDate = new char [10];

			// ascii uuid without dashes.
			m_keyID = new char[36];

			m_userName = new char [40];
			m_productType = new char [3];
		}

		/// <summary>
		/// Reads from offset 0: 30 bytes of integers (a 4-byte size, a 2-byte flag word and six
		/// 4-byte values), then 3+40+36+10+10+40 bytes of text, 169 in all. A shorter array throws
		/// IndexOutOfRangeException. Each text byte becomes the char with the same code.
		/// </summary>
		internal void GenerateFields (byte[] data)
		{
			int j=0;

			int i=0;
			m_size = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;
			
			/* flags */
			m_flags = (short) (data[j+1] << 8 | data[j]);
			j+=2;

			/* time until datafile runtime is enabled - demo version of license */
			m_demoPeriod = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;

			/* shortest time that this datafile will operate after enabling - demo version of license */
			m_installPeriod = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;
			
			/* dev license version number */
			m_devMajorVersion = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;			
			m_devMinorVersion = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;

			/* runtime license version number */
			m_runMajorVersion = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;
			m_runMinorVersion = short2int (data [j], data [j+1], data [j+2], data [j+3]);
			j += 4;

			for (i=0;i<m_productType.Length;i++) {
				m_productType[i] = (char) data[j];
				j++;
			}

			for (i=0; i<m_userName.Length;i++) {
				m_userName[i] = (char) data[j];
				j++;
			}

			for (i=0;i<m_keyID.Length;i++) {
				m_keyID[i]=(char) data[j];
				j++;
			}

			/* yyyymmdd */
			for (i=0;i<m_generationDate.Length;i++) {
				m_generationDate[i] = (char) data[j];
				 j++;
			}

			/* yyyymmdd */
			for (i=0;i<m_installDate.Length;i++) {
				m_installDate[i] = (char) data[j];
				j++;
			}

			/* running machine name at generation time */
			for (i=0;i<m_hostName.Length;i++) {
				m_hostName[i] = (char) data[j];
				j++;
			}
		}

		/// <summary>
		/// Combines four bytes low byte first, so 0x10,0x27,0x00,0x00 gives 0x2710 = 10000. The
		/// callers pass bytes, so each argument is 0 to 255 and no sign bits spill in.
		/// </summary>
		internal static int short2int (short b0, short b1, short b2, short b3)
		{
		    return ((b3 << 24) 
				| (b2 << 16)
			    | (b1 << 8)
                | b0);
		}
		
		/// <summary>
		/// True when any bit of licenseType is set in m_flags.
		/// </summary>
		private bool IsLicenseType(int licenseType) {
			return ((m_flags & licenseType) != 0);
		}
		internal bool IsDevelopment {
			get {
				return IsLicenseType(fDevelopment);
			}
		}
		internal bool IsRuntime {
			get {
				return IsLicenseType(fRuntime);
			}
		}
		internal bool IsDemo {
			get {
				return IsLicenseType(fDemo);
			}
		}
		internal bool IsDemoRuntime {
			get {
				return IsLicenseType(fDemoRuntime);
			}
		}
		internal string Description {
			get {
				StringBuilder sBuild = new StringBuilder();

				sBuild.AppendFormat(
					"{0} {1} license for a machine named \"{2}\"",
					Version,
					LicenseTypeString,
					LicenseHostname
				);

				return sBuild.ToString();
			}
		}
		
		internal string Version {
			get {
				// Development and demo are checked first, so with flags 3 (development plus
				// runtime) the development version is shown.
				if (IsDevelopment || IsDemo)
					return m_devMajorVersion + "." + m_devMinorVersion;
				if (IsRuntime || IsDemoRuntime)
					return m_runMajorVersion + "." + m_runMinorVersion;
				
				return "unknown";
			}
		}
		internal string LicenseTypeString {
			get {
				// Appends one word for each flag that is set, so flags 3 give the product name
				// followed by " development runtime".
				StringBuilder typeString = new StringBuilder();	
				typeString.Append(ProductName);
				if (IsDemo) typeString.Append(" demo");
				if (IsDemoRuntime) typeString.Append(" demo-runtime");
				if (IsDevelopment) typeString.Append(" development");
				if (IsRuntime) typeString.Append(" runtime");
				return typeString.ToString();
			}
		}
		internal string LicenseHostname {
			get {
				string hostname = new String(m_hostName);
				int end = hostname.IndexOf('\0');
				// A name that fills all 40 chars with no NUL yields null.
				if (end < 0) return null;
				hostname = hostname.Substring(0,end);
				return hostname;
			}
		}
		internal string ProductName {
			get {
				String product = new string(m_productType);
				// Compares all three chars, so a shorter code padded with NULs falls to the
				// unknown branch.
				if (product.Equals ("sym")) 
					return "Symphonia EDI";
				else if (product.Equals("map"))
					return "Symphonia Mapper";
				else
					return "Unknown (" + product + ")";
			}
		}
	} // end class
}
