/*
 * Holds process-wide settings as static fields in GlobalSettings, plus two plain data records,
 * FolderInfo and DocumentInfo, that the rest of the program fills and passes around.
 * GlobalSettings needs no instance: each value is set once at type initialization and then read or
 * replaced through static properties, so a change made anywhere is seen by every later reader.
 * FolderInfo and DocumentInfo copy EnterpriseId, PracticeId and UserId from GlobalSettings when
 * they are constructed, so those settings must be assigned first, and UserId must hold integer
 * text at that moment. After construction the records do not track later changes to
 * GlobalSettings.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace GalraNo.EMR.Dialogs.Documents
{
	/// <summary>
	/// Every member is static, so creating an instance gives access to nothing extra. Read-only
	/// properties here have no setter, so their field values stay at the defaults below for the
	/// life of the process.
	/// </summary>
	public class GlobalSettings 
	{
        #region Theme Declarations
        private static Theme _currentTheme = Theme.GALRANO_DEFAULT_THEME;
        /// <summary>
        /// Stays null until CustomThemes is assigned, so readers must handle a null array.
        /// </summary>
        private static Theme[] _customThemes = null;
        #endregion

        private static string _errorLogFile = "DocumentBuilder.nglog";
        /// <summary>
        /// Static field initializers run in textual order, so the next two paths are built from
        /// this default once, giving c:\temp\compile\ and c:\temp\new document.doc. Changing
        /// TempWorkDirectory later does not rebuild them.
        /// </summary>
        private static string _sTempWorkingDirectory = @"c:\temp";
        private static string _sCompileWorkingDirectory = _sTempWorkingDirectory + @"\compile\";
        private static string _sDSONewDocument = _sTempWorkingDirectory + @"\new document.doc";
        private static string _sDocumentTemplate = @"c:\NGWORDNormal.dot";
		/// <summary>
		/// Boxed so they can be passed by reference to COM calls that take object parameters. The
		/// same box is shared by every caller.
		/// </summary>
		private static object _oComFalse = false;
		private static object _oComTrue = true;
		/// <summary>
		/// Missing.Value is the interop marker for an omitted optional COM argument. This field is
		/// public and is also exposed through ComBlank, so it can be replaced either way.
		/// </summary>
		public static object _oComBlank = System.Reflection.Missing.Value;
        private static string _ApplicationTitle = "GalraNo Document Builder";
        /// <summary>
        /// Application.ProductVersion is read once, when the type is first used, and has no setter
        /// afterwards.
        /// </summary>
        private static string _ApplicationVersion = Application.ProductVersion;
        private static Form _mainAppForm = null;
        private static int _maxFilenameLength = 120;        // 128 the maximum but some servers don't support more than 120
        private static int _maxMacroNameLength = 61;        // 64 maximum - current n27_Macro_Collection field setting
        private static string _documentExportDirectory = @"c:\Program Files\GalraNo Healthcare Systems\Documents\Export";
        private static string _audioDirectory = @"c:\Program Files\GalraNo Healthcare Systems\Documents\AudioImport";
        private static string _imageDirectory = @"c:\Program Files\GalraNo Healthcare Systems\Documents\";
        private static string _documentImportDirectory = @"c:\Program Files\GalraNo Healthcare Systems\Documents\Import";
        /// <summary>
        /// FolderInfo.Clear gives new folders a ParentId built with the same Guid.Empty.ToString()
        /// call, so a new folder's parent matches this root id until ParentId is set.
        /// </summary>
        private static string _rootDocumentFolderId = Guid.Empty.ToString();     // main root
        /// <summary>
        /// Null until a folder is selected, so readers must allow for no current folder.
        /// </summary>
        private static string _currentSelectedDocumentFolderId = null;

        /// <summary>
        /// Built with useUserOverride false, so the user's regional settings do not alter it. The
        /// NumberFormat getter also changes this one shared instance each time it is read.
        /// </summary>
        private static NumberFormatInfo _numberFormatInfo = new CultureInfo("en-US", false).NumberFormat;
        /// <summary>
        /// Both image lists stay null until MainImageList and LargeImageList are assigned.
        /// </summary>
        private static ImageList _imageList = null;
        private static ImageList _largeImageList = null;

        private static bool _bSplashScreen = false;
        private static bool _bStartBlankDocument = false;
        private static bool _bUseRecentFiles = true;
        private static bool _bAlwaysOnTop = false;
        private static int _iRecentFileCount = 10;

        private static bool _bOpenLockReadOnly = false;
        private static bool _bLogAllSQL = false;
        private static bool _bLogAllErrors = true;

        private static int _iAutoSaveMinutes = 10;
        private static bool _bAutoSaveDocument = false;
        private static string _sDocumentExportTable = "document_export_temp";
        private static string _sDocumentImportTable = "document_import_temp";
        private static string _sMacroXmlSpaceString = "_SpAcE_";

        private static bool _bAutoCompileDocument = false;
        private static bool _bShowMacroPageNumbers = false;
        private static bool _bScanMacroOnDocSave = false;

        /// <summary>
        /// Null until MenuControl is assigned.
        /// </summary>
        private static GalraNo.Controls.NGMenus ngMenuControl = null;

        private static bool _bWarnMacroDelete = true;

        private static string _enterpriseId = string.Empty;
        private static string _practiceId = string.Empty;
        /// <summary>
        /// The "0" default parses with Convert.ToInt32, so FolderInfo and DocumentInfo can be built
        /// before a login sets UserId. An empty string here would throw FormatException in their
        /// constructors.
        /// </summary>
        private static string _userId = "0";
        private static string _groupId = string.Empty;
        private static string _stationId = string.Empty;
        private static string _dbVersion = string.Empty;
        private static string _dbName = string.Empty;
        private static string _dbTypeName = string.Empty;
        /// <summary>
        /// Null until GroupPermissions is set, so permission checks must handle a null object.
        /// </summary>
        private static Permissions _groupPermissions = null;
        private static int _dbDocumentSecurityId = 17;
        private static string _dbDocumentSecurityItemType = "D";

        private static string _paramNoInstanceCheck = "-noinstancecheck";
        private static string _galraNoSystemUserId = "-1";      // make sure User Id is a non existing user id
        /// <summary>
        /// Null until CurrentDocument is assigned.
        /// </summary>
        private static DocumentInfo _documentInfo = null;
        private static string _blankDocumentURL = "about:blank";
        private static int _loadWaitTime = 10;
        private static int _supportedOfficeVersion = 11;
        /// <summary>
        /// Fixed XML namespace and element names, exposed read-only.
        /// </summary>
        private static string _xmlDocumentNamespace = "urn:document_1_0_0-schemas-galrano-com";
        private static string _xmlSchemaAlias = "GalraNo Document Schema v1.0";
        private static string _xmlMacroNodeName = "MACRO";
        private static string _xmlHardCodeNodeName = "HARDCODED";
        private static string _xmlSummaryNodeName = "SUMMARY";
        private static string _xmlBeginEndNodeName = "BEGINEND";
        private static string _xmlDocumentNodeName = "DOCUMENT";

        /// <summary>
        /// Default list views, which can be changed through FileOpenSaveListView and
        /// MacroCollectionView.
        /// </summary>
        private static View _fileOpenSaveListView = View.Details;
        private static String _dockingConfigFile = "DocumentBuilder.xml";
        private static View _macroCollectionView = View.LargeIcon;

        #region Properties

        #region Theme Properties
        public static Theme CurrentTheme
        {
            get { return _currentTheme; }
            set { _currentTheme = value; }
        }

        public static Theme[] CustomThemes
        {
            get { return _customThemes; }
            // Stores the caller's array reference as given, so later edits to that array show up
            // here too.
            set
            {
                _customThemes = value;

            }
        }
        #endregion

        public static string ErrorLogFile
        {
            get { return GlobalSettings._errorLogFile; }
        }

        public static string DocumentTemplate
        {
            get { return GlobalSettings._sDocumentTemplate; }
        }

        public static string TempWorkDirectory
        {
            get { return GlobalSettings._sTempWorkingDirectory; }
            // Only this field changes. CompileWorkingDirectory keeps its old value, while
            // InitialNewDocumentName uses whatever this holds when it is set.
            set { GlobalSettings._sTempWorkingDirectory = value; }
        }

        public static string CompileWorkingDirectory
        {
            get { return GlobalSettings._sCompileWorkingDirectory; }
            set { GlobalSettings._sCompileWorkingDirectory = value; }
        }

        public static string InitialNewDocumentName
        {
            get { return GlobalSettings._sDSONewDocument; }
            // The setter expects a bare file name, because it prepends the current temp directory.
            // For example, "x.doc" with the default gives c:\temp\x.doc. The getter returns the
            // full path, so passing a value read from the getter back to the setter would prefix
            // the directory a second time.
            set { GlobalSettings._sDSONewDocument = _sTempWorkingDirectory + @"\" + value; }
        }

        public static object ComTrue
        {
            get { return GlobalSettings._oComTrue; }
            // Replacing the box affects every later COM call that reads ComTrue.
            set { GlobalSettings._oComTrue = value; }
        }

        public static object ComFalse
        {
            get { return GlobalSettings._oComFalse; }
            // Replacing the box affects every later COM call that reads ComFalse.
            set { GlobalSettings._oComFalse = value; }
        }

        public static object ComBlank
        {
            get { return GlobalSettings._oComBlank; }
            set { GlobalSettings._oComBlank = value; }
        }

        public static string ApplicationTitle
        {
            get { return GlobalSettings._ApplicationTitle; }
            set { GlobalSettings._ApplicationTitle = value; }
        }

        public static string ApplicationVersion
        {
            get { return GlobalSettings._ApplicationVersion; }
        }

        public static Form MainForm
        {
            get { return GlobalSettings._mainAppForm; }
            set { GlobalSettings._mainAppForm = value; }
        }

        public static int MaxFilenameLength
        {
            // Read-only; see the note on the field for why it is below 128.
            get { return GlobalSettings._maxFilenameLength; }
        }

        public static string DocumentExportDirectory
        {
            get { return GlobalSettings._documentExportDirectory; }
            set { GlobalSettings._documentExportDirectory = value; }
        }

        public static string DocumentImportDirectory
        {
            get { return GlobalSettings._documentImportDirectory; }
            set { GlobalSettings._documentImportDirectory = value; }
        }

        public static string AudioDirectory
        {
            get { return GlobalSettings._audioDirectory; }
            set { GlobalSettings._audioDirectory = value; }
        }

        public static string ImageDirectory
        {
            get { return GlobalSettings._imageDirectory; }
            set { GlobalSettings._imageDirectory = value; }
        }

        public static NumberFormatInfo NumberFormat
        {
            // Every read sets the shared instance back to a comma group separator and zero decimal
            // digits before returning it. Any change a caller makes to the returned object lasts
            // only until the next read. For example, 1234567.ToString("N", NumberFormat) gives
            // "1,234,567".
            get
            {
                GlobalSettings._numberFormatInfo.NumberGroupSeparator = ",";
                GlobalSettings._numberFormatInfo.NumberDecimalDigits = 0;

                return GlobalSettings._numberFormatInfo;
            }
        }

        public static ImageList MainImageList
        {
            get { return GlobalSettings._imageList; }
            set { GlobalSettings._imageList = value; }
        }

        public static ImageList LargeImageList
        {
            get { return GlobalSettings._largeImageList; }
            set { GlobalSettings._largeImageList = value; }
        }

        public static bool SplashScreen
        {
            get { return GlobalSettings._bSplashScreen; }
            set { GlobalSettings._bSplashScreen = value; }
        }

        public static bool StartBlankDocument
        {
            get { return GlobalSettings._bStartBlankDocument; }
            set { GlobalSettings._bStartBlankDocument = value; }
        }

        public static bool UseRecentFiles
        {
            get { return GlobalSettings._bUseRecentFiles; }
            set { GlobalSettings._bUseRecentFiles = value; }
        }

        public static bool AlwaysOnTop
        {
            get { return GlobalSettings._bAlwaysOnTop; }
            set { GlobalSettings._bAlwaysOnTop = value; }
        }

        public static int RecentFileCount
        {
            // No range check is applied, so zero or negative values are stored as given.
            get { return GlobalSettings._iRecentFileCount; }
            set { GlobalSettings._iRecentFileCount = value; }
        }

        public static bool AutoCompileDocument
        {
            get { return GlobalSettings._bAutoCompileDocument; }
            set { GlobalSettings._bAutoCompileDocument = value; }
        }

        public static bool OpenLockReadOnly
        {
            get { return GlobalSettings._bOpenLockReadOnly; }
            set { GlobalSettings._bOpenLockReadOnly = value; }
        }

        public static bool LogAllSQL
        {
            get { return GlobalSettings._bLogAllSQL; }
            set { GlobalSettings._bLogAllSQL = value; }
        }

        public static bool LogAllErrors
        {
            get { return GlobalSettings._bLogAllErrors; }
            set { GlobalSettings._bLogAllErrors = value; }
        }

        public static int MaxMacroNameLength
        {
            // Read-only; see the note on the field for why it is below 64.
            get { return GlobalSettings._maxMacroNameLength; }
        }

        public static int AutoSaveMinutes
        {
            get { return GlobalSettings._iAutoSaveMinutes; }
            // No range check is applied to the interval.
            set { GlobalSettings._iAutoSaveMinutes = value; }
        }

        public static bool AutoSaveDocument
        {
            get { return GlobalSettings._bAutoSaveDocument; }
            set { GlobalSettings._bAutoSaveDocument = value; }
        }

        public static bool ShowMacroPageNumbers
        {
            get { return GlobalSettings._bShowMacroPageNumbers; }
            set { GlobalSettings._bShowMacroPageNumbers = value; }
        }

        public static bool ScanMacroOnDocSave
        {
            get { return GlobalSettings._bScanMacroOnDocSave; }
            set { GlobalSettings._bScanMacroOnDocSave = value; }
        }

        public static string DocumentExportTable
        {
            get { return _sDocumentExportTable; }
        }

        public static string DocumentImportTable
        {
            get { return _sDocumentImportTable; }
        }

        public static string MacroXmlSpaceString
        {
            get { return GlobalSettings._sMacroXmlSpaceString; }
        }

        public static bool WarnOnMacroDelete
        {
            // There is no setter and the field starts true, so this always returns true.
            get { return _bWarnMacroDelete; }
        }

        public static string RootDocumentFolderId
        {
            // Read-only, so every caller sees the same root id.
            get { return GlobalSettings._rootDocumentFolderId; }
        }

        public static string CurrentSelectedDocumentFolderId
        {
            get { return GlobalSettings._currentSelectedDocumentFolderId; }
            set { GlobalSettings._currentSelectedDocumentFolderId = value; }
        }

        public static string GalraNoSystemUserId
        {
            get { return GlobalSettings._galraNoSystemUserId; }
            // Read and written as text, so it is not checked to be numeric.
            set { GlobalSettings._galraNoSystemUserId = value; }
        }

        public static string EnterpriseId
        {
            get { return GlobalSettings._enterpriseId; }
            set { GlobalSettings._enterpriseId = value; }
        }

        public static string PracticeId
        {
            get { return GlobalSettings._practiceId; }
            set { GlobalSettings._practiceId = value; }
        }

        public static string UserId
        {
            get { return GlobalSettings._userId; }
            // FolderInfo and DocumentInfo pass this through Convert.ToInt32 in their constructors.
            // It must be integer text such as "42" before they are built, or those constructors
            // throw FormatException.
            set { GlobalSettings._userId = value; }
        }

        public static string GroupId
        {
            get { return GlobalSettings._groupId; }
            set { GlobalSettings._groupId = value; }
        }

        public static string StationId
        {
            get { return GlobalSettings._stationId; }
            set { GlobalSettings._stationId = value; }
        }

        public static string DbVersion
        {
            get { return GlobalSettings._dbVersion; }
            set { GlobalSettings._dbVersion = value; }
        }

        public static string DatabaseName
        {
            get { return GlobalSettings._dbName; }
            set { GlobalSettings._dbName = value; }
        }

        public static string DatabaseTypeName
        {
            get { return GlobalSettings._dbTypeName; }
            set { GlobalSettings._dbTypeName = value; }
        }

        public static Permissions GroupPermissions
        {
            get { return GlobalSettings._groupPermissions; }
            // Stores the reference as given; null clears it.
            set { GlobalSettings._groupPermissions = value; }
        }

        public static int DocumentDbSecurityId
        {
            // Both security values are fixed and read-only.
            get { return _dbDocumentSecurityId; }
        }

        public static string DocumentDbSecurityItemType
        {
            get { return _dbDocumentSecurityItemType; }
        }

        public static string ParamNoInstanceCheck
        {
            get { return GlobalSettings._paramNoInstanceCheck; }
        }

        public static DocumentInfo CurrentDocument
        {
            get { return GlobalSettings._documentInfo; }
            // Holds a reference to the caller's DocumentInfo, so later edits to that object are
            // visible here.
            set { GlobalSettings._documentInfo = value; }
        }

        public static string BlankDocumentURL
        {
            get { return _blankDocumentURL; }
        }

        public static int LoadWaitTime
        {
            get { return _loadWaitTime; }
        }

        public static int SupportedOfficeVersion
        {
            get { return _supportedOfficeVersion; }
        }

        public static string XmlDocumentNamespace
        {
            get { return _xmlDocumentNamespace; }
        }

        public static string XmlDocumentSchemaAlias
        {
            get { return _xmlSchemaAlias; }
        }

        public static string XmlHardCodeElementName
        {
            get { return _xmlHardCodeNodeName; }
        }

        public static string XmlSummaryElementName
        {
            get { return _xmlSummaryNodeName; }
        }

        public static string XmlBeginEndElementName
        {
            get { return _xmlBeginEndNodeName; }
        }

        public static string XmlDocumentElementName
        {
            get { return _xmlDocumentNodeName; }
        }

        public static string XmlMacroElementName
        {
            get { return GlobalSettings._xmlMacroNodeName; }
        }

        public static View FileOpenSaveListView
        {
            get { return GlobalSettings._fileOpenSaveListView; }
            set { GlobalSettings._fileOpenSaveListView = value; }
        }

        public static View MacroCollectionView
        {
            get { return GlobalSettings._macroCollectionView; }
            set { GlobalSettings._macroCollectionView = value; }
        }

        public static string DockingConfigFile
        {
            get { return GlobalSettings._dockingConfigFile; }
        }

        public static GalraNo.Controls.NGMenus MenuControl
        {
            get { return ngMenuControl; }
            // Stores the reference as given.
            set { GlobalSettings.ngMenuControl = value; }
        }
        #endregion
    }

    /// <summary>
    /// A folder record. The constructor stamps the current enterprise, practice and user onto it,
    /// while Clear blanks every field except the security position.
    /// </summary>
    public class FolderInfo
    {
        private string _name = string.Empty;
        private string _id = string.Empty;
        private string _parentId = string.Empty;
        private string _description = string.Empty;
        private bool _deleted = false;
        /// <summary>
        /// Clear does not touch this field, so it keeps its value across Clear.
        /// </summary>
        private int _securityPermPos = 0;

        //internal values
        private string _enterpriseId = string.Empty;
        private string _practiceId = string.Empty;
        private int _createdBy = 0;
        private int _modifiedBy = 0;
        /// <summary>
        /// These initial times are replaced almost at once, because the constructor calls Clear,
        /// which sets both to DateTime.Now again.
        /// </summary>
        private DateTime _createTimestamp = DateTime.Now;
        private DateTime _modifyTimestamp = DateTime.Now;

        /// <summary>
        /// Clear must run first, because it blanks EnterpriseId, PracticeId, CreatedBy and
        /// ModifiedBy. The lines after it then refill those fields from GlobalSettings. Calling
        /// Clear again afterwards would wipe them.
        /// </summary>
        public FolderInfo()
        {
            this.Clear();
            // This makes a new folder's parent the root id held in
            // GlobalSettings.RootDocumentFolderId.
            _parentId = Guid.Empty.ToString();
            _enterpriseId = GlobalSettings.EnterpriseId;
            _practiceId = GlobalSettings.PracticeId;
            // Convert.ToInt32 gives 0 for a null string but throws FormatException for text that
            // is not an integer.
            _createdBy = Convert.ToInt32(GlobalSettings.UserId);
            _modifiedBy = Convert.ToInt32(GlobalSettings.UserId);
        }

        /// <summary>
        /// Unlike the constructor, this leaves enterprise, practice and user ids empty or zero, so
        /// a reused object needs them set again. Both timestamps are set to the current time, and
        /// the security position is left as it was.
        /// </summary>
        public void Clear()
        {
            _name = string.Empty;
            _id = string.Empty;
            _parentId = Guid.Empty.ToString();
            _description = string.Empty;
            _deleted = false;

            _enterpriseId = string.Empty;
            _practiceId = string.Empty;
            _createdBy = 0;
            _modifiedBy = 0;
            _createTimestamp = DateTime.Now;
            _modifyTimestamp = DateTime.Now;
        }

        public string Name
        {
            get { return this._name; }
            set { this._name = value; }
        }

        public string Id
        {
            get { return this._id; }
            set { this._id = value; }
        }

        public string ParentId
        {
            get { return this._parentId; }
            set { this._parentId = value; }
        }

        public string Description
        {
            get { return this._description; }
            set { this._description = value; }
        }

        public bool Deleted
        {
            get { return this._deleted; }
            set { this._deleted = value; }
        }

        public int SecurityPermPos
        {
            get { return this._securityPermPos; }
            set { this._securityPermPos = value; }
        }

        public string EnterpriseId
        {
            get { return this._enterpriseId; }
            set { this._enterpriseId = value; }
        }

        public string PracticeId
        {
            get { return this._practiceId; }
            set { this._practiceId = value; }
        }

        public int CreatedBy
        {
            get { return this._createdBy; }
            set { this._createdBy = value; }
        }

        public int ModifiedBy
        {
            get { return this._modifiedBy; }
            set { this._modifiedBy = value; }
        }

        public DateTime CreateTimestamp
        {
            get { return this._createTimestamp; }
            set { this._createTimestamp = value; }
        }

        public DateTime ModifyTimestamp
        {
            get { return this._modifyTimestamp; }
            set { this._modifyTimestamp = value; }
        }
    }

    /// <summary>
    /// A document record holding metadata and optionally the document bytes. Its construction and
    /// Clear follow the same order as FolderInfo's.
    /// </summary>
    public class DocumentInfo
    {
        private string _filename = string.Empty;
        private string _cacheFilename = string.Empty;

        private string _title = string.Empty;
        private string _id = string.Empty;
        private string _compiledId = string.Empty;

        private string _description = string.Empty;
        private bool _compiled = false;
        private bool _modified = false;
        private bool _deleteable = true;
        private bool _generated = false;
        private bool _deleted = false;
        private bool _locked = false;
        /// <summary>
        /// Like FolderInfo's, Clear does not reset this, so it survives Clear.
        /// </summary>
        private int _securityPermPos = 0;

        //internal values
        private string _enterpriseId = string.Empty;
        private string _practiceId = string.Empty;
        private int _createdBy = 0;
        private int _modifiedBy = 0;
        private bool _bLoaded = false;
        /// <summary>
        /// Has no initializer, so it starts false; Clear also sets it false.
        /// </summary>
        private bool _bReadOnly;
        private int _iDocSize = 0;
        private string _binaryType = string.Empty;
        private string _sDocPath = string.Empty;
        private DateTime _createTimestamp = DateTime.Now;
        private DateTime _modifyTimestamp = DateTime.Now;
        /// <summary>
        /// Starts at DateTime.MinValue, and Clear returns it there. The create and modify times
        /// instead take the current time.
        /// </summary>
        private DateTime _compiledTimestamp = DateTime.MinValue;
        private int _compiledBy = 0;
        private int _lockedBy = 0;
        /// <summary>
        /// Clear does not release or reset this array, so the bytes survive Clear until BinaryData
        /// is set again.
        /// </summary>
        private byte[] _binaryData = null;

        public DocumentInfo()
        {
            // Clear blanks the ownership fields, which the following lines then refill from
            // GlobalSettings. The same UserId rule applies as in FolderInfo.
            this.Clear();

            _enterpriseId = GlobalSettings.EnterpriseId;
            _practiceId = GlobalSettings.PracticeId;
            _createdBy = Convert.ToInt32(GlobalSettings.UserId);
            _modifiedBy = Convert.ToInt32(GlobalSettings.UserId);
        }

        /// <summary>
        /// Resets flags to their defaults: not compiled, not modified, deletable, not locked and
        /// not read-only. It also sets both timestamps to now and the compiled time to
        /// DateTime.MinValue. BinaryData and SecurityPermPos are left as they were.
        /// </summary>
        public void Clear()
        {
            _filename = string.Empty;
            _cacheFilename = string.Empty;

            _title = string.Empty;
            _id = string.Empty;
            _compiledId = string.Empty;

            _description = string.Empty;
            _compiled = false;
            _modified = false;
            _deleteable = true;
            _generated = false;
            _deleted = false;
            _locked = false;

            _enterpriseId = string.Empty;
            _practiceId = string.Empty;
            _createdBy = 0;
            _modifiedBy = 0;
            _createTimestamp = DateTime.Now;
            _modifyTimestamp = DateTime.Now;
            _binaryType = string.Empty;
            _bLoaded = false;

            _lockedBy = 0;
            _bReadOnly = false;
            _iDocSize = 0;
            _sDocPath = string.Empty;
            _compiledBy = 0;
            _compiledTimestamp = DateTime.MinValue;
        }

        public string Filename
        {
            get { return this._filename; }
            set { this._filename = value; }
        }

        public string CacheFilename
        {
            get { return this._cacheFilename; }
            set { this._cacheFilename = value; }
        }

        public string Title
        {
            get { return this._title; }
            set { this._title = value; }
        }

        public string Id
        {
            get { return this._id; }
            set { this._id = value; }
        }

        public string CompileDocumentId
        {
            get { return this._compiledId; }
            set { this._compiledId = value; }
        }

        public bool Compiled
        {
            get { return this._compiled; }
            set { this._compiled = value; }
        }

        public bool Modified
        {
            get { return this._modified; }
            set { this._modified = value; }
        }

        public bool CanDelete
        {
            get { return this._deleteable; }
            set { this._deleteable = value; }
        }

        public bool Deleted
        {
            get { return this._deleted; }
            set { this._deleted = value; }
        }

        public bool Generated
        {
            get { return this._generated; }
            set { this._generated = value; }
        }

        public string EnterpriseId
        {
            get { return this._enterpriseId; }
            set { this._enterpriseId = value; }
        }

        public string PracticeId
        {
            get { return this._practiceId; }
            set { this._practiceId = value; }
        }

        public int CreatedBy
        {
            get { return this._createdBy; }
            set { this._createdBy = value; }
        }

        public int ModifiedBy
        {
            get { return this._modifiedBy; }
            set { this._modifiedBy = value; }
        }

        public DateTime CreateTimestamp
        {
            get { return this._createTimestamp; }
            set { this._createTimestamp = value; }
        }

        public DateTime ModifyTimestamp
        {
            get { return this._modifyTimestamp; }
            set { this._modifyTimestamp = value; }
        }

        public string BinaryType
        {
            get { return this._binaryType; }
            set { this._binaryType = value; }
        }

        public string Description
        {
            get { return this._description; }
            set { this._description = value; }
        }

        /// <summary>
        /// No check is applied, so a negative size is stored as given.
        /// </summary>
        public int DocumentSize
        {
            get { return this._iDocSize; }
            set { this._iDocSize = value; }
        }

        /// <summary>
        /// Formats the size with base-1000 units and a byte count using hard-coded comma groups.
        /// </summary>
        public string DocumentSizeString
        {
            get
            {
                string sDoc;
                try
                {
                    // The KB branch covers 1000 to 999999 bytes. The rounded figure uses
                    // Decimal.Round, which rounds half to even. For example, 1536 gives "1.5 KB
                    // (1,536 bytes)" and 1250 gives "1.2 KB (1,250 bytes)". The figure before "KB"
                    // uses the current culture's decimal sign, while the byte groups always use
                    // commas. ToString("000") pads the low group, so 1042 prints as "1,042".
                    if (_iDocSize >= 1000 && _iDocSize < 1000000)
                    {
                        sDoc = (Decimal.Round((Decimal)_iDocSize / 1000, 1)).ToString() +
                            " KB (" + _iDocSize / 1000 + "," + (_iDocSize % 1000).ToString("000") + " bytes)";
                    }
                    else if (_iDocSize >= 1000000)
                    {
                        // Splits the count into millions, thousands and units. For 2500000 this is
                        // 2, (2500000 - 2000000) / 1000 = 500, and 500000 % 1000 = 0, giving "2.5
                        // MB (2,500,000 bytes)". The millions part is not grouped further, so
                        // int.MaxValue prints "2147.5 MB (2147,483,647 bytes)".
                        sDoc = (Decimal.Round((Decimal)_iDocSize / 1000000, 1)).ToString() +
                            " MB (" + _iDocSize / 1000000 + "," + ((_iDocSize - (_iDocSize / 1000000) * 1000000) / 1000).ToString("000") +
                            "," + ((_iDocSize - (_iDocSize / 1000000) * 1000000) % 1000).ToString("000") + " bytes)";
                    }
                    else
                        sDoc = _iDocSize + " bytes";
                }
                catch
                {
                    // Any exception from the formatting above produces this fixed text instead of
                    // being passed to the caller.
                    sDoc = "0 KB";
                }

                return sDoc;
            }
        }

        public string DocumentPath
        {
            get { return this._sDocPath; }
            set { this._sDocPath = value; }
        }

        public DateTime CompiledTimestamp
        {
            get { return this._compiledTimestamp; }
            set { this._compiledTimestamp = value; }
        }

        public int CompiledBy
        {
            get { return this._compiledBy; }
            set { this._compiledBy = value; }
        }

        public byte[] BinaryData
        {
            get { return this._binaryData; }
            // Stores and returns the array reference itself, so the caller and this object share
            // the same bytes.
            set { this._binaryData = value; }
        }

        public bool Loaded
        {
            get { return _bLoaded; }
            set { _bLoaded = value; }
        }

        public bool Locked
        {
            get { return _locked; }
            set { _locked = value; }
        }

        public int LockedBy
        {
            get { return _lockedBy; }
            set { _lockedBy = value; }
        }

        public bool ReadOnly
        {
            get { return _bReadOnly; }
            set { _bReadOnly = value; }
        }

        public int SecurityPermPos
        {
            get { return _securityPermPos; }
            // Not reset by Clear; see the note on the field.
            set { _securityPermPos = value; }
        }
    }
}
