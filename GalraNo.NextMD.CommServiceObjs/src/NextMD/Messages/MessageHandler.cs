/*
 * Builds a lookup of message handlers keyed by type GUID plus type ID, and each handler can
 * construct the processor class suited to a message's client version. MessageHandlerDictionary
 * fills itself either by parsing XML files through parser callbacks or by scanning an assembly for
 * iMessageProcessor classes and their attributes; handlers that name a DLL are validated and then
 * added. MessageHandler.Validate resolves each PluginAssemblyInfo's constructor by loading its DLL
 * and sorts the entries from highest to lowest minimum version, an order the version indexer of
 * PluginAssemblyInfoCollection relies on. CreateObject then picks an entry by client version and
 * invokes its cached constructor.
 */
using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Core.ExceptionHandling;
using System.Reflection;
using GalraNo.NextMD.Attributes;
using System.IO;

namespace GalraNo.NextMD.Messages
{
    /// <summary>
    /// One versioned implementation of a handler: the lowest client version it serves, the DLL and
    /// class that provide it, and the constructor that InitializeConstructor resolves from them.
    /// </summary>
    internal sealed class PluginAssemblyInfo : IComparable
    {
        #region XML Node Names
        private const String XML_ATT_MIN_VERSION = "MIN_VERSION";
        private const String XML_ATT_DLL_NAME = "DLL_NAME";
        private const String XML_ATT_CLASS_NAME = "CLASS_NAME";
        #endregion

        #region Private Members

        private String m_MinVersion;
        private String m_DLLName;
        private String m_ClassName;
        private ConstructorInfo m_Constructor;

        #endregion

        #region Constructors

        /// <summary>
        /// Entry created when a MIN_VERSION value is read; DLL and class are filled in later
        /// through SetValue. A null minVersion throws on Trim.
        /// </summary>
        public PluginAssemblyInfo(String minVersion)
        {
            m_MinVersion = minVersion.Trim();
            m_Constructor = null;
            m_DLLName = String.Empty;
            m_ClassName = String.Empty;
        }

        /// <summary>
        /// Entry whose DLL and class are known up front, as built from attributes or by the
        /// explicit handler constructor.
        /// </summary>
        public PluginAssemblyInfo(String minVersion, String dllName, String className)
        {
            m_MinVersion = minVersion.Trim();
            m_Constructor = null;
            m_DLLName = dllName;
            m_ClassName = className;
        }

        #endregion

        #region Public Properties

        public String MinVersion
        {
            get
            {
                return m_MinVersion;
            }
        }

        public String DLLName
        {
            get
            {
                return m_DLLName;
            }
        }

        public String ClassName
        {
            get
            {
                return m_ClassName;
            }
        }

        #endregion

        #region Public Methods

        public override string ToString()
        {
            return m_MinVersion;
        }


        /// <summary>
        /// Use the class name as the object name when creating
        /// the object from assembly.
        /// </summary>
        /// <returns></returns>
        public String ToCreateObjectString()
        {
            // The class name must be namespace-qualified, because InitializeConstructor passes it
            // to Assembly.GetType.
            return String.Format("{0}", m_ClassName);
        }

        public String ToDebugString()
        {
            // Example: MIN_VERSION "", DLL "Foo.dll" and class "A.B" give a tab, "Min Version :
            // DEFAULT  -- Foo.A.B" and a newline.
            return String.Format("\tMin Version :  {0}  -- {1}.{2}\n",
                (m_MinVersion.Length == 0 ? "DEFAULT" : m_MinVersion), m_DLLName.Replace(".dll", ""), m_ClassName);
        }

        /// <summary>
        /// Null until InitializeConstructor succeeds.
        /// </summary>
        public ConstructorInfo ClassConstructor
        {
            get
            {
                return m_Constructor;
            }
        }

