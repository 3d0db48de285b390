using System;
using System.Reflection;
using System.IO;
using System.Collections;

namespace GalraNo.NextMD
{
	/// <summary>
	/// Summary description for BrileLixAssemblyInfo.
	/// The VersionInfo object holds all pertinent versioning information 
	/// and creates an abstraction layer between an MSI or other style 
	/// version information database. Also when used in conjunction with DynaModule
	/// provides a framework for updating arbitrary DLL plugin components - Like Communication Sources/Binary Data factories
	/// that map a COM/Registry or global communication source into a corporate application space.
	/// (Very useful for driving component-wise upgrade paths for previously installed .NET applications or to allow remote
	/// drop of dynamic component repository control for .NET applications that use the GalraNo Assembly as a foundation framework.)
	/// </summary>
	public sealed class BrileLixAssemblyInfo
	{
		private string _AssemblyName;
		private string _AssemblyVersion;
		private string _FileName;
		private string _TrademarkInfo;
		private string _CreateTime;
		private string _ModifiedTime;
		private string _Description;
		
		/// <summary>
		/// Default Constructor for BrileLixAssemblyInfo Class
		/// </summary>
		public BrileLixAssemblyInfo(string file_name	)
		{
			try{
				// LoadFrom loads the file into the current AppDomain, where it cannot be unloaded,
				// so each listed file stays loaded.
				Assembly a = Assembly.LoadFrom(file_name);
				string[] li = a.FullName.Split(',');
				_CreateTime = File.GetCreationTime(file_name).ToShortDateString();
				_ModifiedTime = File.GetLastWriteTime(file_name).ToShortDateString();
				_AssemblyName = li[0];
				_AssemblyVersion = li[1].ToUpper().Replace("VERSION=","");
				_FileName = file_name;

				//Get Assembly description and trademark info
				//Get the assembly attributes
				object[] attributes = a.GetCustomAttributes(false);

				//Extract the desired attributes from collective set
				foreach (object o in attributes)
				{
					//Get the Assembly description
					if("System.Reflection.AssemblyDescriptionAttribute" == o.GetType().ToString())
					{
						AssemblyDescriptionAttribute aboutBoxAttrib;
						aboutBoxAttrib = (AssemblyDescriptionAttribute) o;
						_Description = aboutBoxAttrib.Description;
					}

					//Get the trademark
					if("System.Reflection.AssemblyTrademarkAttribute" == o.GetType().ToString())
					{
						AssemblyTrademarkAttribute aboutBoxAttrib;
						aboutBoxAttrib = (AssemblyTrademarkAttribute) o;
						_TrademarkInfo = aboutBoxAttrib.Trademark;
					}
				}
			}
			catch (Exception e){
				// When loading fails the object is still returned with null fields, so callers
				// must be ready for a null AssemblyName.
				System.Console.WriteLine(e.Message);
			}
		}

		/// <summary>
		/// Overloaded ToString Method that returns AssemblyName as String object - overridden for convenience
		/// and for any support that requires ToString to return at least something meaningfull
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return AssemblyName;
		}

		/// <summary>
		/// Gets a string formatted for display in an about box
		/// </summary>
		/// <returns></returns>
		public string ToAboutBoxText()
		{
			// The format indexes are out of order: {5} is Description and {2}, the trademark, goes
			// at the end after a blank line.
			return string.Format("Component Name : {0}\r\nDescription : {5}\r\nVersion : {1}\r\nCreated : {3}\r\nModified : {4}\r\n\r\n{2}",
				AssemblyName, AssemblyVersion, AssemblyTrademark, CreateTime, ModifiedTime, Description );
		}
		#region properties
		public string AssemblyName
		{
			get
			{
				return _AssemblyName;
			}
		}
		public string AssemblyVersion
		{
			get
			{
				return _AssemblyVersion;
			}
		}
		public string FileName
		{
			get
			{
				return _FileName;
			}
		}
		public string CreateTime
		{
			get
			{
				return _CreateTime;
			}
		}
		public string ModifiedTime
		{
			get
			{
				return _ModifiedTime;
			}
		}
		/// <summary>
		/// gets Trademark info from parent assembly 
		/// </summary>
		public string AssemblyTrademark
		{
			get
			{
				return _TrademarkInfo;
			}
		}
		/// <summary>
		/// gets Description info from parent assembly
		/// </summary>
		public string Description
		{
			get
			{
				return _Description;
			}
		}
		#endregion
	}//BrileLixAssemblyInfo

	/// <summary>
	/// Summary description for BrileLixAssemblies.
	/// This type munches the assembly manifest information from an existing directory
	/// and stores it in a collection.
	/// </summary>
	public sealed class BrileLixAssemblies : IEnumerable
	{
		private ArrayList _Items = new ArrayList();
		public BrileLixAssemblies(string rootdir)
		{
			_Items.Clear();
			// DLLs are added before EXEs, and only the top folder is searched, not subfolders.
			EnumerateAssemblies(rootdir,"*.dll");
			EnumerateAssemblies(rootdir,"*.exe");
		}

		private void EnumerateAssemblies(string rootpath, string pattern)
		{
			BrileLixAssemblyInfo st=null;
			string [] fl = Directory.GetFiles(rootpath, pattern);
			foreach (string fn in fl ){
				try{
					st = new BrileLixAssemblyInfo(fn);
					// Interop wrapper assemblies are excluded. A file that failed to load has a
					// null name, so this throws and the catch skips that file.
					if (st.AssemblyName.ToUpper().IndexOf("INTEROP.")<0) {
						_Items.Add(st);
					}
				}
				catch(Exception e){
					System.Console.WriteLine(e.Message );
					st=null;
				}
			}
		}//proc

		/// <summary>
		/// Gets the Enumerator Class which exposes the collection interface - Needed for Run Time iteration through the collection
		/// </summary>
		/// <returns></returns>
		public IEnumerator GetEnumerator() 
		{
			return _Items.GetEnumerator();
		}
	}//Class BrileLixAssemblies
}//Namespace
