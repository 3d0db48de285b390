/*
 * Finds queue-processor plugins by reflection and builds their processor, configuration and
 * configuration-UI objects on demand. GaldaRelQueueProcessorPlugins reads a manifest of assembly
 * file names and loads each assembly from the executable folder. It stores one
 * GaldaRelQueueProcessorPlugin for each type assignable to iQueueProcessor whose name attribute
 * gives a non-empty name, keyed by that name in upper case. Each plugin record keeps only strings
 * (the DLL path and class full names) plus a scope. Every Create method reloads the assembly from
 * that path, calls a constructor with a fixed signature, and on failure stores the exception text
 * in LastErrorMessage and returns null.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using System.Xml.XPath;
using System.Resources;
using System.Reflection;
using System.Windows;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// Map from the upper-cased plugin name to its record, using the default case-sensitive
    /// comparer, so lookups must also be upper case; for example, a plugin named "Mailer" is stored
    /// under "MAILER".
    /// </summary>
    public class GaldaRelQueueProcessorPlugins : Dictionary<string, GaldaRelQueueProcessorPlugin>
    {
        public GaldaRelQueueProcessorPlugins() : base() { }

        /// <summary>
        /// Returns true both after loading and when the file is not in the executable folder, and
        /// returns false only when an exception was caught. Dictionary.Add throws on a duplicate
        /// key, so a second type with the same upper-cased name ends the loop there: types added
        /// before it stay, and the rest are not examined.
        /// </summary>
        public bool LoadFromAssembly(string assemblyName)
        {
            bool retVal = true;
            try
            {
                if (!File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), assemblyName)))
                {
                    return retVal;
                }
                Assembly settingsAssembly = Assembly.LoadFile(Path.Combine(UtilityFunctions.GetExecutableFolder(), assemblyName));
                Type baseType = typeof(iQueueProcessor);
                Type[] aTypes = settingsAssembly.GetTypes();

                foreach (Type t in aTypes)
                {
                    // IsAssignableFrom also matches abstract classes and derived interfaces, so
                    // any of these that carry a name attribute are added as well.
                    if (baseType.IsAssignableFrom(t))
                    {
                        GaldaRelQueueProcessorPlugin plug = new GaldaRelQueueProcessorPlugin(t, Path.Combine(UtilityFunctions.GetExecutableFolder(), assemblyName));
                        // Types without a name attribute keep the String.Empty initializer and are
                        // skipped here.
                        if (!String.IsNullOrEmpty(plug.PluginName))
                        {
                            this.Add(plug.PluginName.ToUpper(), plug);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                retVal = false;
                // Sets the handler's shared static ShowGUI flag to false before reporting and
                // never restores it, so later HandleException calls anywhere also run with it off.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
            }

            return retVal;
        }

        /// <summary>
        /// Expects one assembly file name per line, relative to the executable folder. Returns true
        /// when the manifest is missing. The result of each LoadFromAssembly call is ignored, so a
        /// failing assembly does not change the return value; false means only that reading the
        /// manifest itself threw.
        /// </summary>
        public bool LoadFromManifestFile(string fileName)
        {
            bool retVal = true;
            try
            {
                if (!File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), fileName)))
                {
                    return retVal;
                }
                string[] assemblyNames = File.ReadAllLines(Path.Combine(UtilityFunctions.GetExecutableFolder(), fileName));
                foreach (string s in assemblyNames)
                {
                    // A blank line gives Path.Combine(folder, "") = the folder itself, File.Exists
                    // is false for a directory, and the line is skipped with no error.
                    LoadFromAssembly(s);
                }
            }
            catch (Exception e)
            {
                retVal = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
            }
            return retVal;
        }
    }
	/// <summary>
	/// Data holders for Plugin Information
	/// </summary>
	public class GaldaRelQueueProcessorPlugin : System.ICloneable
	{
		/// <summary>
		/// Attribute names read by the XPathNavigator constructor; there is none for category or
		/// scope, so those keep their defaults on that path.
		/// </summary>
		private readonly static string XML_ATTR_DESCRIPTION = "description";
		private readonly static string XML_ATTR_NAME = "name";
		private readonly static string XML_ATTR_DLL_NAME = "dllname";
		private readonly static string XML_ATTR_CLASS_NAME = "classname";
		private readonly static string XML_ATTR_CONFIG_CLASS_NAME = "configclassname";
		private readonly static string XML_ATTR_CONFIG_UI_CLASS_NAME = "configuiclassname";
		private readonly static string XML_ATTR_CONFIG_MIN_DB_VERSION = "configmindbversion";
		private string _PluginName = String.Empty;
		private string _Description = String.Empty;
		private string _Category = String.Empty;
		private string _PluginDLL = String.Empty;
		private string _ClassName = String.Empty;
		private string _ConfigClassName = String.Empty;
		private string _ConfigUIClassName = String.Empty;
		/// <summary>
		/// Cleared at the start of each Create method and set to the exception message when that
		/// method fails.
		/// </summary>
		private string m_LastErrorMsg = String.Empty;
        private string _ConfigMinDBVersion = String.Empty;
        
        private QueueProcessorScope m_Scope;

        /// <summary>
		/// default ctor
		/// </summary>
		public GaldaRelQueueProcessorPlugin()
		{
			this._Category = String.Empty;
			this._PluginName = String.Empty;
			this._Description = String.Empty;
			this._PluginDLL = String.Empty;
			this._ClassName = String.Empty;
			this._ConfigClassName = String.Empty;
			this._ConfigUIClassName = String.Empty;
			this.m_LastErrorMsg = String.Empty;
            this.m_Scope = QueueProcessorScope.Session;
            this._ConfigMinDBVersion = String.Empty;

		}
		/// <summary>
		/// construct from XPathNavigator
		/// </summary>
		/// <param name="node"></param>
		public GaldaRelQueueProcessorPlugin(XPathNavigator node)
		{
			this._Category = String.Empty;
			// XPathNavigator.GetAttribute returns an empty string for a missing attribute, so
			// absent attributes leave fields empty rather than null.
			this._Description = node.GetAttribute(XML_ATTR_DESCRIPTION, String.Empty);
			this._PluginName = node.GetAttribute(XML_ATTR_NAME, String.Empty);
			// The dllname value is appended to the executable folder string directly, with no
			// separator inserted between the two.
			this._PluginDLL = UtilityFunctions.GetExecutableFolder() + node.GetAttribute(XML_ATTR_DLL_NAME, String.Empty);
			this._ClassName = node.GetAttribute(XML_ATTR_CLASS_NAME, String.Empty);
			this._ConfigClassName = node.GetAttribute(XML_ATTR_CONFIG_CLASS_NAME, String.Empty);
			this._ConfigUIClassName = node.GetAttribute(XML_ATTR_CONFIG_UI_CLASS_NAME, String.Empty);
			this.m_LastErrorMsg = String.Empty;
            this.m_Scope = QueueProcessorScope.Session;
            this._ConfigMinDBVersion = node.GetAttribute(XML_ATTR_CONFIG_MIN_DB_VERSION, String.Empty);
		}
		/// <summary>
		/// copy ctor
		/// </summary>
		/// <param name="src"></param>
		public GaldaRelQueueProcessorPlugin(GaldaRelQueueProcessorPlugin src)
		{
			// m_LastErrorMsg is not copied, so the copy starts with the String.Empty from the
			// field initializer.
			this._Category = src._Category;
			this._Description = src._Description;
			this._PluginName = src._PluginName;
			this._PluginDLL = src._PluginDLL;
			this._ClassName = src._ClassName;
			this._ConfigClassName = src._ConfigClassName;
			this._ConfigUIClassName = src._ConfigUIClassName;
            this.m_Scope = src.m_Scope;
            this._ConfigMinDBVersion = src._ConfigMinDBVersion;
		}
		/// <summary>
		/// construct via decorated properties to the type
		/// </summary>
		/// <param name="t"></param>
		/// <param name="assemblyName"></param>
		public GaldaRelQueueProcessorPlugin(Type t, string assemblyName)
		{

			// The namespace-qualified name is what the Create methods later pass to
			// Assembly.GetType.
			this._ClassName = t.FullName;
			// When called from LoadFromAssembly this is already the full path built from the
			// executable folder.
			this._PluginDLL = assemblyName;

			// Passing true includes attributes inherited from base classes. If more than one
			// attribute of a kind is returned, the last one seen in the loop wins.
			object[] attributes = t.GetCustomAttributes(true);
			foreach (object o in attributes)
			{
				if (o is GlobalizedNameAttribute)
				{
					this._PluginName = (o as GlobalizedNameAttribute).Description;
				}
				if (o is GlobalizedDescriptionAttribute)
				{
					this._Description = (o as GlobalizedDescriptionAttribute).Description;
				}
				if (o is GlobalizedCategoryAttribute)
				{
					this._Category = (o as GlobalizedCategoryAttribute).Description;
				}
				if (o is QueueProcessorConfigClassAttribute)
				{
                    // When this attribute is absent, m_Scope is never assigned in this constructor
                    // and keeps the enum's default value, not the Session value the other
                    // constructors set.
                    this.m_Scope = (o as QueueProcessorConfigClassAttribute).Scope;
					this._ConfigClassName = (o as QueueProcessorConfigClassAttribute).ConfigurationClassType.FullName;
					// The UI class is optional; leaving _ConfigUIClassName empty makes both
					// CreateUIConfigObject overloads return null.
					if ((o as QueueProcessorConfigClassAttribute).ConfigurationUIClassType != null)
					{
						this._ConfigUIClassName = (o as QueueProcessorConfigClassAttribute).ConfigurationUIClassType.FullName;
					}
				}

                if (o is QueueProcessorMinDBVersionAttribute)
                {
                    this._ConfigMinDBVersion = (o as QueueProcessorMinDBVersionAttribute).MinDBVersion;
                }

			}
		}

		/// <summary>
		/// certain readonly properties
		/// </summary>
		public string PluginName { get { return this._PluginName; } }
		public string Description { get { return this._Description; } }
		public string PluginDLL { get { return this._PluginDLL; } }
		public string ClassName { get { return this._ClassName; } }
		/// <summary>
		/// Meaningful after a Create method returns null; empty after a successful call.
		/// </summary>
		public string LastErrorMessage { get { return this.m_LastErrorMsg; } }
        public string Category { get { return this._Category; } }
        public string ConfigMinDBVersion { get { return this._ConfigMinDBVersion; } }

        public QueueProcessorScope Scope { get { return this.m_Scope; } }

		/// <summary>
		/// output debugging info
		/// </summary>
		/// <returns></returns>
		public string ToDebugString()
		{
			// Lists the string fields one per CRLF-terminated line; Scope is not included.
			StringBuilder sb = new StringBuilder("Plugin Parameter Information\r\n-----------------------------------------------\r\n");
			sb.AppendFormat("{0} = {1}\r\n", "_PluginName", this._PluginName);
			sb.AppendFormat("{0} = {1}\r\n", "_Description", this._Description);
			sb.AppendFormat("{0} = {1}\r\n", "_Category", this._Category);
			sb.AppendFormat("{0} = {1}\r\n", "_PluginDLL", this._PluginDLL);
			sb.AppendFormat("{0} = {1}\r\n", "_ClassName", this._ClassName);
			sb.AppendFormat("{0} = {1}\r\n", "_ConfigClassName", this._ConfigClassName);
			sb.AppendFormat("{0} = {1}\r\n", "_ConfigUIClassName", this._ConfigUIClassName);
            sb.AppendFormat("{0} = {1}\r\n", "_ConfigMinDBVersion", this._ConfigMinDBVersion);
			sb.AppendFormat("{0} = {1}\r\n", "m_LastErrorMsg", this.m_LastErrorMsg);
			return sb.ToString();
		}
		/// <summary>
		/// to string function
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return this.PluginName;
		}
		/// <summary>
		/// returns an object string that can be used to create an object, e.g.<code>new object(getexecutablefolder()+"\\"+thisstring());</code>
		/// </summary>
		/// <returns></returns>
		public string ToCreateObjectString()
		{
			// Formatting with "{0}" returns the class name unchanged, or an empty string if the
			// field were null.
			return String.Format("{0}", this._ClassName );
		}
		/// <summary>
		/// returns a configsetting object string that can be used to create an object, e.g.<code>new object(getexecutablefolder()+"\\"+thisstring());</code>
		/// </summary>
		/// <returns></returns>
		public string ToCreateConfigObjectString()
		{
			return  String.Format("{0}", this._ConfigClassName );
		}
		/// <summary>
		/// returns a configsetting object string that can be used to create an object, e.g.<code>new object(getexecutablefolder()+"\\"+thisstring());</code>
		/// </summary>
		/// <returns></returns>
		public string ToCreateConfigUIObjectString()
		{
			return String.Format("{0}", this._ConfigUIClassName );
		}
		#region System.ICloneable Members

		/// <summary>
		///  <see cref="ICloneable.Clone"></see>
		/// </summary>
		/// <returns></returns>
		public object Clone()
		{
			// Goes through the copy constructor, so the clone has an empty LastErrorMessage.
			return new GaldaRelQueueProcessorPlugin(this);
		}

		#endregion

		/// <summary>
		/// creates a new configured object instance
		/// </summary>
		/// <returns></returns>
		public iQueueProcessor CreateObject(OdbcDataSource dsn, string instanceName)
		{
			// Cleared first so a message from an earlier failed call is not mistaken for this
			// call's outcome.
			this.m_LastErrorMsg = String.Empty;
			try
			{
                Assembly assembly;
                assembly = Assembly.LoadFrom(this._PluginDLL);
                // Assembly.GetType returns null for an unknown name, and GetConstructor returns
                // null when no public (OdbcDataSource, string) constructor exists. Either case
                // leads to a NullReferenceException, which the catch below turns into a null
                // result.
                Type objType = assembly.GetType(this.ToCreateObjectString());

                ConstructorInfo cons = objType.GetConstructor(new Type[] {typeof(OdbcDataSource), typeof(string)});
                object obj = cons.Invoke(new object[] { dsn, instanceName });
              
				return (iQueueProcessor)obj;

			}
			catch (Exception e)
			{
				// Unlike the config and UI methods, this path does not call ExceptionHandler; the
				// error is visible only through LastErrorMessage.
				this.m_LastErrorMsg = e.Message;
				return null;
			}
		}

		/// <summary>
		/// creates a new configured object instance
		/// </summary>
		/// <returns></returns>
		public iQueueProcessorConfig CreateConfigObject(OdbcDataSource dsn, string instanceName)
		{
			this.m_LastErrorMsg = String.Empty;
			try
			{
                Assembly assembly;
                assembly = Assembly.LoadFrom(this._PluginDLL);
                Type objType = assembly.GetType(this.ToCreateConfigObjectString()); 
				// Writes the configuration class name to the console on every call.
				System.Console.WriteLine(this.ToCreateConfigObjectString());

                // The configuration class needs a public constructor taking exactly
                // (OdbcDataSource, string) for this overload.
                ConstructorInfo cons = objType.GetConstructor(new Type[] { typeof(OdbcDataSource), typeof(string) });
                object obj = cons.Invoke(new object[] { dsn, instanceName });
				return (iQueueProcessorConfig)obj;

			}
			catch (Exception e)
			{
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
				this.m_LastErrorMsg = e.Message;
				return null;
			}
		}
		/// <summary>
		/// creates a new configured object instance
		/// </summary>
		/// <returns></returns>
		public iQueueProcessorConfig CreateConfigObject(OdbcDataSource dsn, string plugName, string instanceName)
		{
			this.m_LastErrorMsg = String.Empty;
			try
			{
                Assembly assembly;
                assembly = Assembly.LoadFrom(this._PluginDLL);
                Type objType = assembly.GetType(this.ToCreateConfigObjectString());
				System.Console.WriteLine(this.ToCreateConfigObjectString());
                // This overload needs a three-parameter constructor and passes plugName between
                // dsn and instanceName.
                ConstructorInfo cons = objType.GetConstructor(new Type[] { typeof(OdbcDataSource), typeof(string), typeof(string) });
                object obj = cons.Invoke(new object[] { dsn, plugName, instanceName});
				return (iQueueProcessorConfig)obj;

			}
			catch (Exception e)
			{
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
				this.m_LastErrorMsg = e.Message;
				return null;
			}
		}


		/// <summary>
		/// creates a ui config object instance, if there is one.
		/// </summary>
		/// <param name="dsn"></param>
		/// <param name="instanceName"></param>
		/// <returns></returns>
		public object CreateUIConfigObject(OdbcDataSource dsn, string instanceName)
		{
			this.m_LastErrorMsg = String.Empty;

			if (this._ConfigUIClassName == "")
				return null;

			try
			{
                Assembly assembly;
                assembly = Assembly.LoadFrom(this._PluginDLL);
                Type objType = assembly.GetType(this.ToCreateConfigUIObjectString());
                // A new configuration object is built first with the two-argument constructor and
                // then handed to the UI class, which needs a public constructor accepting an
                // iQueueProcessorConfig.
                Type cfgType = assembly.GetType(this.ToCreateConfigObjectString());

                ConstructorInfo cons = cfgType.GetConstructor(new Type[] { typeof(OdbcDataSource) , typeof(string) });
                object obj = cons.Invoke(new object[] { dsn, instanceName });

                cons = objType.GetConstructor(new Type[] { typeof(iQueueProcessorConfig)});
				object uiobj = cons.Invoke(new object[] { obj});
				return uiobj;

			}
			catch (Exception e)
			{
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
				this.m_LastErrorMsg = e.Message;
				return null;
			}

		}

		/// <summary>
		/// creates a ui config object instance, if there is one.
		/// </summary>
		/// <param name="cfg"></param>
		/// <returns></returns>
		public object CreateUIConfigObject(iQueueProcessorConfig cfg)
		{
			// Uses the caller's existing configuration object, so no new configuration is built
			// from the database here.
			this.m_LastErrorMsg = String.Empty;

			if (this._ConfigUIClassName == "")
				return null;

			try
			{
                Assembly assembly;
                assembly = Assembly.LoadFrom(this._PluginDLL);
                Type objType = assembly.GetType(this.ToCreateConfigUIObjectString());

                ConstructorInfo cons = objType.GetConstructor(new Type[] { typeof(iQueueProcessorConfig) });
                object uiobj = cons.Invoke(new object[] { cfg});
				return uiobj;

			}
			catch (Exception e)
			{
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
				this.m_LastErrorMsg = e.Message;
				return null;
			}
		}
	}
}