        /// <summary>
        /// Matches the attribute name case-insensitively after trimming and trims the value, e.g.
        /// (" dll_name ", " X.dll ") stores "X.dll". Any other name returns false so the caller can
        /// tell it was ignored.
        /// </summary>
        public bool SetValue(String FldName, String val)
        {
            bool retval = true;

            switch (FldName.Trim().ToUpper())
            {
                case PluginAssemblyInfo.XML_ATT_MIN_VERSION:
                    m_MinVersion = val.Trim();
                    break;

                case PluginAssemblyInfo.XML_ATT_DLL_NAME:
                    m_DLLName = val.Trim();
                    break;

                case PluginAssemblyInfo.XML_ATT_CLASS_NAME:
                    m_ClassName = val.Trim();
                    break;

                default:
                    retval = false;
                    break;
            }

            return retval;
        }

        /// <summary>
        /// MinVersion is compared part by part, numerically where both parts are numbers, so "9.0"
        /// sorts before "10.0"; other objects compare as equal.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj is PluginAssemblyInfo)
            {
                return CompareVersions(m_MinVersion, ((PluginAssemblyInfo)obj).MinVersion);
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Common parts are compared left to right, and when all agree the version with more parts
        /// sorts later, so "9" &lt; "9.0" &lt; "9.0.1". An empty version splits into one empty
        /// part, which does not parse and compares ordinally below any non-empty part, so the
        /// default entry sorts lowest.
        /// </summary>
        private static int CompareVersions(String a, String b)
        {
            String[] x = a.Split('.');
            String[] y = b.Split('.');
            for (int i = 0; i < x.Length && i < y.Length; i++)
            {
                int m, n;
                // A numeric compare needs both parts to parse; otherwise the compare is ordinal,
                // e.g. "9a" against "10" puts "10" first because '1' < '9'.
                int c = (Int32.TryParse(x[i], out m) && Int32.TryParse(y[i], out n)) ? m.CompareTo(n) : String.CompareOrdinal(x[i], y[i]);
                if (c != 0)
                {
                    return c;
                }
            }
            return x.Length.CompareTo(y.Length);
        }

        /// <summary>
        /// Leaves m_Constructor null, without error, for an empty DLL name, the PLACEHOLDER name or
        /// an empty class name; such an entry can still be picked by the version indexer. If
        /// DLLName is rooted, Path.Combine returns it unchanged.
        /// </summary>
        public void InitializeConstructor()
        {
            try
            {
                m_Constructor = null;
                //check to see if we have a dll, otherwise return
                if (string.IsNullOrEmpty(DLLName))
                {
                    return;
                }
                //check to see if it is a placeholder and hence return
                if (DLLName.Equals("PLACEHOLDER"))
                {
                    return;
                }
                //Check to see if we have a class name.
                if (string.IsNullOrEmpty(ToCreateObjectString()))
                {
                    return;
                }

                // Load in memory the assembly; a bare DLL name is taken from the executable's folder,
                // where LoadFromAssembly found it.
                Assembly a = Assembly.LoadFrom(System.IO.Path.Combine(GalraNo.NextMD.UtilityFunctions.GetExecutableFolder(), DLLName));
                if (a == null)
                {
                    throw new Exception("Failed to load Assembly : " + DLLName);
                }

                //Get the type info from the assembly
                Type type = a.GetType(this.ToCreateObjectString());
                if (type == null)
                {
                    throw new Exception("Type Retrival Invokation Failed  : " + ToCreateObjectString());
                }

                //Get one contructor for the type ( right only one constructor is being used.)
                ConstructorInfo[] coninfo = type.GetConstructors();
                // The first public constructor is kept, and GetConstructors returns them in no
                // guaranteed order. CreateObject invokes it with config, message and bulk flag, so
                // the plugin class needs one public constructor of that shape; an empty array
                // makes coninfo[0] throw, which the catch logs.
                if (coninfo == null)
                {
                    throw new Exception("Can not find constructor information");
                }

                if (coninfo[0] == null)
                {
                    throw new Exception("Can not find constructor information");
                }
                m_Constructor = coninfo[0]; ;
            }
            catch (Exception x)
            {
                // Any failure leaves the entry without a constructor and is logged with the GUI
                // off; the exception does not reach Validate.
                m_Constructor = null;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);

            }
        }

