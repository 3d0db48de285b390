/*
 * Checks that a license for a requested major.minor version is installed under the local machine
 * registry, decrypts it, and checks it against this machine's host name, the license's type and
 * version bits, and for time-limited licenses its validity period. It throws InvalidKeyException
 * on any failure. CheckSymphoniaLicense leads to CheckLicense(int, int, bool), which reads the
 * registry value under a lock. GetKeyFields decrypts and parses that value into CFields and
 * compares host names, then CheckLicense(CFields, …) tests flags and versions and may call
 * CheckDemoExpired. The other helpers build multi-line messages that contain a #{engineVersion}
 * placeholder, which ReplaceEngineVersion fills in last.
 */
namespace Dravonix.Symphonia3.License
{
	using System;
	using System.Diagnostics.CodeAnalysis;
    using System.Runtime.InteropServices;

	internal sealed class ThiefProof
	{
		/// <summary>
		/// Exists only so WSAStartup has a buffer to fill; its fields are never read.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
		private struct WSADATA
		{
			short			wVersion;
			short			wHighVersion;
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst=257)]
			string			szDescription;
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst=129)]
			string			szSystemStatus;
			ushort			iMaxSockets;
			ushort			iMaxUdpDg;
			unsafe sbyte*	lpVendorInfo;
		}
        
		/// <summary>Retrieves the standard host name for the local computer.</summary>
		/// <param name="hostname">Receives a null-terminated String that contains the name of the local host.</param>
		/// <param name="len">Specifies the length, in bytes, of the buffer pointed to by hostName.</param>
		/// <remarks>See "gethostname" at http://msdn.microsoft.com for full documentation and possible return
		/// values.</remarks>
		[DllImport("Ws2_32.dll")]
		private static extern int gethostname([MarshalAs(UnmanagedType.LPStr)]System.Text.StringBuilder hostname, int len);
        
		/// <summary>Initiate use of Windows Sockets.</summary>
		/// <param name="versionRequested">A Requested version.</param>
		/// <param name="pWSAData">Data about WSA</param>
		/// <returns>See "WSAStartup" at http://msdn.microsoft.com for full documentation and possible return
		/// values.</returns>
        [DllImport("Ws2_32.dll")]
		private static extern int WSAStartup(short versionRequested, ref WSADATA pWSAData);
        
		/// <summary>Terminates use of Windows Sockets.</summary>
		/// <returns>See "WSACleanup" at http://msdn.microsoft.com for full documentation and possible return
		/// values.</returns>
		[DllImport("Ws2_32.dll")]
		private static extern int WSACleanup();
        
		/// <summary>
		/// Sizes in bytes for the Aes calls; the block size also sets the chunking in DecodeStream.
		/// </summary>
		private static readonly int AES_KEYSIZE    = 32;// = 256 bits
		private static readonly int AES_BLOCKSIZE  = 16;// = 128 bits    
		private static readonly int AES_SCHEDULE_BOTH = 3;

		/// <summary>
		/// Object for locking.
		/// </summary>
		private static object syncObject = new object();
        
		/// <summary>
		/// Generates a missing license exception.
		/// </summary>
		internal static string MissingLicenseFailure(int majorVersion, int minorVersion, string error)
		{
			// This version string is also the registry subkey name for that version, so
			// GetOtherLicensedVersions can drop it from the list of installed ones.
			string version = majorVersion+"."+minorVersion;			
			string otherVersions = GetOtherLicensedVersions(version);

			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append("Symphonia #{engineVersion} license was not found");
			if (otherVersions.Length!=0)
			{
				sb.AppendFormat(". However, licenses are installed for: {0}\n", otherVersions);
			}
			else
			{
				sb.Append("\n");
			}
			// The section order depends on the message: here runtime help comes before development
			// help, while DemoLicenseExpired puts development help first.
			AppendSolutionHeading(sb);
			AppendRuntimeInstructions(sb);
			AppendDevelopmentInstructions(sb);
			AppendKnowledgeBaseInstruction(sb);
			sb.Append(" - Contact the supplier for help troubleshooting or to request a license\n");
			sb.Append("\n");
			AppendCommonDetails(sb);
			sb.AppendFormat(" - Failure Reason: {0}\n", error);

			return ReplaceEngineVersion(sb, version);
		}

		/// <summary>
		/// Generates an expired demo license exception 
		/// </summary>
		internal static string DemoLicenseExpired()
		{
			// Uses the running assembly's version, not a requested one, as do all messages except
			// MissingLicenseFailure.
			string version = GetMajorMinorEngineVersion();
			
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append("Symphonia #{engineVersion} demonstration license has expired.\n");
			AppendSolutionHeading(sb);
			sb.Append(" - Contact the supplier to request a license or for help troubleshooting\n");
			sb.Append("\n");
			AppendDevelopmentInstructions(sb);
			AppendRuntimeInstructions(sb);
			AppendKnowledgeBaseInstruction(sb);
			AppendCommonDetails(sb);

			String otherversions=GetOtherLicensedVersions(version);
			if (otherversions.Length!=0)
			{
				sb.Append(" - Other Installed Licenses: "+otherversions);
			}

			return ReplaceEngineVersion(sb,version);
		}

		/// <summary>
		/// Generates a hostname mismatch license exception.
		/// </summary>
		internal static string HostnameLicenseFailure(String licenseHostname, String machineName, CFields fields)
		{
			string version = GetMajorMinorEngineVersion();
			
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append("Symphonia #{engineVersion} license check failed. ");
			sb.AppendFormat("License is for a machine named \"{0}\", this machine's name is \"{1}\".\n",
				licenseHostname, machineName);
			AppendSolutionHeading(sb);
			// Development and demo licenses list development help first; all other licenses list
			// runtime help first.
			if (fields.IsDevelopment || fields.IsDemo)	
			{
				AppendDevelopmentInstructions(sb);
				AppendRuntimeInstructions(sb);
			}
			else
			{
				AppendRuntimeInstructions(sb);
				AppendDevelopmentInstructions(sb);
			}
			sb.Append(" - Contact the supplier for help troubleshooting or to request a license\n");
			sb.Append("\n");
			AppendKnowledgeBaseInstruction(sb);
			AppendCommonDetails(sb);
			sb.AppendFormat(" - License Details: {0}\n", fields.Description);
			
			String otherversions=GetOtherLicensedVersions(version);
			if (otherversions.Length!=0)
			{
				sb.Append(" - Other Installed Licenses: "+otherversions);
			}


			return ReplaceEngineVersion(sb, version);
		}

		internal static void AppendSolutionHeading(System.Text.StringBuilder sb)
		{
			sb.Append("\n");
			sb.Append("Solutions\n");
			sb.Append("\n");
		}
		
		internal static void AppendRuntimeInstructions(System.Text.StringBuilder sb)
		{
			sb.Append(" - If a #{engineVersion} runtime license .lic file is available, then install the license\n");
			sb.Append("   using RuntimeKeyReg.exe:\n");
			sb.Append("\n");
			sb.Append("     1. Find a copy of RuntimeKeyReg.exe\n");
			sb.Append("\n");
			sb.Append("      - C:\\Program Files\\Symphonia\\Redistribution on machines with\n");
			sb.Append("        development tools installed\n");
            sb.Append("      - search the http://kb.vendor.example knowledge base for\n");
			sb.Append("        RuntimeKeyReg.exe\n");
			sb.Append("      - ask the supplier for a copy\n");
			sb.Append("\n");
			sb.Append("     2. Run RuntimeKeyReg.exe and install license\n");
			sb.Append("\n");
		}
		
		internal static void AppendDevelopmentInstructions(System.Text.StringBuilder sb)
		{
			sb.Append(" - If a #{engineVersion} development license .lic file is available and the #{engineVersion} Symphonia\n");
			sb.Append("   development tools are installed, then install the license using the EDI\n");
			sb.Append("   Message Designer:\n");
			sb.Append("\n");
			sb.Append("     1. Open the EDI Message Designer\n");
			sb.Append("     2. Open the About box from the Help menu\n");
			sb.Append("     3. Use the \"Register...\" button to install the license\n");
			sb.Append("\n");
		}
		
		internal static void AppendKnowledgeBaseInstruction(System.Text.StringBuilder sb)
		{
            sb.Append(" - Search the http://kb.vendor.example knowledge base for license problems\n");
			sb.Append("\n");
		}

		internal static void AppendCommonDetails(System.Text.StringBuilder sb)
		{
			sb.Append("Details\n");
			sb.Append("\n");
			sb.AppendFormat(" - Assembly Path: {0}\n", GetEngineLocation());
			sb.AppendFormat(" - Assembly Version: {0}\n", GetFullEngineVersion());
		}
		
		/// <summary>
		/// Replaces every placeholder in one pass, so the Append helpers can write the token
		/// without knowing the version.
		/// </summary>
		internal static string ReplaceEngineVersion(System.Text.StringBuilder sb,string version)
		{
			sb.Replace("#{engineVersion}", version);
			return sb.ToString();
		}

		
		internal static string GetMajorMinorEngineVersion()
		{
			System.Version version = typeof(ThiefProof).Assembly.GetName().Version;
			return version.Major +"."+ version.Minor;
		}
		
		internal static string GetFullEngineVersion()
		{
			return typeof(ThiefProof).Assembly.GetName().Version.ToString();
		}
		
		internal static string GetEngineLocation()
		{
			return typeof(ThiefProof).Assembly.Location;
		}
		
		/// <summary>
		/// Joins the remaining versions with commas and an "and" before the last:
		/// ["2.0","3.1","4.0"] gives "2.0, 3.1 and 4.0". One entry is returned alone, and none
		/// gives an empty string. Remove drops only the first matching entry.
		/// </summary>
		internal static string GetOtherLicensedVersions(String currentVersion)
		{
			System.Collections.IList versions = GetLicensedVersions();
			versions.Remove(currentVersion);

			if (versions.Count==0) return "";

			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append(versions[0]);
			for (int i=1;i<versions.Count-1;i++)
			{
				sb.AppendFormat(", {0}",versions[i]);
			}
			if (versions.Count>1)
			{
				sb.AppendFormat(" and {0}",versions[versions.Count-1]);
			}
			return sb.ToString();
		}

		/// <summary>
		/// Collects the names of subkeys under the product key that hold a License value; if the
		/// product key is absent, the result is an empty list.
		/// </summary>
		internal static System.Collections.IList GetLicensedVersions()
		{
			using (Microsoft.Win32.RegistryKey regkey =
                       Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Dravonix\\Symphonia"))
			{
				System.Collections.ArrayList versions = new System.Collections.ArrayList();
				if (regkey!=null)
				{
					System.Collections.IList subkeys = 
						new System.Collections.ArrayList(regkey.GetSubKeyNames());
					foreach (string subkey in subkeys)
					{
                        using (Microsoft.Win32.RegistryKey key = regkey.OpenSubKey(subkey))
                        {
                            if (key.GetValue("License") != null)
                            {
                                versions.Add(subkey);
                            }
                        }
					}
				}
				return versions;
			}
		}

		internal static void CheckSymphoniaLicense(int majorVersion, int minorVersion)
		{
			CheckLicense(majorVersion, minorVersion, false);
		}

		private static void CheckLicense(int majorVersion, int minorVersion, bool bMapper)
		{
			// The lock runs whole checks one at a time, including the Aes set_key and decrypt
			// calls made by GetKeyFields.
			lock(syncObject)
			{
                string subkeypart2 = majorVersion + "." + minorVersion;
				string subkey = new System.Text.StringBuilder("SOFTWARE\\Dravonix\\Symphonia\\").Append(subkeypart2).ToString();
                using (Microsoft.Win32.RegistryKey regkey =
                       Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subkey, false))
                {
                    // Each failure gives a distinct reason: a missing version subkey, a missing
                    // License value, or a value that is not binary.
                    if (regkey != null)
                    {
                        object licenseobj = regkey.GetValue("License");
                        if (licenseobj != null)
                        {
                            if (licenseobj is byte[])
                            {
                                CFields keys =
                                    GetKeyFields((byte[]) licenseobj);
                                CheckLicense(keys, majorVersion, minorVersion,
                                             bMapper);
                            }
                            else
                            {
                                throw new InvalidKeyException(
                                    MissingLicenseFailure
                                        (majorVersion, minorVersion,
                                         "registry value is wrong type: \"" +
                                         subkey + "\"\\License"));
                            }
                        }
                        else
                        {
                            throw new InvalidKeyException(
                                MissingLicenseFailure(majorVersion, minorVersion,
                                                      "registry is missing \"License\" key from " +
                                                      subkey));
                        }
                    }
                    else
                    {
                        throw new InvalidKeyException(
                            MissingLicenseFailure(majorVersion, minorVersion, "registry is missing " +
                                                                              subkey));
                    }
                }
			}
		}

		private static CFields GetKeyFields(byte[] license)
		{
			// The key must be fetched and scheduled before DecodeStream decrypts with it.
			byte[] k = new byte[AES_KEYSIZE];
			Aes.get_key(k, AES_KEYSIZE);
			Aes.set_key(k, AES_KEYSIZE, AES_SCHEDULE_BOTH);

			byte[] o=new byte[license.Length];

			DecodeStream(license, o);
			//account for the digital signature
			int start=10;
			// Takes 0xac (172) bytes starting at offset 10, so a license shorter than 182 bytes
			// makes Array.Copy throw.
			byte[] outStream=new byte[0xac];
			Array.Copy(o, start, outStream, 0, outStream.Length);
			CFields uKeyFields = new CFields();
			uKeyFields.GenerateFields(outStream);

			//	Date has been edited to all zeros
			if (uKeyFields.m_installDate[0] == 0)
				throw new InvalidKeyException("This Symphonia license has not been installed properly.  Please contact sales@vendor.example for a new license.");

			//	License file is only valid on the host where it was initially installed
			string hostname = "";
			// Dns.GetHostName is tried first. Only if it throws is Winsock started explicitly and
			// gethostname called, with WSACleanup in finally so every successful startup is
			// balanced. Both failure paths wrap the original exception e.
			try
			{
				hostname = System.Net.Dns.GetHostName();
			}
			catch(Exception e)
			{
                WSADATA wd = new WSADATA();
			    int nStartupResult = WSAStartup(0x00000002, ref wd);
			    if (nStartupResult == 0)
			    {
			        try
			        {
						const int NI_MAXHOST = 256;
						System.Text.StringBuilder sb = new System.Text.StringBuilder(NI_MAXHOST);
						nStartupResult = gethostname(sb, sb.Capacity);
						if (nStartupResult == 0)
						{
							hostname = sb.ToString();
						}
						else
						{
							throw new InvalidKeyException("Unable to retrieve hostname for this computer either via .NET or PInvoke.  "
								+ "gethostname() returned " + nStartupResult+".",  e);
						}
                    }
                    finally
                    {
                        WSACleanup();
                    }
			    }
			    else
			    {
					throw new InvalidKeyException("Unable to initialise windows sockets library using PInvoke after the .NET API failed.  "
                        + "WSAStartup() returned " + nStartupResult+".", e);
			    }				
			}
			// Cuts the machine name to the length of the license's host name field, so a longer
			// machine name is compared only by that many leading characters.
			if (hostname.Length > uKeyFields.m_hostName.Length)
			{
				hostname = hostname.Substring(0, uKeyFields.m_hostName.Length);
			}

			// The stored name ends at its first NUL character; both sides are lower-cased, so the
			// match ignores case.
			string licenseHostName = new string(uKeyFields.m_hostName);
			int terminator = licenseHostName.IndexOf('\0');
			if (terminator != -1)
			{
				licenseHostName = licenseHostName.Substring(0, terminator);
			}
			if (!licenseHostName.ToLower().Equals(hostname.ToLower()))
			{
				throw new InvalidKeyException(HostnameLicenseFailure(licenseHostName.ToLower(),
					hostname.ToLower(), uKeyFields));
			}
			return uKeyFields;
		}

		[SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "This entire method smells.")]
		private static void CheckLicense(CFields flds, int majorVersion,
			int minorVersion, bool bMapper)
		{
			// The product type must equal "map", or "sym" when bMapper is false, exactly and with
			// no padding; CheckSymphoniaLicense passes false, so both are accepted there.
			string szProdType = new string(flds.m_productType);
			if (szProdType.Equals("map") || (!bMapper && szProdType.Equals("sym")))
			{
				// Demonstration licenses will have the demonstration flag set
				// and will have the same major and minor version as the message
				// processing environment (so that a license that expired for a
				// given version will continue to work for that version).  They
				// will not permit access to the message designer.
				if ((flds.m_flags & 2) != 0
					&& (flds.m_flags & 32) == 0
					&& flds.m_runMajorVersion == majorVersion
					&& flds.m_runMinorVersion == minorVersion)
				{
					return;
				}

                // If this is a development license (rather than a runtime 
                // license) then we proceed if there is an installed version 
                // matching the major version of the message designer.

                if ((flds.m_flags & 1) != 0
                    && (flds.m_flags & 4) == 0
                    && flds.m_devMajorVersion == majorVersion
                    && flds.m_devMinorVersion == minorVersion)
                {
                    return;
                }

				// if this is a demonstration license, then we proceed if there is
				// an installed version matching the major version of the message
				// processing environment and there is no development license, or
				// if there is an installed development license.
				InvalidKeyException caughtIKE = null;
				try
				{
					// 34 is bits 2 and 32 together. This path checks the validity period, and an
					// expiry is held in caughtIKE so the development path below still gets a
					// chance.
					if ((flds.m_flags & 34) == 34 &&
						flds.m_runMajorVersion == majorVersion &&
						flds.m_runMinorVersion == minorVersion)
					{
						string sInstallDate = new string(flds.m_installDate);
						CheckDemoExpired(sInstallDate, flds.m_demoPeriod);
						return;
					}
				}
				catch (InvalidKeyException e)
				{
					// held over, use in case of caughtIKE below
					caughtIKE = e;
				}

				// Development license must also match the version of the message API
				if ((flds.m_flags & 5) == 5
					&& flds.m_devMajorVersion == majorVersion
					&& flds.m_devMinorVersion == minorVersion)
				{
					string sInstallDate = new string(flds.m_installDate);
					CheckDemoExpired(sInstallDate, flds.m_demoPeriod);
					return;
				}

				// When the first time-limited path failed its date check, that expiry is reported
				// in preference to a generic invalid-license message.
				if (caughtIKE != null)
					throw caughtIKE;
				throw new InvalidKeyException("This is not a valid Symphonia license.  Please contact sales@vendor.example for a new license.");
			}
			throw new InvalidKeyException("This is not a valid Symphonia license.  Please contact sales@vendor.example for a new license.");
		}

		private static void CheckDemoExpired(string installDate, int demoDays)
		{
			const string INPUT_FORMAT = "dd-MM-yyyy";

			try
			{
				// The valid window runs from one day before the install date to demoDays + 1 days
				// after its midnight. For example, demoDays = 30 passes until 31 days after
				// install; a clock set more than a day before install also fails.
				DateTime d1 = DateTime.ParseExact(installDate, INPUT_FORMAT, null);
				// d2 is the first time that the license will have expired.
				DateTime d2 = d1.AddDays(demoDays + 1);
				//Some servers seem to jump to early a time due to timezone (NZ).
				//Put in a safty buffer of one day.  Only used for time check, so the error
				//is not persistent in installdate.
				d1 = d1.AddDays(-1);
				DateTime nowOnMachine = DateTime.Now;
				if (nowOnMachine.CompareTo(d1) < 0)
					throw new InvalidKeyException(DemoLicenseExpired());
				if (nowOnMachine.CompareTo(d2) > 0)
					throw new InvalidKeyException(DemoLicenseExpired());
			}
			catch (FormatException pe)
			{
				throw new InvalidKeyException("This is not a valid Symphonia license", pe);
			}
		}

		/// <summary>
		/// Decrypts each 16-byte chunk independently. A final partial chunk is zero-padded to a
		/// full block and only its first len bytes are kept, so a 40-byte input is handled as 16,
		/// 16 and 8 bytes. outBuf must be at least as long as inBuf.
		/// </summary>
		private static void DecodeStream(byte[] inBuf, byte[] outBuf)
		{
			int offset = 0;
			while (offset < inBuf.Length)
			{
				int len = (offset + AES_BLOCKSIZE <=
					inBuf.Length ? AES_BLOCKSIZE
					: inBuf.Length - offset);

				byte[] data = new byte[AES_BLOCKSIZE];
				Array.Copy(inBuf, offset, data, 0, len);
				Aes.decrypt(data, data);
				Array.Copy(data, 0, outBuf, offset, len);
				offset += AES_BLOCKSIZE;
			}
		}
	}
}
