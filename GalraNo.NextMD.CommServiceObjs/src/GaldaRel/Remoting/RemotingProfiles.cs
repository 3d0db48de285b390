using System;
using System.Text;
using System.IO;
using System.Configuration;
using GalraNo.Core.Generics;
using GalraNo.GaldaRel.Core;
using System.Xml.Serialization;
using System.Text.RegularExpressions;
using System.ComponentModel;

namespace GalraNo.GaldaRel.Remoting
{
	[Serializable()]
	public class RemotingProfile
	{
		/// <summary>
		/// configuraiton file parameters
		/// </summary>
		private const string CFG_REMOTING_OBJECT = "RemotingObjectName";
		private const string CFG_REMOTING_PORT = "RemotingDefaultPort";
		/// <summary>
		/// private
		/// </summary>
		private string _Name;
		private string _Description;
		private string _MachineName;
		private string _PortNumber;
		private string _ID;
		private string _RemoteObjectName;

		#region class Constructors

		/// <summary>
		/// default Constructor
		/// </summary>
		public RemotingProfile()
		{
			this._Description = String.Empty;
			this._MachineName = String.Empty;
			this._Name = String.Empty;
			this._PortNumber = String.Empty;
			this._ID = String.Empty;
			this._RemoteObjectName = String.Empty;
		}


		/// <summary>
		/// constructs a named profile from the application configuration file
		/// </summary>
		/// <param name="name"></param>
		public RemotingProfile(string  name)
		{
			this._Description = "Description of this profile";
			// A named profile points at this machine and takes object name and port from the
			// application settings; both are null if those keys are missing.
			this._MachineName = Environment.MachineName;
			this._RemoteObjectName = ConfigurationManager.AppSettings[CFG_REMOTING_OBJECT];
			this._PortNumber = ConfigurationManager.AppSettings[CFG_REMOTING_PORT];
			this._Name = name;
			// Each named profile gets a new random ID, so creating the same name twice gives two
			// distinct profiles.
			this._ID = Guid.NewGuid().ToString();
		}

		/// <summary>
		/// copy constructor
		/// </summary>
		/// <param name="src"></param>
		public RemotingProfile(RemotingProfile src)
		{
			this._Description = src._Description;
			this._Name = src._Name;
			this._ID = src._ID;
			this._MachineName = src._MachineName;
			this._PortNumber = src._PortNumber;
			this._RemoteObjectName = src._RemoteObjectName;
		}

		#endregion

		#region properties

		/// <summary>
		/// The ID is read upper-cased and trimmed, so it differs from what was stored; keys built
		/// from it use this normalized form.
		/// </summary>
		public string ID
		{
			get
			{
				return this._ID.ToUpper().Trim();
			}
            set
            {
                this._ID = value;
            }
            
		}


		public string Name
		{
			get
			{
				return this._Name;
			}
            set
            {
                this._Name = value;
            }
		}

		public string MachineName
		{
			get
			{
				return this._MachineName;
			}
			set
			{
				this._MachineName = value;
			}
		}

		public string PortNumber
		{
			get
			{
				return this._PortNumber;
			}
			set
			{
				this._PortNumber = value;
			}
		}

		public string RemotingObjectName
		{
			get
			{
				return this._RemoteObjectName;
			}
			set
			{
				this._RemoteObjectName = value;
			}
		}

		public string URL
		{
			get
			{
				return String.Format("tcp://{0}:{1}/{2}", this.MachineName, this.PortNumber, this.RemotingObjectName);
			}
		}
		public string Description
		{
			get
			{
				return this._Description;
			}
			set
			{
				this._Description = value;
			}
		}
		#endregion

		public override string ToString()
		{
			return this.Name.Trim();
		}

		/// <summary>
		/// set this value by field name
		/// </summary>
		/// <param name="fldName"></param>
		/// <param name="val"></param>
		/// <returns></returns>
		public bool SetValue(string fldName, string val)
		{
			bool retVal = true;
			// Field names match case-insensitively and ignoring surrounding spaces; unknown names
			// return false and change nothing.
			switch (fldName.Trim().ToUpper())
			{
				case "NAME":
					this.Name = val;
					break;
				case "REMOTINGOBJECTNAME":
					this.RemotingObjectName = val;
					break;
				case "MACHINENAME":
					this.MachineName = val;
					break;
				case "PORTNUMBER":
					this.PortNumber = val;
					break;
				case "ID":
					this._ID = val;
					break;
				case "DESCRIPTION":
					this.Description = val;
					break;
				default:
					retVal = false;
					break;
			}

			return retVal;
		}