        #endregion
    }

    /// <summary>
    /// Plugin entries of one handler; Validate sorts them from highest to lowest MinVersion before
    /// the version indexer is used.
    /// </summary>
    internal sealed class PluginAssemblyInfoCollection : List<PluginAssemblyInfo>
    {
        public PluginAssemblyInfoCollection() : base()
        {
        }

        public PluginAssemblyInfo this[String version]
        {
            get
            {
                // A single entry serves every client version, whatever its MinVersion.
                if (this.Count == 1)
                {
                    return base[0];
                }

                // Picks the first entry whose MinVersion is at or below the client version;
                // with none, the last entry. Example: entries "9.2", "9.0", "" and client "9.1"
                // give "9.0", and client "9.0" gives "9.0". An empty list makes k -1 and throws.
                int k = -1;
                foreach (PluginAssemblyInfo p in this)
                {
                    k++;
                    // The probe entry carries the client version. A null version is treated as
                    // empty, which matches only an entry whose MinVersion is also empty; without
                    // one, the last entry is returned.
                    if (p.CompareTo(new PluginAssemblyInfo(version ?? String.Empty)) <= 0)
                    {
                        break;
                    }
                }

                return base[k];
            }
        }

    }

    /// <summary>
    /// Describes one message type and creates its processor objects. Identity and metadata come
    /// from XML values through SetValue, from attributes through the Type constructor, or from the
    /// explicit constructor. Plugins holds the version-specific implementations, and CurrentPlugin
    /// is the entry that XML DLL_NAME and CLASS_NAME values are written into.
    /// </summary>
    public sealed class MessageHandler : iMessageTypeHandler
    {
        #region XML Node Names
        private const String XML_MIN_VERSION_NODE = "MIN_VERSION";
        private const String XML_TYPE_GUID = "TYPE_GUID";
        private const String XML_TYPE_ID = "TYPE_ID";
        private const String XML_TYPE_NAME = "TYPE_NAME";
        private const String XML_DESCRIPTION = "DESCRIPTION";
        private const String XML_DLL_NAME = "DLL_NAME";
        private const String XML_CLASS_NAME = "CLASS_NAME";
        private const String XML_IGNORE_FILE_NAME = "IGNORE_FILE_NAME";
        private const String XML_USE_NTIER = "USE_NTIER";
        private const String XML_PRIORITY = "PRIORITY";
        private bool m_IgnoreFileNameField;
        private bool m_UseNTierModel;
        private MessageProcessorProductCategory m_Category;

        #endregion
        /// <summary>
        /// Field initializers start every string empty, so a field the Type constructor does not
        /// set stays empty rather than null.
        /// </summary>
        private String m_Name = String.Empty;
        private String m_TypeID = String.Empty;
        private String m_TypeGUID = String.Empty;
        private String m_Description = String.Empty;
        private String m_DLLName = String.Empty;
        private String m_ClassName = String.Empty;
        private PluginAssemblyInfoCollection Plugins = new PluginAssemblyInfoCollection();
        /// <summary>
        /// Entry most recently started by a MIN_VERSION value; null until then.
        /// </summary>
        private PluginAssemblyInfo CurrentPlugin;
        private MessageHandlerDictionary m_Parent;

        #region Constructors
        /// <summary>
        /// A handler without a parent; processors it creates get a null ParentHandlerList.
        /// </summary>
        public MessageHandler()
        {
            m_Name = String.Empty;
            m_DLLName = String.Empty;
            m_ClassName = String.Empty;
            m_TypeGUID = String.Empty;
            m_TypeID = string.Empty;
            m_Description = String.Empty;
            this.m_IgnoreFileNameField = false;
            this.m_Parent = null;
            this.m_Category = MessageProcessorProductCategory.Default;
            this.m_UseNTierModel = false;
            Priority = MessagePriority.Normal;

        }

