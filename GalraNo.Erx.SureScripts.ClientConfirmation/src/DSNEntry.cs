/*
 * Loads data-source settings from an XML file stored next to the running executable.
 * DSNReader.GetDSNs turns each /config/dsns/dsn element into a DSNEntry, copying its name, uid,
 * pwd and use_sspi attributes. DSNEntry also carries a Confirmed flag, which starts false and is
 * not set by the reader. Errors are shown in a message box rather than thrown.
 */
using System;
using System.IO;
using System.Windows.Forms;
using GalraNo.Erx.SureScripts.ClientConfirmation;
using System.Collections.Generic;
using System.Xml;
using System.Reflection;
namespace GalraNo.Erx.SureScripts.ClientConfirmation
{
	public class DSNEntry
	{
		/// <summary>
		/// All strings start empty and both flags false, so a new entry holds no null until a
		/// setter assigns one.
		/// </summary>
		public DSNEntry()
		{
			msDSN = string.Empty;
			msUserName = string.Empty;
			msPassword = string.Empty;
			mbUseSSPI = false;
			mbConfirmed = false;
		}
		/// <summary>
		/// The DSN name alone serves as the entry's display text.
		/// </summary>
		public override string ToString()
		{
			return msDSN;
		}

		private string msDSN;
		private string msUserName;
		private string msPassword;
		private bool mbUseSSPI;
		private bool mbConfirmed;
		public bool Confirmed
		{
			get
			{
				return mbConfirmed;
			}
			set
			{
				mbConfirmed = value;
			}
		}
		public bool UseSSPI
		{
			get
			{
				return mbUseSSPI;
			}
			set
			{
				mbUseSSPI = value;
			}
		}
		public string Password
		{
			get
			{
				return msPassword;
			}
			set
			{
				msPassword = value;
			}
		}
		public string UserName
		{
			get
			{
				return msUserName;
			}
			set
			{
				msUserName = value;
			}
		}
        public string DSN
        {
            get
            {
                return msDSN;
            }
            set
            {
                msDSN = value;
            }
        }
	}

	internal class DSNReader
	{
		public const string DSN_FILE = "NextMDServices.dat";

		public List<DSNEntry> GetDSNs()
		{
			List<DSNEntry> oEntries = new List<DSNEntry>();
			XmlDocument oDoc = null;
			try
			{
				oDoc = new XmlDocument();
				// The path is built from the entry assembly's directory, not the current working
				// directory.
				oDoc.Load(Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location), DSN_FILE));
				foreach (XmlNode oNode in oDoc.SelectNodes("/config/dsns/dsn"))
				{
					DSNEntry oEntry = new DSNEntry();
					oEntry.DSN = GetAttributeText(oNode, "name");
					oEntry.Password = GetAttributeText(oNode, "pwd");
					oEntry.UserName = GetAttributeText(oNode, "uid");
					// Only the exact uppercase text TRUE enables SSPI; "true" or a missing
					// attribute gives false.
					oEntry.UseSSPI = GetAttributeText(oNode, "use_sspi") == "TRUE";
					oEntries.Add(oEntry);
				}
			}
			catch (Exception ex)
			{
				// On a load or parse failure the entries read so far are returned, which may be
				// none.
				MessageBox.Show(ex.Message);
			}
			return oEntries;
		}
		private string GetAttributeText(XmlNode Node, string NodeName)
		{
			try
			{
				// A null node or missing attribute yields an empty string.
				if (Node != null && Node.Attributes[NodeName] != null)
				{
					return Node.Attributes[NodeName].InnerText;
				}
				
				return string.Empty;
			}
			catch (Exception ex)
			{
				MessageBox.Show(ex.Message);
			}
			return string.Empty;
		}
	}

}