		/// <summary>
		/// validates data
		/// </summary>
		/// <returns></returns>
		public string ValidateData()
		{
			// Checks run in order and each overwrites the previous message, so only the last
			// failing check is reported. An empty result means all checks passed.
			string retVal = String.Empty;
			if (this._Name.Trim().Length == 0)
			{
				retVal = "No Name for this profile specified";
			}
			if ((this._RemoteObjectName ?? String.Empty).Trim().Length == 0)
			{
				retVal = "No Remoting Object Name for this profile specified";
			}
			if (this._MachineName.Trim().Length == 0)
			{
				retVal = "No Remoting Machine Name for this profile specified";
			}
			if ((this._PortNumber ?? String.Empty).Trim().Length == 0)
			{
				retVal = "No Remoting Port Number  for this profile specified";
			}

			return retVal;
		}
	}
    

	/// <summary>
	/// Holds a list of remoting profiles.
	/// Identifier on the list is ID
	/// </summary>
	public class RemotingProfiles :  DynamicPropertyItem 
	{
		/// <summary>
		/// xml constants
		/// </summary>
		private const string XML_NODE_REMOTING_PROFILE = "REMOTINGPROFILE";
		/// <summary>
		/// Current profile being processed during xmlparsing.
		/// </summary>
		private RemotingProfile CurrentProfile;
		/// <summary>
		/// serialize the profiles via XML serialization and save them into an XML file,
		/// wrapped in a RemotingProfiles root node.
		/// </summary>
		/// <param name="xmlFileName"></param>
		public void Deserialize( string xmlFileName)
		{
			// FileMode.Create truncates an existing file, so the old profiles are lost even if
			// writing fails later.
			Stream stm = File.Open(xmlFileName, FileMode.Create);

			XmlSerializer xserial = new XmlSerializer(typeof (RemotingProfile));
			StringConverter sconvert = new StringConverter();
			ASCIIEncoding aencode = new ASCIIEncoding();
			XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
			ns.Add("", "");
			StringWriter swriter = new StringWriter();
			string val = "";

			stm.Write(aencode.GetBytes("<?xml version=\"1.0\" ?><RemotingProfiles>"), 0, aencode.GetByteCount("<?xml version=\"1.0\" ?><RemotingProfiles>"));
			// All profiles go through one StringWriter; each Serialize call writes its own XML
			// declaration, which the regex below strips.
			foreach (RemotingProfile profile in this)
			{
				xserial.Serialize(swriter, profile, ns);
				swriter.Flush();
			}
			val = Regex.Replace(swriter.ToString(), @"<\s*\?\s*xml\s*version\s*=\s*""1.0""(.*?)\?\s*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
			// ASCII encoding turns any non-ASCII character in a profile into a question mark.
			stm.Write(aencode.GetBytes(val), 0, aencode.GetByteCount(val));
			stm.Flush();
			stm.Write(aencode.GetBytes("</RemotingProfiles>"), 0, aencode.GetByteCount("</RemotingProfiles>"));
			stm.Close();
			return;

		}

        /// <summary>
        /// read the profiles from an xml file
        /// </summary>
        public void Serialize(string xmlFileName)
        {
            // A missing file leaves the list unchanged and raises no error.
            if (!File.Exists(xmlFileName))
			{
				return;
			}
			XMLGenericParser trans = new XMLGenericParser();
			trans.OnNodeValue += new evtOnGenParserNodeValue(tr_OnNodeValue);
			trans.OnParentNodeValue += new evtOnGenParserParentNode(tr_OnParentNodeValue);
			trans.ParseXMLFile(xmlFileName);

        }

		#region xmlparsing members

		/// <summary>
		/// Handles parsing of an xml node value, associates it with its correct profile
		/// and updates appropriate field
		/// </summary>
		/// <param name="parent"></param>
		/// <param name="node_name"></param>
		/// <param name="value"></param>
		private void tr_OnNodeValue(string parent, string node_name, object value)
		{
			if (parent.ToUpper().Trim() == RemotingProfiles.XML_NODE_REMOTING_PROFILE)
			{
				this.CurrentProfile.SetValue(node_name, value.ToString());
				// A profile is added to the list only when its ID element is read, so values that
				// follow the ID in the file are still applied to the same object, but a profile
				// with no ID is never added.
				if (node_name.Trim().ToUpper() == "ID")
				{
					this.Add(this.CurrentProfile.ID, this.CurrentProfile);
				}
			}
		}
		/// <summary>
		/// Creates a new remoting proifle when this node has been read in the xml file
		/// </summary>
		/// <param name="node_name"></param>
		private void tr_OnParentNodeValue(string node_name)
		{
			if (node_name.ToUpper().Trim() == RemotingProfiles.XML_NODE_REMOTING_PROFILE)
			{
				this.CurrentProfile = new RemotingProfile();
			}
		}

		#endregion

	
		/// <summary>
		/// creates a default profile from the application configuration file.
		/// will overwrite.
		/// </summary>
		public void CreateDefaultProfile()
		{
			// ID is random, so this adds another default profile rather than replacing an earlier
			// one.
			this.CurrentProfile = new RemotingProfile("Default");
			this.CurrentProfile.Description = "Default Connection Profile";
			this.Add(this.CurrentProfile.ID, this.CurrentProfile);
		}
	}
}