        /// <summary>
        /// Used by the XML parser when a RECORD starts; the owning dictionary is kept and handed to
        /// every processor this handler creates.
        /// </summary>
        public MessageHandler(MessageHandlerDictionary parent)
        {
            m_Name = String.Empty;
            m_DLLName = String.Empty;
            m_ClassName = String.Empty;
            m_TypeGUID = String.Empty;
            m_TypeID = String.Empty;
            m_Description = String.Empty;
            this.m_IgnoreFileNameField = false;
            this.m_Parent = parent;
            this.m_Category = MessageProcessorProductCategory.Default;
            this.m_UseNTierModel = false;
            Priority = MessagePriority.Normal;
            
        }

        /// <summary>
        /// One plugin entry with an empty MinVersion is added, so this handler serves every client
        /// version with the given DLL and class.
        /// </summary>
        public MessageHandler(String name, String typeGuid, String typeId, String dllName, String className,
            String description, bool ignoreFileName, MessageHandlerDictionary parent, bool userNTierModel)
        {
            m_Name = name;
            m_DLLName = dllName;
            m_ClassName = className;
            Plugins.Add(new PluginAssemblyInfo(String.Empty, dllName, className));
            m_TypeGUID = typeGuid;
            m_TypeID = typeId;
            m_Description = description;
            this.m_IgnoreFileNameField = ignoreFileName;
            this.m_Parent = parent;
            this.m_Category = MessageProcessorProductCategory.Default;
            this.m_UseNTierModel = userNTierModel;
            Priority = MessagePriority.Normal;
           
        }

        /// <summary>
        /// The handler of one of the class's message types (typeId); version attributes add a plugin
        /// entry each; a class without them is its own entry for every client version.
        /// </summary>
        public MessageHandler(Type t, string assemblyName, MessageHandlerDictionary parent, string typeId)
        {
            this.m_DLLName = assemblyName;
            this.m_ClassName = t.Name;
            this.m_Parent = parent;
            this.Priority = MessagePriority.Normal;
            
            // Get information from the attributes
            foreach (object attr in t.GetCustomAttributes(true))
            {
                // Only the class attribute whose MessageTypeId equals typeId sets identity and
                // metadata. If none matches, TypeID stays empty.
                if (attr is MessageProcessorClassAttribute && ((MessageProcessorClassAttribute)attr).MessageTypeId == typeId)
                {
                    this.m_TypeID = ((MessageProcessorClassAttribute)attr).MessageTypeId;
                    this.m_TypeGUID = UtilityFunctions.ReplaceGuidChars(((MessageProcessorClassAttribute)attr).TypeGuid);
                    this.m_Description = ((MessageProcessorClassAttribute)attr).Description;
                    this.m_IgnoreFileNameField = ((MessageProcessorClassAttribute)attr).IngoreFileNameField;
                    this.m_Name = ((MessageProcessorClassAttribute)attr).Name;
                    this.m_UseNTierModel = ((MessageProcessorClassAttribute)attr).UseNTierModel;
                    this.Priority = ((MessageProcessorClassAttribute)attr).Priority;
                }

                // Category and version attributes apply to every handler built from the class;
                // without a category attribute, m_Category keeps the enum's zero value.
                if (attr is MessageProcessorClassCategoryAttribute)
                {
                    this.m_Category = ((MessageProcessorClassCategoryAttribute)attr).Category;
                }

                if (attr is MessageProcessorClassVersionAttribute)
                {
                    // Version entries take their class name from the attribute's TypeName, which
                    // is later passed to Assembly.GetType.
                    this.Plugins.Add(new PluginAssemblyInfo(((MessageProcessorClassVersionAttribute)attr).MinVersion,
                        assemblyName, ((MessageProcessorClassVersionAttribute)attr).TypeName));
                }
            }
            // The fallback entry uses t.FullName, the namespace-qualified name that GetType needs,
            // while m_ClassName holds only t.Name.
            if (this.Plugins.Count == 0)
                this.Plugins.Add(new PluginAssemblyInfo(string.Empty, assemblyName, t.FullName));
        }
        #endregion

        #region Public Properties
        public String ID
        {
            get
            {
                // Dictionary key: the GUID and then the type id, both trimmed and upper-cased,
                // e.g. GUID "ab12 " and type id "x" give "AB12X".
                return TypeGUID.ToUpper().Trim() + TypeID.ToUpper().Trim();
            }
        }

        public String Name
        {
            get
            {
                return m_Name;
            }
        }

        public String TypeID
        {
            get
            {
                return m_TypeID;
            }
        }

        public String TypeGUID
        {
            get
            {
                return m_TypeGUID;
            }
        }

        public bool IgnoreFileAttachmentName
        {
            get
            {
                return m_IgnoreFileNameField;
            }
        }

        public String DLLName
        {
            get
            {
                return m_DLLName;
            }
        }

        public String ClassName
        {
            get
            {
                return m_ClassName;
            }
        }

        public String Description
        {
            get
            {
                return m_Description;
            }
        }

        public Boolean UseNTierModel
        {
            get
            {
                return m_UseNTierModel;
            }
        }

        public MessageProcessorProductCategory Category
        {
            get
            {
                return this.m_Category;
            }
        }

        public override string ToString()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();

            // The name goes on one line, followed by one debug line per plugin entry in the
            // current list order.
            sb.AppendFormat("{0}\n", this.Name);

            foreach (PluginAssemblyInfo p in this.Plugins)
            {
                sb.Append(p.ToDebugString());
            }

            return sb.ToString();
        }

        /// <summary>
        /// Defaults to Normal in every constructor; an XML PRIORITY value or the class attribute
        /// overrides it.
        /// </summary>
        public MessagePriority Priority
        {
            get;
            set;
        }

        #endregion

        #region Public Methods
        /// <summary>
        /// Called once for each XML value or PLUGIN attribute, keyed by node or attribute name.
        /// GUID and type id are upper-cased here, so ID stays the same whatever case the file uses.
        /// Unknown names are ignored, and the result is always true.
        /// </summary>
        public bool SetValue(String FieldName, String val)
        {
            bool retval = true;

            switch (FieldName.Trim().ToUpper())
            {
                case MessageHandler.XML_TYPE_GUID:
                    m_TypeGUID = val.Trim().ToUpper();
                    break;

                case MessageHandler.XML_TYPE_ID:
                    m_TypeID = val.Trim().ToUpper();
                    break;

                case MessageHandler.XML_TYPE_NAME:
                    m_Name = val.Trim();
                    break;

                case MessageHandler.XML_DESCRIPTION:
                    m_Description = val.Trim();
                    break;

                // Each MIN_VERSION starts a new plugin entry, so DLL_NAME and CLASS_NAME must
                // follow their MIN_VERSION. Before any MIN_VERSION, CurrentPlugin is null and
                // those two cases throw NullReferenceException.
                case MessageHandler.XML_MIN_VERSION_NODE:
                    CurrentPlugin = new PluginAssemblyInfo(val);
                    Plugins.Add(CurrentPlugin);
                    break;

                case MessageHandler.XML_DLL_NAME:
                    m_DLLName = val;
                    // The plugin gets the executable folder prefixed by plain string
                    // concatenation, while m_DLLName keeps the raw value that the dictionary tests
                    // for emptiness.
                    CurrentPlugin.SetValue(FieldName, UtilityFunctions.GetExecutableFolder() + val);
                    break;

                case MessageHandler.XML_CLASS_NAME:
                    m_ClassName = val;
                    CurrentPlugin.SetValue(FieldName, val);
                    break;

                case MessageHandler.XML_IGNORE_FILE_NAME:
                    m_IgnoreFileNameField = UtilityFunctions.ConvertToBool(val);
                    break;

                case MessageHandler.XML_USE_NTIER:
                    m_UseNTierModel = UtilityFunctions.ConvertToBool(val);
                    break;

                case MessageHandler.XML_PRIORITY:
                    // A value that is not an integer throws FormatException; an integer outside
                    // MessagePriority's members is still cast.
                    this.Priority = (MessagePriority)Convert.ToInt32(val);
                    break;

                default:
                    break;
            }

            return retval;

        }

        /// <summary>
        /// Must run before CreateObject. It resolves every entry's constructor, then Sort
        /// (ascending by CompareTo) and Reverse put the highest MinVersion first, the order the
        /// version indexer scans. Failures are logged, and the result is always an empty string.
        /// </summary>
        public String Validate()
        {
            String retval = String.Empty;

            try
            {
                foreach (PluginAssemblyInfo p in Plugins)
                {
                    p.InitializeConstructor();
                }

                Plugins.Sort();
                Plugins.Reverse();
            }
            catch (Exception x)
            {
                retval = String.Empty;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
            }

            return retval;
        }

        public iMessageProcessor CreateObject(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
        {
            // Picks the entry for the message's client version and invokes its cached constructor
            // with config, message and bulk flag; ClassConstructor is null unless Validate
            // resolved it. The new processor is given the dictionary that owns this handler.
            PluginAssemblyInfo p = Plugins[msg.SiteInfo.ClientVersion];
            ConstructorInfo ci = p.ClassConstructor;
            object obj = ci.Invoke(new Object[] { cfg, msg, isPartOfBulkMessage });
            if (obj == null)
            {
                throw new Exception("Constructor Invokation Failed : " + p.ToCreateObjectString());
            }
            (obj as iMessageProcessor).ParentHandlerList = this.m_Parent;
            return (iMessageProcessor)obj;
        }

        public iMessageProcessor CreateObject(ref iQueueProcessorConfig cfg, ref GalraNo.GaldaRel.Contracts.QueuedMessage msg, bool isPartOfBulkMessage)
        {
            // Same as the iNextMDMessage overload, except that the client version comes from
            // msg.Site.
            PluginAssemblyInfo p = Plugins[msg.Site.ClientVersion];
            ConstructorInfo ci = p.ClassConstructor;
            object obj = ci.Invoke(new Object[] { cfg, msg, isPartOfBulkMessage });
            if (obj == null)
            {
                throw new Exception("Constructor Invokation Failed : " + p.ToCreateObjectString());
            }
            (obj as iMessageProcessor).ParentHandlerList = this.m_Parent;
            return (iMessageProcessor)obj;
        }

        public iMessageProcessor CreateObject<TQueueProcessorConfig>(ref TQueueProcessorConfig cfg, ref GalraNo.GaldaRel.Contracts.QueuedMessage msg, bool isPartOfBulkMessage)
        {
            // The generic config is boxed into the argument array, so the plugin constructor's
            // first parameter must accept its runtime type.
            PluginAssemblyInfo p = Plugins[msg.Site.ClientVersion];
            ConstructorInfo ci = p.ClassConstructor;
            object obj = ci.Invoke(new Object[] { cfg, msg, isPartOfBulkMessage });
            if (obj == null)
            {
                throw new Exception("Constructor Invokation Failed : " + p.ToCreateObjectString());
            }
            (obj as iMessageProcessor).ParentHandlerList = this.m_Parent;
            return (iMessageProcessor)obj;
        }

        /// <summary>A message on its own (not part of a bulk message).</summary>
        public iMessageProcessor CreateObject<TQueueProcessConfig>(ref TQueueProcessConfig cfg, ref iNextMDMessage msg)
        {
            return CreateObject<TQueueProcessConfig>(ref cfg, ref msg, false);
        }

        public iMessageProcessor CreateObject<TQueueProcessConfig>(ref TQueueProcessConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
        {
            // Same selection and construction as above, with the version taken from msg.SiteInfo.
            PluginAssemblyInfo p = Plugins[msg.SiteInfo.ClientVersion];
            ConstructorInfo ci = p.ClassConstructor;
            object obj = ci.Invoke(new Object[] { cfg, msg, isPartOfBulkMessage });
            if (obj == null)
            {
                throw new Exception("Constructor Invokation Failed : " + p.ToCreateObjectString());
            }
            (obj as iMessageProcessor).ParentHandlerList = this.m_Parent;
            return (iMessageProcessor)obj;
        }
        #endregion

    }

    /// <summary>
    /// Handlers keyed by MessageHandler.ID. Each load goes first into m_TempDictionary, so only the
    /// handlers from that file or assembly are validated and added.
    /// </summary>
    public sealed class MessageHandlerDictionary : Dictionary<String, MessageHandler>
    {
        #region XML Node Names
        private const String XML_TYPE_GUID = "TYPE_GUID";
        private const String XML_RECORD_NODE = "RECORD";
        private const String XML_PLUGIN_NODE = "PLUGIN";
        #endregion

        private Dictionary<String, MessageHandler> m_TempDictionary;

        private MessageHandler CurrentMsgHandler;
        /// <summary>
        /// Loads one XML file at construction; failures are logged, not thrown.
        /// </summary>
        public MessageHandlerDictionary(String MessageTypesXmlFile) : base()
        {
            AppendXMLMessageTypeFile(MessageTypesXmlFile);
        }

        public MessageHandlerDictionary() : base()
        {
        }

        public MessageHandlerDictionary(DirectoryInfo dir) : base()
        {
            // Every *.xml file in the directory is parsed in turn; an ID already added from an
            // earlier file makes the later file's Add fail, and that failure is logged.
            FileInfo[] files = dir.GetFiles("*.xml");
            foreach (FileInfo f in files)
            {
                AppendXMLMessageTypeFile(f.FullName);
            }
        }

        /// <summary>
        /// Parsing drives the three callbacks below, which build handlers in m_TempDictionary; only
        /// after the whole file parses are handlers with a DLL name validated and added. A parse
        /// failure or a duplicate key is logged and returns false, and handlers from the file that
        /// were already added remain.
        /// </summary>
        public bool AppendXMLMessageTypeFile(String MessageTypeFile)
        {
            bool retval = true;

            try
            {
                this.m_TempDictionary = null;
                this.m_TempDictionary = new Dictionary<string, MessageHandler>();

                GalraNo.NextMD.Core.XMLGenericParser par = new GalraNo.NextMD.Core.XMLGenericParser();

                par.OnNodeValue += new GalraNo.NextMD.Core.evtOnGenParserNodeValue(tr_OnNodeValue);
                par.OnParentNodeValue += new GalraNo.NextMD.Core.evtOnGenParserParentNode(tr_OnParentNodeValue);
                par.OnAttributeValue += new GalraNo.NextMD.Core.evtOnGenParserAttributeValue(tr_OnAttributeValue);

                par.ParseXMLFile(MessageTypeFile);

                // Add all the handlers that name an assembly.
                foreach (MessageHandler treeHandler in this.m_TempDictionary.Values)
                {
                    // Records without a DLL_NAME are dropped; Add throws on an ID already present,
                    // which ends the loop.
                    if (!string.IsNullOrEmpty(treeHandler.DLLName))
                    {
                        treeHandler.Validate();
                        Add(treeHandler.ID, treeHandler);
                    }
                }

            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
                retval = false;

            }

            return retval;
        }



        /// <summary>
        /// Scans the DLL in the executable's folder for classes implementing iMessageProcessor and
        /// builds one handler per class attribute. A missing file returns true with nothing loaded;
        /// load or type errors are logged and return false.
        /// </summary>
        public bool LoadFromAssembly(String assemblyName)
        {
            bool retval = true;

            try
            {
                if (!System.IO.File.Exists(System.IO.Path.Combine(GalraNo.NextMD.UtilityFunctions.GetExecutableFolder(),assemblyName)))
                    return retval;
                //clear memeory
                this.m_TempDictionary = null;
                this.m_TempDictionary = new Dictionary<string, MessageHandler>();

                Assembly a = Assembly.LoadFile(System.IO.Path.Combine(GalraNo.NextMD.UtilityFunctions.GetExecutableFolder(), assemblyName));
                Type[] types = a.GetTypes();
                
                foreach (Type t in types)
                {
                    // See if class implements iMessageProcessor.
                    Type calcType = t.GetInterface("iMessageProcessor");
                    // GetInterface matches by simple name, so any interface named
                    // iMessageProcessor counts.
                    if (calcType != null)
                    {
                        // One handler for each message type the class serves.
                        foreach (MessageProcessorClassAttribute attr in t.GetCustomAttributes(typeof(MessageProcessorClassAttribute), true))
                        {
                            MessageHandler handler = new MessageHandler(t, assemblyName, this, attr.MessageTypeId);


                            // An attribute with an empty MessageTypeId yields an empty TypeID, and
                            // its handler is skipped.
                            if (!string.IsNullOrEmpty(handler.TypeID))
                            {
                                this.m_TempDictionary.Add(handler.ID, handler);
                            }
                        }
                    }
                }

                // Add all the handlers that name an assembly.
                foreach (MessageHandler treeHandler in this.m_TempDictionary.Values)
                {
                    if (!string.IsNullOrEmpty(treeHandler.DLLName))
                    {
                        treeHandler.Validate();
                        Add(treeHandler.ID, treeHandler);
                    }
                }

            }
            catch (Exception x)
            {
                retval = false;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);

            }

            return retval;
        }

        /// <summary>
        /// Only values directly under a RECORD element are used. The TYPE_GUID value also registers
        /// the handler under its ID at that moment, so a TYPE_ID read later is missing from that
        /// temporary key, though the final Add recomputes ID. Two records sharing that key throw
        /// and abort the file, and a record without TYPE_GUID is never kept.
        /// </summary>
        private void tr_OnNodeValue(String parent, String node_name, object val)
        {
            if (parent.ToUpper().Trim() != XML_RECORD_NODE)
            {
                return;
            }

            switch (node_name.Trim().ToUpper())
            {
                case XML_TYPE_GUID:
                    CurrentMsgHandler.SetValue(node_name, val.ToString());
                    m_TempDictionary.Add(CurrentMsgHandler.ID, CurrentMsgHandler);
                    break;

                default:
                    CurrentMsgHandler.SetValue(node_name, val.ToString());
                    break;
            }
        }

        /// <summary>
        /// Each RECORD element starts a fresh handler that the values which follow fill in.
        /// </summary>
        private void tr_OnParentNodeValue(String node_name)
        {
            switch (node_name.Trim().ToUpper())
            {
                case XML_RECORD_NODE:
                    CurrentMsgHandler = new MessageHandler(this);
                    break;

                default:
                    break;
            }
        }

        /// <summary>
        /// Attributes of a PLUGIN element go to the current record's handler, which routes
        /// MIN_VERSION, DLL_NAME and CLASS_NAME to its plugin entries.
        /// </summary>
        private void tr_OnAttributeValue(String parent, String node_name, String attr_name, object val)
        {
            if (node_name.Trim().ToUpper() != XML_PLUGIN_NODE)
            {
                return;
            }
            CurrentMsgHandler.SetValue(attr_name, val.ToString());
        }

        /// <summary>
        /// An unknown key falls back to the entry stored under "UNKOWN"; if that is absent too, the
        /// base indexer throws KeyNotFoundException. This indexer hides the base one, so it applies
        /// only through a MessageHandlerDictionary reference and offers no setter.
        /// </summary>
        public new MessageHandler this[String messageKey]
        {
            get
            {
                if (this.ContainsKey(messageKey))
                {
                    return base[messageKey];
                }
                else
                {
                    return base["UNKOWN"];
                }
            }
        }
    }
}
