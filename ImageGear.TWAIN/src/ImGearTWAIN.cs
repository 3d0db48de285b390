using System;
using System.Runtime.InteropServices;
using System.IO;
using System.Diagnostics;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Processing;
using ImageGear.TWAIN.Util;
using App.Metadata;

namespace ImageGear.TWAIN
{
    /// <summary>
    /// Main class, provides all entry routines.
    /// </summary>
    public sealed class ImGearTWAIN : IDisposable
	{
        /// <summary>
        /// Works only when Acquire... method is called.
        /// </summary>
        private struct IGScanPagesParams
        {
            /// <summary>
            /// Target path for file-mode transfers; when empty, AcquirePage falls back to
            /// ImageFileName and the device's current file format.
            /// </summary>
            public string FileName;
            /// <summary>
            /// Format requested for file-mode transfers. It is only used when the data source lists
            /// it in ICAP_IMAGEFILEFORMAT.
            /// </summary>
            public ImGearFormats FileFormat;
            /// <summary>
            /// Set only for the duration of AcquireToFile. While false, GetImageFileName returns
            /// the given non-directory name unchanged for every page.
            /// </summary>
            public bool MultiPageScan;
        }

        /// <summary>
        /// Full path of the data source manager DLL. It is only used to read file version numbers,
        /// never to load the library.
        /// </summary>
        private readonly string m_sDSMPath;

        /// <summary>
        /// These three flags track the TWAIN state ladder (manager open, source open, source
        /// enabled). Open and close methods check them before sending a triplet and throw when the
        /// state is wrong.
        /// </summary>
        private bool m_bDSMIsOpened;
        private bool m_bDSIsOpened;
        private bool m_bDSIsEnabled;
        /// <summary>
        /// Set by EndPageTransfer when an event handler stops scanning. ProcessModalInput turns it
        /// into a TWAIN_CANCELLED_BY_EVENT error once the message loop ends.
        /// </summary>
        private bool m_bDispatched;

        /// <summary>
        /// Identity sent to the manager. Its Id is filled in by MSG_OPENDSM, and every later call
        /// passes it as the origin.
        /// </summary>
        private TW_IDENTITY m_srcDSMInfo = new TW_IDENTITY(); 
        /// <summary>
        /// Identity of the selected source. Id is reset to 0 before each enumeration call, and
        /// ProductName is matched in SelectDataSource and by the per-product checks.
        /// </summary>
        private TW_IDENTITY m_srcDSInfo = new TW_IDENTITY();
        /// <summary>
        /// Kept as a field so that MSG_DISABLEDS can be sent with the same structure that was
        /// passed to MSG_ENABLEDS.
        /// </summary>
        private TW_USERINTERFACE m_UserInterface = new TW_USERINTERFACE();
        private IntPtr m_hwndParent = IntPtr.Zero;

        /// <summary>
        /// Controls both the source-selection dialog in OpenSource and ShowUI in the Acquire
        /// methods.
        /// </summary>
        private bool m_bUseUI = true;
        private string m_strApplicationName = "ImageGear application";
        /// <summary>
        /// Both defaults end with a directory separator, so GetImageFileName treats them as
        /// directories and builds a numbered file name per page.
        /// </summary>
        private string m_strImageFileName = Path.GetTempPath();
        private string m_strAudioFileName = Path.GetTempPath();
        private IGScanPagesParams m_ScanPagesParams = new IGScanPagesParams();


        private bool m_bDisposed = false;

        /// <summary>
        /// All overloads bind to ordinal 1 of the manager DLL, the single DSM_Entry entry point.
        /// Only the type of the final data argument differs, so that each TWAIN structure marshals
        /// by reference.
        /// </summary>
        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY dest, IntPtr hwnd, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref IntPtr data
            );

        /// <summary>
        /// This overload is used for manager-level triplets with a null destination (identity
        /// enumeration, open and close of sources).
        /// </summary>
        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY dest, IntPtr hwnd, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_IDENTITY data
            );

        /// <summary>
        /// From here on, the overloads take a source identity as the destination, for triplets
        /// routed to the open data source.
        /// </summary>
        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_STATUS data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_USERINTERFACE data
            );

        /// <summary>
        /// Unlike the other overloads, this one takes ImGearMessages, so public callers can pass
        /// their own GET, GETCURRENT, SET or RESET message straight through.
        /// </summary>
        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, ImGearMessages msg,
            ref TW_CAPABILITY data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_IMAGEINFO data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_IMAGELAYOUT data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_FILESYSTEM data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_SETUPFILEXFER data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_SETUPMEMXFER data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_PALETTE8 data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_IMAGEMEMXFER data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg, 
            ref TW_PENDINGXFERS data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_EVENT data
            );

        /// <summary>
        /// This overload receives a handle back from the source (for example the native DIB handle
        /// from DAT_IMAGENATIVEXFER).
        /// </summary>
        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref IntPtr data
            );

        [DllImport("TWAIN_32.dll", EntryPoint = "#1")]
        private static extern IGReturnCodes TWDLL_Entry(
            ref TW_IDENTITY src, ref TW_IDENTITY dest, IGDataGroups dg, IGDataArgumentType dat, IGMessages msg,
            ref TW_CUSTOMDSDATA data
            );

        /// <summary>
        /// Global memory functions used to read handles that the source returns, and to fill
        /// buffers that are passed to it.
        /// </summary>
        [DllImport("kernel32.dll", EntryPoint = "GlobalLock")]
        private static extern IntPtr GlobalLock(IntPtr globalMemoryHandle);

        [DllImport("kernel32.dll", EntryPoint = "GlobalUnlock")]
        private static extern bool GlobalUnlock(IntPtr globalMemoryHandle);

        [DllImport("kernel32.dll", EntryPoint = "GlobalSize")]
        private static extern int GlobalSize(IntPtr globalMemoryHandle);

        /// <summary>
        /// Initializes a new instance of the ImGearTWAIN class. 
        /// </summary>
        public ImGearTWAIN()
        {
            // Licensing is checked before any TWAIN work. An unlicensed build throws here, so no
            // instance ever exists without a license.
            ImGearLicense.ApplyFeatureLimit((ImGearLicenseFeature)(ImGearLicenseFeature.TWAIN), 10);
            Boolean twLicensed = ImGearLicense.IsLicensed();
            if (twLicensed == false)
            {
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.NOT_LICENSED, "TWAIN is not licensed.");
            }
            try
            {
                // The path is built from SystemRoot for reading the version. A SecurityException
                // on environment access leaves an unexpanded literal path instead.
                m_sDSMPath = Environment.GetEnvironmentVariable("SystemRoot") + "\\TWAIN_32.dll";
            }
            catch (System.Security.SecurityException)
            {
                m_sDSMPath = "%systemroot%\\TWAIN_32.dll";
            }

            // The scan parameters start in the "no AcquireToFile in progress" state: an empty
            // name, an UNDEFINED format and a single-page naming rule.
            m_ScanPagesParams = new IGScanPagesParams();
            m_ScanPagesParams.FileName = string.Empty;
            m_ScanPagesParams.FileFormat = ImGearFormats.UNKNOWN;
            m_ScanPagesParams.MultiPageScan = false;
        } // ImGearTWAIN()

        /// <summary>
        /// Destructor.
        /// </summary>
        ~ImGearTWAIN()
		{
            // The finalizer runs the same teardown as Dispose. Each step is wrapped so that a
            // failing TWAIN call cannot throw out of the finalizer thread.
            Dispose(false);
        } // ~ImGearTWAIN()

        public void Dispose()
		{
            Dispose(true);
            GC.SuppressFinalize(this);
        } // Dispose()

		/// <summary>
		/// Teardown must go in TWAIN order: disable, then close the source, then close the manager.
		/// CloseDataSourceManager refuses to run while a source is still open.
		/// </summary>
		private void Dispose(bool forEvery)
		{
			if ( !m_bDisposed )
			{
                // Each step is tried independently and its errors are swallowed, so a failure in
                // an earlier step still lets the later ones run.
                if (m_bDSIsEnabled)
                {
                    try
                    {
                        DisableDataSource();
                    }
                    catch {}
                }
                if (m_bDSIsOpened)
                {
                    try
                    {
                        CloseDataSource();
                    }
                    catch { }
                }
				if ( m_bDSMIsOpened )
				{
                    try
                    {
                        CloseDataSourceManager();
                    }
                    catch { }
				}
			}
			// The object is marked disposed even if teardown failed, so a second Dispose or the
			// finalizer never retries it.
			m_bDisposed = true;
		} // Dispose()

        /// <summary>
        /// This property allows you to set parent window handle (0 by default).
        /// </summary>
        public IntPtr WindowHandle
        {
            get { return m_hwndParent; }
            set { m_hwndParent = value; }
        } // WindowHandle

        /// <summary>
        /// Use the UI of the data source when acquiring a page (True) 
        /// or use the properties set in the data source (False). 
        /// </summary>
        public bool UseUI
        {
            get { return m_bUseUI; }
            set { m_bUseUI = value; }
        } // UseUI

        /// <summary>
        /// The name of your application. 
        /// It is included in what's known as the "identity structure" that is sent to the data source manager and data sources. It is also displayed on the source selection dialog. 
        /// Some very old scanners display the name of the application in some unusual ways, such as in the title bar of the user interface, so don't include any shell characters like "*" that might look strange on devices. 
        /// The default setting is "ImageGear application", and this property returns the current setting.
        /// </summary>
        public string ApplicationName
        {
            get { return m_strApplicationName; }
            set { m_strApplicationName = value; }
        } // ApplicationName

        /// <summary>
        /// The filename to use when TWAIN transfers images in File mode (the default is 
        /// the result from <c>Path.GetTempPath()</c>). When this is a directory, a page 
        /// number is used as the file name for each page acquired.
        /// </summary>
        public string ImageFileName
        {
            get { return m_strImageFileName; }
            set { m_strImageFileName = value; }
        } // ImageFileName

        /// <summary>
        /// The filename to use when the TWAIN data source transfers audio data.
        /// </summary>
        public string AudioFileName
        {
            get { return m_strAudioFileName; }
            set { m_strAudioFileName = value; }
        } // AudioFileName

        /// <summary>
        /// [read-only] Returns the major version number of the scanner driver DLL.
        /// </summary>
        public int DriverVersionMajor
        {
            get
            {
                // The file version is read on every access. An unexpanded fallback path or a
                // missing DLL makes FileVersionInfo throw here.
                FileVersionInfo fileInfo = FileVersionInfo.GetVersionInfo(m_sDSMPath);
                return fileInfo.FileMajorPart;
            }
        } // DriverVersionMajor

        /// <summary>
        ///  [read-only] Returns the minor version number of the scanner driver DLL.
        /// </summary>
        public int DriverVersionMinor
        {
            get
            {
                FileVersionInfo fileInfo = FileVersionInfo.GetVersionInfo(m_sDSMPath);
                return fileInfo.FileMinorPart;
            }
        } // DriverVersionMinor

        /// <summary>
        /// [read-only] Returns the build number of the scanner driver DLL.
        /// </summary>
        public int DriverVersionBuild
        {
            get
            {
                FileVersionInfo fileInfo = FileVersionInfo.GetVersionInfo(m_sDSMPath);
                return fileInfo.FileBuildPart;
            }
        } // DriverVersionBuild

        /// <summary>
        /// [read-only] Returns a ImGearDataSources object that contains information about 
        /// all the present TWAIN-compatible data sources. This lets you see the 
        /// names of the TWAIN-compatible data sources that are installed on the 
        /// system without actually opening any data source.
        /// </summary>
        public ImGearDataSources DataSources
        {
            get
            {
                ImGearDataSources dataSources = new ImGearDataSources();

                // The flag is captured before opening, so the finally block closes only a manager
                // that this property opened itself.
                bool bDSMIsOpenedPreviously = m_bDSMIsOpened;
                try
                {
                    if (!bDSMIsOpenedPreviously)
                        OpenDataSourceManager();

                    TW_IDENTITY srcDSInfo = new TW_IDENTITY();
                    // The Id is zeroed before each identity query so that the manager fills in a
                    // fresh entry instead of matching an existing one.
                    srcDSInfo.Id = 0;

                    IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                        IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.GETDEFAULT,
                        ref srcDSInfo);
                    ProcessReturnCode(retCode, "Cannot retrieve default Data Source.");
                    // The default source is matched by ProductName. If two installed sources share
                    // a name, DefaultSourceIndex ends on the last one.
                    string strDefDS = srcDSInfo.ProductName;

                    srcDSInfo.Id = 0;
                    retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                        IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.GETFIRST, ref srcDSInfo);
                    ProcessReturnCode(retCode, "Cannot retrieve first Data Source.");
                    // GETFIRST must succeed. With no sources installed, ProcessReturnCode throws
                    // instead of returning an empty collection.
                    int nIndex = dataSources.m_Sources.Add(srcDSInfo.ProductName);
                    if( strDefDS == srcDSInfo.ProductName )
                        dataSources.m_DefaultIndex = nIndex;

                    while (true)
                    {
                        srcDSInfo.Id = 0;
                        retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                            IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.GETNEXT, ref srcDSInfo);
                        // ENDOFLIST is the normal end of the enumeration and must be checked
                        // before ProcessReturnCode, which would otherwise treat it as an error.
                        if (retCode == IGReturnCodes.ENDOFLIST)
                        {
                            break;
                        }
                        ProcessReturnCode(retCode, "Cannot retrieve next Data Source.");
                        nIndex = dataSources.m_Sources.Add(srcDSInfo.ProductName);
                        if (strDefDS == srcDSInfo.ProductName)
                            dataSources.m_DefaultIndex = nIndex;
                    }
                }
                finally
                {
                    if (!bDSMIsOpenedPreviously && m_bDSMIsOpened)
                        CloseDataSourceManager();
                }

                return dataSources;
            }
        } // DataSources

        /// <summary>
        /// Opens a TWAIN-compatible data source. 
        /// This method performes all the operations that are necessary to allow communication with the TWAIN device, such as opening the DSM and the DS. 
        /// After calling OpenSource() the ImGearTWAIN object acts as if the end-user had returned from the device's UI. 
        /// Hence, the device is in the same position that it would be in had the end-user opened it and clicked OK on the 
        /// initial source-selection dialog. This lets the methods and properties work as if they were being applied to a
        /// source that was chosen with the UI. This allows you to decide which device and whether or not you want to use 
        /// a device's UI to change capability settings. For more information about communicating with a data source, please see ImGearTWAIN.
        /// </summary>
        /// <param name="sourceName">Name of the source (element of the ImGearDataSources.Source collection) to use or empty 
        /// string to use whichever device the end-user has choosen (this is the default).</param>
        public void OpenSource(string sourceName)
        {
            // Opening always starts a fresh manager session. Calling OpenSource while one is
            // already open throws from OpenDataSourceManager.
            try
            {
                OpenDataSourceManager();

                // A named source is searched for. An empty name falls back to the user dialog when
                // UseUI is on, and to the system default source otherwise.
                if ( sourceName != string.Empty )
                    SelectDataSource( sourceName );
                else
                    if ( m_bUseUI )
                        ShowSource(); 
                    else
                        OpenDefaultDataSource();

                OpenDataSource();
            }
            catch (Exception ex)
            {
                // On any failure the manager is closed again, so the object returns to the closed
                // state. Errors during that cleanup are ignored so that the original exception is
                // the one rethrown.
                try
                {
                    if (m_bDSMIsOpened)
                        CloseDataSourceManager();
                }
                catch {}
                throw ex;
            }
        } // OpenSource()

        /// <summary>
        /// Closes the open data source and the data source manager. 
        /// </summary>
        public void CloseSource()
        {
            // The source must be closed first, because CloseDataSourceManager throws while
            // m_bDSIsOpened is still true.
            CloseDataSource();
            CloseDataSourceManager();
        } // CloseSource()


        /// <summary>
        /// Call GetCapability to obtain the current setting for a device capability. 
        /// </summary>
        /// <param name="id">The id of the capability whose value is needed.</param>
        /// <param name="message">The message defining what aspect of the capability value to return 
        /// (current, valid, and/or default). GET is the default. 
        /// Possibilities: GET, GETCURRENT, GETDEFAULT.</param>
        /// <returns>ImGearCap object.</returns>
        public ImGearCap GetCapability(ImGearCapabilities id, ImGearMessages message)
        {
            ImGearCap capInfo = null;

            TW_CAPABILITY twCapInfo = new TW_CAPABILITY();
            twCapInfo.Cap = (UInt16)id;
            // 0xFFFF is passed as the container type so that the source chooses and reports the
            // real container. The switch below relies on the value it writes back.
            twCapInfo.ConType = 0xFFFF;
            twCapInfo.hContainer = IntPtr.Zero;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.CAPABILITY, message,
                ref twCapInfo);
            // The capability id and message travel as extra error info, so a failure report shows
            // which capability and which request failed.
            ProcessReturnCode(retCode, "Cannot get capability.", (int)id, (int)message);

            switch( (ImGearContainerType)twCapInfo.ConType )
            {
                case ImGearContainerType.ONEVALUE:
                    capInfo = new ImGearCapOneValue(twCapInfo);
                    break;
                case ImGearContainerType.ARRAY:
                    capInfo = new ImGearCapArray(twCapInfo);
                    break;
                case ImGearContainerType.ENUMERATION:
                    capInfo = new ImGearCapEnumeration(twCapInfo);
                    break;
                case ImGearContainerType.RANGE:
                    capInfo = new ImGearCapRange(twCapInfo);
                    break;
                // Only the four standard container types are wrapped. Any other value throws
                // instead of returning null.
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "Capability container type is not supported.");
                    break;
            }

            return capInfo;
        } // GetCapability()

        /// <summary>
        /// Call SetCapability to alter one of the device's capability settings. 
        /// To obtain an instance of this object use GetCapability() method.
        /// </summary>
        /// <param name="capability">The ImGearCap object to exchange. FOR SET METHOD, THE CAPABILITY OBJECT HAVE TO CONTAIN THE CHANGED VALUE.</param>
        /// <param name="message">Attributes of the capability to set. Possibilities: SET, RESET.</param>
        public void SetCapability(ImGearCap capability, ImGearMessages message)
        {
            if ( capability == null )
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.NULL_POINTER);

            // Only SET and RESET are accepted, because the same structure is also used to read
            // values and other messages would not change the device.
            if ( message != ImGearMessages.SET && message != ImGearMessages.RESET )
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.NULL_POINTER);

            TW_CAPABILITY twCapInfo = capability._cap;
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.CAPABILITY, message,
                ref twCapInfo);
            // A failed set does not throw. It adds a warning only when the status query reports a
            // real condition, so callers must check ImGearWarning to detect a rejected value.
            if( retCode != IGReturnCodes.SUCCESS )
            {
                // The call to TWAIN returned non-success result (maybe warning), so we try to get more precise info.
                bool bWarning;
                string strCondDesc = GetConditionDescription( out bWarning );

                if( bWarning )
                {
                    string reason = string.Format( "Cannot {0} capability {1}.", 
                        (message == ImGearMessages.SET)? "set": "reset",
                        capability.ID.ToString() );
                    if( strCondDesc != null )
                        reason += " " + strCondDesc;
                    ImGearWarning.Warning((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE, reason);
                }
            }
        } // SetCapability()

        /// <summary>
        /// GetImageLayout returns information on the best quality image layout of the device, i.e. SCANAREA. 
        /// The resultant image format is the same as the one set by using SetImageLayout or SetCapability: in CoreAPI units. 
        /// </summary>
        /// <returns>An ImGearDoubleRectangle object that defines the size of the scanning area in inches.</returns>
        public ImGearDoubleRectangle GetImageLayout()
        {
            // The rectangle starts at zero size. All four edges are then overwritten from the
            // source's frame, which is converted from TWAIN fixed-point values.
            ImGearDoubleRectangle imageLayout = new ImGearDoubleRectangle( 0, 0 );

            TW_IMAGELAYOUT twImageLayout = new TW_IMAGELAYOUT();
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                                          IGDataGroups.IMAGE, IGDataArgumentType.IMAGELAYOUT, IGMessages.GET,
                                          ref twImageLayout);
            ProcessReturnCode(retCode, "Cannot get image layout.");

            imageLayout.Left = twImageLayout.Frame.Left.ToDouble();
            imageLayout.Top = twImageLayout.Frame.Top.ToDouble();
            imageLayout.Right = twImageLayout.Frame.Right.ToDouble();
            imageLayout.Bottom = twImageLayout.Frame.Bottom.ToDouble();

            return imageLayout;
        } // GetImageLayout()

        /// <summary>
        /// SetImageLayout is used to define the inset from Left, Top and Right, Bottom for
        /// the length and width of the returned image. It allows one to set custom areas in 
        /// CoreAPI units, which can then be transferred from a variety of TWAIN devices. 
        /// SetImageLayout essentially puts a frame around the image in which the user is 
        /// interested. 
        /// However, SetImageLayout should typically only be used for those occasions where 
        /// the scanner does not provide the function of defining a cropping region or if 
        /// the programmer has already acquired the image and merely wants to retrieve a portion of it.
        /// The image that SetImageLayout works on is a result of a scan, not a pre-scan.
        /// </summary>
        /// <param name="imageLayout">The [custom] scanning area semi-sides in dots.</param>
        public void SetImageLayout(ImGearDoubleRectangle imageLayout)
        {
            TW_IMAGELAYOUT twImageLayout = new TW_IMAGELAYOUT();
            // Document, page and frame numbers are all set to 1. Only the frame edges vary between
            // calls.
            twImageLayout.DocumentNumber = 1;
            twImageLayout.PageNumber = 1;
            twImageLayout.FrameNumber = 1;
            twImageLayout.Frame.Left.FromDouble(imageLayout.Left);
            twImageLayout.Frame.Top.FromDouble(imageLayout.Top);
            twImageLayout.Frame.Right.FromDouble(imageLayout.Right);
            twImageLayout.Frame.Bottom.FromDouble(imageLayout.Bottom);

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.IMAGE, IGDataArgumentType.IMAGELAYOUT, IGMessages.SET,
                ref twImageLayout);
            ProcessReturnCode(retCode, "Cannot set image layout.");
        } // SetImageLayout()

        /// <summary>
        /// AcquireToPage is a convenience method that will transfer a single (current) page from a TWAIN device and returns a ImGearPage object.
        /// Is not recommended for use with a scanner or feeder within the call, since this does not allow for an end-user interface. 
        /// This method will set some basic capabilities CAP_FEEDERENABLED to --False-- and CAP_XFERCOUNT to 1.
        /// </summary>
        /// <returns>An ImGearPage object for the single page, or null if no page</returns>
        public ImGearPage AcquireToPage()
        {
            // Capabilities can only be negotiated while the source is open but not yet enabled, so
            // the open check comes first and the capability sets come before EnableDataSource.
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            // Set these things to their minimums to that we only get the one page.
            ImGearCapOneValue capFeedEnabled = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
            capFeedEnabled.Value = false;
            SetCapability(capFeedEnabled, ImGearMessages.SET);

            ImGearCapOneValue capXfer = new ImGearCapOneValue(ImGearCapabilities.CAP_XFERCOUNT);
            // The long literal selects the integer item type in ImGearCapOneValue. A value of 1
            // means exactly one transfer is requested.
            capXfer.Value = 1L;
            SetCapability(capXfer, ImGearMessages.SET);

            // EnableDataSource must come after all capability sets, since TWAIN rejects capability
            // changes once the source is enabled.
            EnableDataSource(m_bUseUI);

            ImGearDocument document = new ImGearDocument();
            // This blocks in the message loop until the source reports a transfer or a close.
            // Pages are added to the document from inside ScanPages.
            ProcessModalInput(document);
            // A source that closes without transferring leaves the document empty, and this
            // returns null.
            if (document.Pages.Count <= 0)
                return null;
            return document.Pages[0];
        } // AcquireToPage()

        /// <summary>
        /// AcquireToDoc acquires all the pages presented by the source or until the maximum 
        /// number of pages are aquired. 
        /// Presenting a maxPageCount of 0 will cause AcquireToDoc() to not return until 
        /// all the pages presented by the source have been transferred. 
        /// Otherwise it will terminate when the number of pages specified are read in. 
        /// This method will set some basic capabilities CAP_XFERCOUNT to the value of input parameter
        /// and CAP_FEEDERENABLED to --True--. 
        /// </summary>
        /// <param name="pageCount">Maximum number of pages to scan (default is 0). If 0 the entire feeder (if enabled) will be used.</param>
        /// <returns>An ImGearDocument object of all the pages presented by the device, or null</returns>
        public ImGearDocument AcquireToDoc(int pageCount)
        {
            if( ! m_bDSIsOpened )
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            // Feeder and autofeed are turned on so that the source can deliver several pages in
            // one enable session. Sources that reject them only log a warning through
            // SetCapability.
            ImGearCapOneValue capFeedEnabled = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
            capFeedEnabled.Value = true;
            SetCapability(capFeedEnabled, ImGearMessages.SET);

            ImGearCapOneValue capAutofeed = new ImGearCapOneValue(ImGearCapabilities.CAP_AUTOFEED);
            capAutofeed.Value = true;
            SetCapability(capAutofeed, ImGearMessages.SET);

            ImGearCapOneValue capXfer = new ImGearCapOneValue(ImGearCapabilities.CAP_XFERCOUNT);
            // A pageCount of 0 is sent as -1, the TWAIN value for "accept all pages". The summary
            // above treats 0 as "use the whole feeder".
            capXfer.Value = (pageCount == 0) ? -1 : pageCount;
            SetCapability(capXfer, ImGearMessages.SET);

            EnableDataSource(m_bUseUI);

            ImGearDocument document = new ImGearDocument();
            ProcessModalInput(document);

            // The document is always returned, even when empty. The method never returns null.
            return document;
        } // AcquireToDoc()

        /// <summary>
        /// Call Acquire to transfer one or more images from a source into an ImageGear data format and save them to temp files. 
        /// If none is specified the attributes of the device are used. If neither a filename nor an attribute is set the data 
        /// is saved to the default temp file name unless the image is transferred natively.
        /// This method will set some basic capabilities CAP_FEEDERENABLED to --True-- and CAP_XFERCOUNT to number of pages.
        /// </summary>
        /// <param name="pageCount">Maximum number of pages to scan (default is 0). If 0 the entire feeder (if enabled) will be used.</param>
        public void Acquire(int pageCount)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            ImGearCapOneValue capFeedEnabled = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
            capFeedEnabled.Value = true;
            SetCapability(capFeedEnabled, ImGearMessages.SET);

            ImGearCapOneValue capAutofeed = new ImGearCapOneValue(ImGearCapabilities.CAP_AUTOFEED);
            capAutofeed.Value = true;
            SetCapability(capAutofeed, ImGearMessages.SET);

            ImGearCapOneValue capXfer = new ImGearCapOneValue(ImGearCapabilities.CAP_XFERCOUNT);
            capXfer.Value = (pageCount == 0) ? -1 : pageCount;
            SetCapability(capXfer, ImGearMessages.SET);

            EnableDataSource(m_bUseUI);

            // A null document means pages are transferred but not collected. This is useful in
            // file mode, where each page is written to disk inside AcquirePage.
            ProcessModalInput((ImGearDocument)null);
        } // Acquire()

        /// <summary>
        /// Acquires pages into memory and then saves each one. The file name parameters are set up
        /// front so that a file-mode transfer inside AcquireToDoc also uses them.
        /// </summary>
        public void AcquireToFile(string fileName, int pageCount, ImGearSavingFormats fileFormat, bool savePagesSeparately)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");


            m_ScanPagesParams.FileName = fileName;
            // Only the low 16 bits of the saving format are kept, because they carry the base file
            // format. For example, a saving value whose low word is the TIFF format id maps to
            // ImGearFormats.TIF.
            m_ScanPagesParams.FileFormat = (ImGearFormats)(int)(fileFormat & (ImGearSavingFormats)(0xFFFF));
            // MultiPageScan switches GetImageFileName from a single fixed name to per-page names
            // when pages are saved separately.
            m_ScanPagesParams.MultiPageScan = true;

            try
            {
                ImGearDocument document = AcquireToDoc(pageCount);

                // Page indices are 0-based, while file names use 1-based page numbers, so page i
                // goes to name i + 1.
                for (int i = 0; i < document.Pages.Count; i++)
                {
                    if (document.Pages[i] == null)
                        continue;
                    string filename = this.GetImageFileName(m_ScanPagesParams.FileName, m_ScanPagesParams.FileFormat,
                        i + 1, savePagesSeparately);
                    IGStreamMode mode;
                    // An existing file is opened instead of recreated, so that multi-page formats
                    // written to one file accumulate pages. The page index i is passed as the
                    // target position.
                    if (File.Exists(filename))
                        mode = IGStreamMode.OPEN;
                    else
                        mode = IGStreamMode.CREATE;

                    using (EndianStream stream = EndianStream.OpenFile( filename, mode, IGStreamAccess.READWRITE, IGStreamShare.READ))
                    {
                        ImGearFileFormats.WritePage(document.Pages[i], stream, i,
                            ImGearSavingModes.SaveSingleImage, fileFormat);
                    }
                }
            }
            finally
            {
                // The scan parameters are always reset, even when acquisition throws, so that
                // later Acquire calls fall back to ImageFileName naming.
                m_ScanPagesParams.FileName = string.Empty;
                m_ScanPagesParams.FileFormat = ImGearFormats.UNKNOWN;
                m_ScanPagesParams.MultiPageScan = false;
            }
        }

        /// <summary>
        /// If the data source supports multiple configurable file system trees, ChangeDirectory provides a mechanism for moving from the current position in the tree to a new location. 
        /// If the data source does NOT support multiple configurable file system trees, then the application may call GetFirstFile and traverse the returned list (calling GetNextFile multiple times) to find the file it needs. 
        /// If the application changes the current directory, GetFirstFile can be called to get the new list of files/directories. 
        /// Capability CAP_FILESYSTEM is used to find out if the source supports this operation.
        /// </summary>
        /// <param name="directoryName">The name of the new directory (may be absolute or relative).</param>
        public void ChangeDirectory(string directoryName)
        {
            // All file-system operations require an open source. Support depends on
            // CAP_FILESYSTEM, which is not checked here, so an unsupporting source fails through
            // ProcessReturnCode.
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            TW_FILESYSTEM twFileSystem = new TW_FILESYSTEM();
            twFileSystem.InputName = directoryName;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.CHANGEDIRECTORY,
                ref twFileSystem);
            ProcessReturnCode(retCode, string.Format("Cannot change directory \"{0}\".",
                directoryName));
        } // ChangeDirectory()

        /// <summary>
        /// CopyFile initiates a file or directory copy in the current directory of the data source.
        /// The source may support a more specific error code regarding an invalid file name. In this case the source should return CC_FILENOTFOUND.
        /// Capability CAP_FILESYSTEM is used to find out if the source supports this operation.
        /// </summary>
        /// <param name="sourceFileName">the name of the file or directory to copy</param>
        /// <param name="destinationFileName">the full path to the targeted directory or the new file name.</param>
        /// <param name="recursive">TRUE indicates recursive copy of the source directory to the named target directory; FALSE indicates a copy without recurrence.</param>
        public void CopyFile(string sourceFileName, string destinationFileName,
            bool recursive)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            TW_FILESYSTEM twFileSystem = new TW_FILESYSTEM();
            twFileSystem.InputName = sourceFileName;
            twFileSystem.OutputName = destinationFileName;
            // The boolean is converted to 0 or 1 for the TWAIN BOOL field.
            twFileSystem.Recursive = Convert.ToInt32(recursive);

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.COPY,
                ref twFileSystem);
            ProcessReturnCode(retCode, string.Format("Cannot copy file or directory \"{0}\" to \"{1}\".",
                sourceFileName, destinationFileName));
        } // CopyFile()

        /// <summary>
        /// CreateDirectory creates a directory on the data source. 
        /// The source may support a more specific error code regarding an invalid file name. In this case the source should return CC_FILEEXISTS.
        /// Capability CAP_FILESYSTEM is used to find out if the source supports this operation.
        /// </summary>
        /// <param name="directoryName">the name of the new directory</param>
        public void CreateDirectory(string directoryName)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            TW_FILESYSTEM twFileSystem = new TW_FILESYSTEM();
            twFileSystem.InputName = directoryName;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.CREATEDIRECTORY,
                ref twFileSystem);
            ProcessReturnCode(retCode, string.Format("Cannot create directory \"{0}\".",
                directoryName));
        } // CreateDirectory()

        /// <summary>
        /// DeleteFile removes a file, directory, or device (e.g., RAM disk) subtree.
        /// Supply the source with the name of the file. 
        /// If it is a directory or device name and recursive mode is set, the whole sub-tree will be deleted. 
        /// If recursive mode is not set, only empty directories and prescribed device names can be deleted. 
        /// The source may support a more specific error code regarding an invalid file name. 
        /// In this case the source should return CC_FILENOTFOUND. 
        /// Capability CAP_FILESYSTEM is used to find out if the source supports this operation.
        /// </summary>
        /// <param name="fileName">the file or directory name</param>
        /// <param name="recursive">true to delete a tree, false to delete only one file or empty directory</param>
        public void DeleteFile(string fileName, bool recursive)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            TW_FILESYSTEM twFileSystem = new TW_FILESYSTEM();
            twFileSystem.InputName = fileName;
            twFileSystem.Recursive = Convert.ToInt32(recursive);

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.DELETE,
                ref twFileSystem);
            ProcessReturnCode(retCode, string.Format("Cannot delete file or directory \"{0}\".",
                fileName));
        } // DeleteFile()

        /// <summary>
        /// FormatMedia allows the application to zero sectors, initialize a mass storage device for use in the data source's file system, 
        /// and prepare media (e.g., diskette) for use with the data source's file system. 
        /// The "no recursive mode" flags bit allows the application to specify if the data source formats all media in a device of selective pockets, 
        /// or just a specified selected media (see the FF_NORECURSE constant). Note that this bit does not apply to devices like the floppy disk, where media 
        /// is loaded after the floppy disk device driver has been initialized. 
        /// Capability CAP_FILESYSTEM is used to find out if the source supports this operation.
        /// </summary>
        /// <param name="deviceName">The pocket to format (matches identification from GetFirstFile/GetFirstFile) pcLASTPATHCOMPONENT. DO BE CAREFUL HERE!!!</param>
        public void FormatMedia(string deviceName)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            TW_FILESYSTEM twFileSystem = new TW_FILESYSTEM();
            twFileSystem.InputName = deviceName;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.FORMATMEDIA,
                ref twFileSystem);
            ProcessReturnCode(retCode, string.Format("Cannot format media \"{0}\".",
                deviceName));
        } // FormatMedia()

        /// <summary>
        /// RenameFile changes the name of a file in the current directory. Supply the source with the old and new file names.
        /// Capability CAP_FILESYSTEM is used to find out if the source supports this operation.
        /// </summary>
        /// <param name="oldName">The current name of the file to rename</param>
        /// <param name="newName">The new name of the file</param>
        public void RenameFile(string oldName, string newName)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            TW_FILESYSTEM twFileSystem = new TW_FILESYSTEM();
            twFileSystem.InputName = oldName;
            twFileSystem.OutputName = newName;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.RENAME,
                ref twFileSystem);
            ProcessReturnCode(retCode, string.Format("Cannot rename file or directory \"{0}\" to \"{1}\".",
                oldName, newName));
        } // RenameFile()

        /// <summary>
        /// GetFileInfo returns status information for the specified file. 
        /// </summary>
        /// <param name="fileName">the file name or "." for the current directory</param>
        /// <returns>ImGearFileInfo object</returns>
        public ImGearFileInfo GetFileInfo(string fileName)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            ImGearFileInfo fileInfo = new ImGearFileInfo();

            // The same ImGearFileInfo structure is both the request (InputName) and the reply,
            // because the source fills its FILESYSTEM in place.
            fileInfo.m_info.InputName = fileName;
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.GETFILEINFO,
                ref fileInfo.m_info);
            ProcessReturnCode(retCode, string.Format("Cannot retrieve information about file \"{0}\".",
                fileName));

            return fileInfo;
        } // GetFileInfo()

        /// <summary>
        /// GetFirstFile initializes a directory search and returns information about the first file in the directory
        /// </summary>
        public ImGearFileInfo GetFirstFile()
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            ImGearFileInfo fileInfo = new ImGearFileInfo();

            // The returned object carries the search context. Pass the same instance to
            // GetNextFile and CloseFile.
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.GETFIRSTFILE,
                ref fileInfo.m_info);
            ProcessReturnCode(retCode, "Cannot retrieve information about first file.");

            return fileInfo;
        } // GetFirstFile()

        /// <summary>
        /// GetNextFile returns information about one file in a directory. It must be preceded by a successful call to GetFirstFile.
        /// </summary>
        /// <param name="fileInfo">ImGearFileInfo where to write the information.</param>
        public void GetNextFile(ImGearFileInfo fileInfo)
        {
            if (fileInfo == null)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.NULL_POINTER);

            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            // The structure is passed by reference, so the caller's object is updated in place.
            // The end of the listing surfaces as an error from ProcessReturnCode.
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.GETNEXTFILE,
                ref fileInfo.m_info);
            ProcessReturnCode(retCode, "Cannot retrieve information about next file.");
        } // GetNextFile()

        /// <summary>
        /// CloseFile provides a clean termination of the current search sequence established with GetFirstFile.
        /// </summary>
        /// <param name="fileInfo">ImGearFileInfo to close</param>
        public void CloseFile(ImGearFileInfo fileInfo)
        {
            if (fileInfo == null)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.NULL_POINTER);

            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.FILESYSTEM, IGMessages.CLOSEFILE,
                ref fileInfo.m_info);
            ProcessReturnCode(retCode, "Cannot close file.");
        } // CloseFile()

        /// <summary>
        /// GetCurrentImage returns the ImGearPage corresponding to the current page. 
        /// </summary>
        /// <returns>ImGearPage object</returns>
        public ImGearPage GetCurrentImage()
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            // The source is enabled without UI and scanning starts directly, without the message
            // loop. The source is disabled in the finally block whatever the outcome.
            EnableDataSource(false);
            try
            {
                ImGearDocument document = new ImGearDocument();
                // If ScanPages fails, it has already disabled the source, and the
                // DisableDataSource call in the finally block then throws "already disabled" over
                // the original error.
                ScanPages(document);

                return (document.Pages.Count > 0) ? (document.Pages[0]) : (null);
            }
            finally
            {
                DisableDataSource();
            }
        } // GetCurrentImage()

        /// <summary>
		/// ShowSourceUI lets you invoke the UI-only mode which brings up the UI and allows you to adjust the capabilities available without the call returning while the dialog is visible. 
        /// This is useful for setting up your initial configuration rather than having it set every time as you might expect.
		/// </summary>
        public void ShowSourceUI()
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            // UI-only mode is an optional capability, so this checks first and fails with a clear
            // message instead of a protocol error.
            if (!GetBoolCap(ImGearCapabilities.CAP_ENABLEDSUIONLY))
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "CAP_ENABLEDSUIONLY is not supported!");

            EnableDataSourceUIOnly();

            // The loop runs until the source sends a close message, which disables it. No pages
            // are collected, because the document is null.
            ProcessModalInput((ImGearDocument)null);
        } // ShowSourceUI()

        /// <summary>
        /// Loading DS data from a file. 
        /// </summary>
        /// <param name="fileName">Name of the file to load custom data from.</param>
        public void LoadCustomDSData( string fileName )
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            // Custom data is opaque to this class. The bytes are stored exactly as the source
            // produced them, which is why loading and saving go through the same capability check.
            if( !GetBoolCap(ImGearCapabilities.CAP_CUSTOMDSDATA) )
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "CAP_CUSTOMDSDATA is not supported!");

            IGReturnCodes retCode = IGReturnCodes.FAILURE;
            TW_CUSTOMDSDATA customData = new TW_CUSTOMDSDATA();
            customData.InfoData = IntPtr.Zero;
            byte[] dsData = null;

            // Read data from the file
            try
            {
                using (System.IO.FileStream inFile = new System.IO.FileStream(fileName,
                                                         FileMode.Open, FileAccess.Read))
                {
                    // The file length is truncated to int, so files of 2 GB or more cannot be
                    // represented in InfoLength.
                    customData.InfoLength = (int)inFile.Length;
                    dsData = new byte[customData.InfoLength];
                    inFile.Read(dsData, 0, customData.InfoLength);
                }
            }
            catch
            {
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Error reading Custom DS Data from file " + fileName);
            }

            try
            {
                // Allocate global memory for DS data
                customData.InfoData = Marshal.AllocHGlobal(customData.InfoLength);
                IntPtr lockedData = GlobalLock(customData.InfoData);
                if( lockedData == IntPtr.Zero )
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE, "Cannot lock Custom DS Data.");
                Marshal.Copy(dsData, 0, lockedData, customData.InfoLength);

                retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.CUSTOMDATA, IGMessages.SET,
                    ref customData);
                // Any failure inside this try, including ProcessReturnCode's error, is replaced by
                // the generic "Error setting Custom DS Data" message below.
                ProcessReturnCode(retCode, "Cannot set custom DS data.");

                GlobalUnlock(customData.InfoData);
            }
            catch
            {
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Error setting Custom DS Data");
            }
            finally
            {
                if (customData.InfoData != IntPtr.Zero)
                    Marshal.FreeHGlobal(customData.InfoData);
            }
        } // LoadCustomDSData()

        /// <summary>
        /// Saving DS data to a file. 
        /// </summary>
        /// <param name="fileName">Name of the file to save custom data to.</param>
        public void SaveCustomDSData( string fileName )
        {
            if ( !m_bDSIsOpened )
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            if ( !GetBoolCap(ImGearCapabilities.CAP_CUSTOMDSDATA) )
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "CAP_CUSTOMDSDATA is not supported!");

            IGReturnCodes retCode = IGReturnCodes.FAILURE;
            TW_CUSTOMDSDATA customData = new TW_CUSTOMDSDATA();
            customData.InfoData = IntPtr.Zero;
            byte[] dsData = null;

            try
            {
                // On GET the source allocates InfoData and reports its size in InfoLength. The
                // copy below reads exactly that many bytes.
                retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.CUSTOMDATA, IGMessages.GET,
                    ref customData);
                ProcessReturnCode(retCode, "Cannot obtain custom DS data.");

                dsData = new byte[customData.InfoLength];
                IntPtr lockedData = GlobalLock(customData.InfoData);
                if (lockedData == IntPtr.Zero)
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE, "Cannot lock Custom DS Data.");
                Marshal.Copy(lockedData, dsData, 0, customData.InfoLength);

                GlobalUnlock(customData.InfoData);
            }
            catch
            {
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Error obtaining Custom DS Data");
            }
            finally
            {
                // The source-allocated block is released here after copying, so dsData is the only
                // copy that survives.
                if (customData.InfoData != IntPtr.Zero)
                    Marshal.FreeHGlobal(customData.InfoData);
            }

            // Now write to the file.
            try
            {
                using (System.IO.FileStream outFile = new System.IO.FileStream(fileName,
                         FileMode.Create, FileAccess.Write))
                {
                    // InfoLength from the GET is reused as the write length, so the file holds
                    // exactly the bytes the source returned.
                    outFile.Write(dsData, 0, customData.InfoLength);
                }
            }
            catch
            {
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Error writing Custom DS Data to file " + fileName);
            }
        } // SaveCustomDSData()

        /// <summary>
        /// Converts an Drarivan Core API file format value to the TWAIN-equivalent format.
        /// </summary>
        /// <param name="format">Drarivan Core API file format from ImageGear.Formats.ImGearFormats() enum.</param>
        /// <returns>Format value from the ImGearTWAINFileFormat() enum.</returns>
        internal static IGTwainFileFormats ImGearFileFormatToTWAINFileFormat(ImGearFormats format)
        {
            // BMP is only an initial value. Any format not listed throws, so callers never
            // silently get BMP for an unknown input.
            IGTwainFileFormats twainFormat = IGTwainFileFormats.BMP;

            switch (format)
            {
                case (ImGearFormats.TIF):
                    twainFormat = IGTwainFileFormats.TIFF;
                    break;
                case (ImGearFormats.BMP):
                    twainFormat = IGTwainFileFormats.BMP;
                    break;
                case (ImGearFormats.JPG):
                    twainFormat = IGTwainFileFormats.JFIF;
                    break;
                case (ImGearFormats.PNG):
                    twainFormat = IGTwainFileFormats.PNG;
                    break;
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "File format is not supported.", (int)format);
                    break;
            }

            return twainFormat;
        } // ImGearFileFormatToTWAINFileFormat()

        /// <summary>
        /// Converts an TWAIN-equivalent format value to the corresponding Drarivan Core API file format .
        /// </summary>
        /// <param name="format">Format value from the ImGearTWAINFileFormat() enum.</param>
        /// <returns>Drarivan Core API file format from ImageGear.Formats.ImGearFormats() enum.</returns>
        internal static ImGearFormats TWAINFileFormatToImGearFileFormat(IGTwainFileFormats format)
        {
            ImGearFormats imgearFormat;

            switch (format)
            {
                case (IGTwainFileFormats.TIFF):
                    imgearFormat = ImGearFormats.TIF;
                    break;
                case (IGTwainFileFormats.BMP):
                    imgearFormat = ImGearFormats.BMP;
                    break;
                case (IGTwainFileFormats.JFIF):
                    imgearFormat = ImGearFormats.JPG;
                    break;
                // Both single-page and multi-page TIFF map to one TIFF format, so this mapping
                // cannot be reversed exactly.
                case (IGTwainFileFormats.TIFFMULTI):
                    imgearFormat = ImGearFormats.TIF;
                    break;
                case (IGTwainFileFormats.PNG):
                    imgearFormat = ImGearFormats.PNG;
                    break;
                default:
                    // Unknown formats become UNDEFINED instead of throwing. GetImageFileName then
                    // finds no extension and uses "img".
                    imgearFormat = ImGearFormats.UNKNOWN;
                    break;
            }

            return imgearFormat;
        } // TWAINFileFormatToImGearFileFormat()

        /// <summary>
        /// Converts an Drarivan Core API compression format value to the TWAIN-equivalent format.
        /// </summary>
        /// <param name="format">Drarivan Core API file compression format from ImageGear.Formats.ImGearCompressions() enum.</param>
        /// <returns>Format value from the ImGearTWAINImageCompression() enum.</returns>
        internal static IGTwainCompressions ImGearCompressionToTWAINCompression(ImGearCompressions format)
        {
            IGTwainCompressions twainFormat = IGTwainCompressions.NONE;

            switch (format)
            {
                case (ImGearCompressions.NONE):
                    twainFormat = IGTwainCompressions.NONE;
                    break;
                case (ImGearCompressions.PACKED_BITS):
                    twainFormat = IGTwainCompressions.PACKBITS;
                    break;
                case (ImGearCompressions.HUFFMAN):
                    twainFormat = IGTwainCompressions.GROUP31D;
                    break;
                case (ImGearCompressions.CCITT_G3):
                    twainFormat = IGTwainCompressions.GROUP31DEOL;
                    break;
                case (ImGearCompressions.CCITT_G32D):
                    twainFormat = IGTwainCompressions.GROUP32D;
                    break;
                case (ImGearCompressions.CCITT_G4):
                    twainFormat = IGTwainCompressions.GROUP4;
                    break;
                case (ImGearCompressions.JPEG):
                    twainFormat = IGTwainCompressions.JPEG;
                    break;
                case (ImGearCompressions.LZW):
                    twainFormat = IGTwainCompressions.LZW;
                    break;
                case (ImGearCompressions.DEFLATE):
                    twainFormat = IGTwainCompressions.PNG;
                    break;
                case (ImGearCompressions.RLE):
                    twainFormat = IGTwainCompressions.RLE8;
                    break;
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "Compression is not supported.", (int)format);
                    break;
            }

            return twainFormat;
        } // ImGearCompressionToTWAINCompression()

        /// <summary>
        /// Converts an TWAIN-equivalent compression format value to the corresponding Drarivan Core API compression format .
        /// </summary>
        /// <param name="format">Format value from the ImGearTWAINCompression() enum.</param>
        /// <returns>Drarivan Core API compression format from ImageGear.Formats.ImGearCompressions() enum.</returns>
        internal static ImGearCompressions TWAINCompressionToImGearCompression(IGTwainCompressions format)
        {
            ImGearCompressions imgearFormat = ImGearCompressions.NONE;
			
            switch (format)
            {
                case (IGTwainCompressions.NONE):
                    imgearFormat = ImGearCompressions.NONE;
                    break;
                case (IGTwainCompressions.PACKBITS):
                    imgearFormat = ImGearCompressions.PACKED_BITS;
                    break;
                case (IGTwainCompressions.GROUP31D):
                    imgearFormat = ImGearCompressions.HUFFMAN;
                    break;
                case (IGTwainCompressions.GROUP31DEOL):
                    imgearFormat = ImGearCompressions.CCITT_G3;
                    break;
                case (IGTwainCompressions.GROUP32D):
                    imgearFormat = ImGearCompressions.CCITT_G32D;
                    break;
                case (IGTwainCompressions.GROUP4):
                    imgearFormat = ImGearCompressions.CCITT_G4;
                    break;
                case (IGTwainCompressions.JPEG):
                    imgearFormat = ImGearCompressions.JPEG;
                    break;
                case (IGTwainCompressions.LZW):
                    imgearFormat = ImGearCompressions.LZW;
                    break;
                case (IGTwainCompressions.PNG):
                    imgearFormat = ImGearCompressions.DEFLATE;
                    break;
                // RLE4 has no counterpart of its own and is reported as RLE8. A round trip through
                // ImGearCompressionToTWAINCompression therefore yields RLE8.
                case (IGTwainCompressions.RLE4):
                case (IGTwainCompressions.RLE8):
                    imgearFormat = ImGearCompressions.RLE;
                    break;
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "Compression is not supported.", (int)format);
                    break;
            }

            return imgearFormat;
        } // TWAINCompressionToImGearCompression()

        /// <summary>
        /// Opens the data source manager component of TWAIN and makes connections to the individual data 
        /// sources available. Applications can specify custom memory management mechanisms at this point, 
        /// or stick with TWAIN's default mechanism, which is activated when DG_CONTROL/DAT_PARENT/MSG_OPENDSM 
        /// is sent with NULL in pData.
        /// </summary>
        private void OpenDataSourceManager()
        {
            if (m_bDSMIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source Manager is already open.");

            // Id 0 asks the manager to assign a fresh identity. It is written back by MSG_OPENDSM
            // and checked afterwards.
            m_srcDSMInfo.Id = 0;
            m_srcDSMInfo.Version.MajorNum = 14;
            m_srcDSMInfo.Version.MinorNum = 0;
            m_srcDSMInfo.Version.Language = (ushort)TW_LANGID.USA;
            m_srcDSMInfo.Version.Country = (ushort)TW_COUNTRY.USA;
            // The Info string is built from the same numbers assigned to MajorNum and MinorNum
            // above, so the two stay consistent only if both are edited together.
            m_srcDSMInfo.Version.Info = string.Format("Version {0}.{1}.{2}", 14, 0, 0);
            m_srcDSMInfo.ProtocolMajor = 1;
            m_srcDSMInfo.ProtocolMinor = 9;
            // The identity declares image and control support only. Triplets from other data
            // groups are not part of what this class announces.
            m_srcDSMInfo.SupportedGroups = (uint)(IGDataGroups.IMAGE | IGDataGroups.CONTROL);
            m_srcDSMInfo.Manufacturer = "DrariVan Corporation";
            m_srcDSMInfo.ProductFamily = "DrariVan Imaging Toolkits";
            // ApplicationName is sampled here, at open time. This is the name shown in source
            // dialogs for the whole session.
            m_srcDSMInfo.ProductName = m_strApplicationName;

            // The parent handle is passed by reference as the pData of MSG_OPENDSM. With
            // IntPtr.Zero the manager has no owner window for its dialogs.
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                IGDataGroups.CONTROL, IGDataArgumentType.PARENT, IGMessages.OPENDSM,
                ref m_hwndParent);
            switch (retCode)
            {
                case IGReturnCodes.SUCCESS:
                    // Success alone is not enough. The session counts as open only once the
                    // manager has assigned a non-zero Id, and otherwise the flag stays false
                    // without an exception.
                    if( 0 != m_srcDSMInfo.Id )
                        m_bDSMIsOpened = true;
                    break;
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE, "Cannot open Data Source Manager.");
                    break;
            }
        } // OpenDataSourceManager()

        /// <summary>
        /// Providing that there are no open DSs, closes the connection to the DSM.
        /// </summary>
        private void CloseDataSourceManager()
        {
            if (!m_bDSMIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source Manager is already closed.");

            // A source must be closed first, because TWAIN does not allow closing the manager
            // while a source session is still active.
            if (m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is open.");

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                IGDataGroups.CONTROL, IGDataArgumentType.PARENT, IGMessages.CLOSEDSM,
                ref m_hwndParent);
            ProcessReturnCode(retCode, "Cannot close Data Source Manager.");

            // The flag is cleared only after ProcessReturnCode. A close that fails with a real
            // condition leaves the manager marked as open.
            m_bDSMIsOpened = false;
        } // CloseDataSourceManager()
        
        /// <summary>
        /// Selects a certain TWAIN DS in the system.
        /// </summary>
        /// <param name="productName">Name of the TWAIN DS (ImGearDataSources.Source collection element) to select.</param>
        private void SelectDataSource(string productName)
        {
            // The search writes straight into m_srcDSInfo, so on success the field holds the
            // matched identity, ready for OpenDataSource.
            m_srcDSInfo.Id = 0;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.GETFIRST,
                ref m_srcDSInfo);
            ProcessReturnCode(retCode, "Cannot retrieve first Data Source.");

            // The first entry is checked before the loop, because the do-while only examines
            // entries fetched with GETNEXT.
            if (m_srcDSInfo.ProductName == productName)
                return;

            do 
            {
                m_srcDSInfo.Id = 0;

                retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                    IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.GETNEXT,
                    ref m_srcDSInfo);
                // Running off the end of the list throws "Unable to find", so a misspelled name
                // never opens some other source.
                if( retCode == IGReturnCodes.ENDOFLIST )
                {
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE, "Unable to find the specified Data Source.");
                }

                ProcessReturnCode(retCode, "Cannot retrieve next Data Source.");

            } while (m_srcDSInfo.ProductName != productName);
        } // SelectDataSource()

        /// <summary>
        /// Creates a connection to the source (the device). Your application sends operation triplets only after it sends the DSM Entry function a triplet with a 
        /// DG_CONTROL/DAT_IDENTITY/MSG_OPENDS request. DS_Entry causes the source to allocate resources that are necessary to execute upcoming triplets, 
        /// set up the source to perform a requested operation, and call functions to handle high-level user interface (UI) actions, and so forth. 
        /// During a source's session, the source can provide specialized interfaces that are not visible from the DSM level.
        /// </summary>
        private void OpenDataSource()
        {
            if (!m_bDSMIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source Manager is not open.");

            if (m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is already open.");

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.OPENDS,
                ref m_srcDSInfo);
            ProcessReturnCode(retCode, "Cannot open Data Source.");

            // The flag is set only after the open succeeds, so a failed open leaves the state
            // ladder unchanged for the cleanup in OpenSource.
            m_bDSIsOpened = true;
        } // OpenDataSource()

        /// <summary>
        /// Closes the connection to the source. On receipt of this operation, the DSM releases source resources used for the session. 
        /// The source also performs whatever shut-down actions are necessary before it is disconnected from the application.
        /// </summary>
        private void CloseDataSource()
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is already closed.");

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.CLOSEDS,
                ref m_srcDSInfo);
            ProcessReturnCode(retCode, "Cannot close Data Source.");

            m_bDSIsOpened = false;
            // Resetting the Id makes the next selection start from a blank identity.
            m_srcDSInfo.Id = 0;
        } // CloseDataSource()

        /// <summary>
        /// Used to turn on the user interface of the source. Can have the UI and allow the user to control scanning, or disable the UI and control the scanning internally.
        /// </summary>
        /// <param name="showUI">Whether to display the acquisition user interface (true indicates yes, false indicates no)</param>
        private void EnableDataSource(bool showUI)
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            if (m_bDSIsEnabled)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is already enabled.");

            IGReturnCodes retCode = IGReturnCodes.FAILURE;

            m_UserInterface.hParent = m_hwndParent;
            // ModalUI is always false here, so the source's UI is modeless and the caller's
            // message loop in ProcessModalInput has to pump events for it.
            m_UserInterface.ShowUI = Convert.ToUInt16(showUI);
            m_UserInterface.ModalUI = Convert.ToUInt16(false);

            try
            {
                retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.USERINTERFACE, IGMessages.ENABLEDS,
                    ref m_UserInterface);
                ProcessReturnCode(retCode, "Cannot enable Data Source.");

                m_bDSIsEnabled = true;
            }
            catch (Exception ex)
            {
                // A failed enable is followed by a DISABLEDS, so that a source left half-enabled
                // returns to the open state. The result of that call is ignored and the original
                // exception is rethrown.
                retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.USERINTERFACE, IGMessages.DISABLEDS,
                    ref m_UserInterface);
                throw ex;
            }
        } // EnableDataSource()

        /// <summary>
        /// Used to turn off the user interface of the source when scanning is finished.
        /// </summary>
        private void DisableDataSource()
        {
            if (!m_bDSIsEnabled)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is already disabled.");

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.USERINTERFACE, IGMessages.DISABLEDS,
                ref m_UserInterface);

            // The flag is cleared before the return code is checked, so even a failed disable ends
            // the message loop in ProcessModalInput and does not trap it.
            m_bDSIsEnabled = false;

            ProcessReturnCode(retCode, "Cannot disable Data Source.");
        } // DisableDataSource()

        /// <summary>
        /// Enables the data source UI only. No Data Transfer will occur.
        /// </summary>
        private void EnableDataSourceUIOnly()
        {
            if (!m_bDSIsOpened)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is not open.");

            if (m_bDSIsEnabled)
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Data Source is already enabled.");

            IGReturnCodes retCode = IGReturnCodes.FAILURE;

            m_UserInterface.hParent = m_hwndParent;
            // UI-only mode requests a modal UI. ShowUI keeps whatever value the last enable left
            // in the shared structure.
            m_UserInterface.ModalUI = Convert.ToUInt16(true);

            retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.USERINTERFACE, IGMessages.ENABLEDSUIONLY,
                    ref m_UserInterface);
            ProcessReturnCode(retCode, "Cannot enable Data Source with UI only.");

            // This sets the same enabled flag as a normal enable, so the message loop in
            // ShowSourceUI runs until the source asks to close.
            m_bDSIsEnabled = true;
        } // EnableDataSourceUIOnly()

        /// <summary>
        /// Selects the system's default data source.
        /// </summary>
        private void OpenDefaultDataSource()
        {
            // Only the identity is selected here. OpenDataSource, called afterwards by OpenSource,
            // actually opens it.
            m_srcDSInfo.Id = 0;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, IntPtr.Zero,
                IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.GETDEFAULT,
                ref m_srcDSInfo);
            ProcessReturnCode(retCode, "Cannot retrieve default Data Source.");
        } // OpenDefaultDataSource()

        /// <summary>
        /// Puts up a dialog box in which the user can identify the desired data source.
        /// </summary>
        private void ShowSource()
		{
			m_srcDSInfo.Id = 0;

			IGReturnCodes retCode = TWDLL_Entry( ref m_srcDSMInfo, IntPtr.Zero,
				IGDataGroups.CONTROL, IGDataArgumentType.IDENTITY, IGMessages.USERSELECT,
				ref m_srcDSInfo );
			// A user cancel is turned into a TWAIN_CANCELLING error before ProcessReturnCode, so
			// callers can tell it apart from a general failure.
			if( retCode == IGReturnCodes.CANCEL )
			{
				ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_OPERATION_CANCELED, "User canceled selection of Source.");
			}

			ProcessReturnCode( retCode, "Cannot select Data Source." );
		} // ShowSource()

        /// <summary>
        /// Returns the current value for the specified capability.
        /// </summary>
        /// <param name="id">The id of the capability whose value is needed</param>
        /// <returns>An System.Object containing the value of the capability</returns>
        private object GetCapability(ImGearCapabilities id)
        {
            object objValue = null;

            ImGearCap capInfo = GetCapability(id, ImGearMessages.GETCURRENT);
            switch (capInfo.ContainerType)
            {
                case ImGearContainerType.ONEVALUE:
                    objValue = ((ImGearCapOneValue)capInfo).Value;
                    break;
                case ImGearContainerType.ARRAY:
                    objValue = ((ImGearCapArray)capInfo)[0];
                    break;
                case ImGearContainerType.ENUMERATION:
                    objValue = ((ImGearCapEnumeration)capInfo)[((ImGearCapEnumeration)capInfo).CurrentValueIndex];
                    break;
                case ImGearContainerType.RANGE:
                    objValue = ((ImGearCapRange)capInfo).CurrentValue;
                    break;
            }

            return objValue;
        } // GetCapability()

        /// <summary>
        /// Transfers a single page of data from a data source in the native format that the 
        /// data source wishes to be manipulated. Depending upon the source, this can mean something 
        /// as simple as returning a handle to a DIB or something rather more complex.
        /// </summary>
        /// <param name="iPageNum">A page number.</param>
        /// <returns>An ImGearPage object containing the page image.</returns>
        private ImGearPage AcquirePage(ushort iPageNum)
        {
            ImGearPage page = null;

            // The transfer mechanism is read fresh for every page, so a change made in the
            // source's UI takes effect per page.
            ImGearXferType xferMech = (ImGearXferType)Convert.ToInt32(
                GetCapability(ImGearCapabilities.ICAP_XFERMECH)
                );

            switch(xferMech)
            {
                case ImGearXferType.NATIVE:
                    page = AcquirePageNative();
                    break;
                // In file mode nothing is returned, because the source writes the image to disk
                // and the page stays null. Document collections then receive null entries.
                case ImGearXferType.FILE:
                {
                    string strFileName;
                    IGTwainFileFormats twainFormat;

                    // A requested format is used only when the source lists it. Otherwise the
                    // source's current format is used while keeping the requested name.
                    if (m_ScanPagesParams.FileName != string.Empty)
                    {
                        strFileName = GetImageFileName(m_ScanPagesParams.FileName,
                            m_ScanPagesParams.FileFormat, iPageNum, true);
                        twainFormat = ImGearFileFormatToTWAINFileFormat(m_ScanPagesParams.FileFormat);
                        if (!TWFileFormatIsSupported(twainFormat))
                        {
                            twainFormat = (IGTwainFileFormats)Convert.ToInt32(
                                GetCapability(ImGearCapabilities.ICAP_IMAGEFILEFORMAT)
                                );
                        }
                    }
                    else
                    {
                        twainFormat = (IGTwainFileFormats)Convert.ToInt32(
                            GetCapability(ImGearCapabilities.ICAP_IMAGEFILEFORMAT)
                            );
                        // The extension follows the source's current format, which is mapped back
                        // to ImageGear's format. An unmapped format yields the "img" extension.
                        strFileName = GetImageFileName(m_strImageFileName, TWAINFileFormatToImGearFileFormat(twainFormat),
                            iPageNum, true);
                    }

                    AcquirePageFile(strFileName, twainFormat);
                    break;
                }
                // Memory mode is the only path that builds the page pixel by pixel, including the
                // decoding of G3/G4 blocks.
                case ImGearXferType.MEMORY:
                    page = AcquirePageMemory();
                    break;
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "Transfer mode is not supported.", (int)xferMech);
                    break;
            }

            return page;
        } // AcquirePage()

        /// <summary>
        /// Acquires page using Native XFerNative
        /// </summary>
        private ImGearPage AcquirePageNative()
        {
            ImGearPage page = null;

            TW_IMAGEINFO imageInfo = new TW_IMAGEINFO();
            // Image info must be read before the transfer, because the resolution is taken from it
            // afterwards and TWAIN provides it only before DAT_IMAGENATIVEXFER.
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.IMAGE, IGDataArgumentType.IMAGEINFO, IGMessages.GET,
                ref imageInfo);
            ProcessReturnCode(retCode, "Cannot retrieve image information.");

            IntPtr hImage = IntPtr.Zero;
            try
            {
                retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.IMAGE, IGDataArgumentType.NATIVE, IGMessages.GET,
                    ref hImage);

                // XFERDONE is the only success code for a native transfer. CANCEL is reported as a
                // user cancel, and anything else goes through ProcessReturnCode.
                switch (retCode)
                {
                    case IGReturnCodes.CANCEL:
                        ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_OPERATION_CANCELED, "User canceled image transfer.", 0);
                        break;
                    case IGReturnCodes.XFERDONE:
                        {
                            IImGearFormat codec = (IImGearFormat)ImGearFileFormats.Filters.Get(ImGearFormats.BMP);
                            // These BMP codec parameters are global codec state. The original
                            // values are saved, and restored after LoadPage, so other loads are
                            // not affected.
                            ImGearControlParameter param = codec.Parameters.GetByName("Scanner16GrayEnabbled");
                            ImGearControlParameter param2 = codec.Parameters.GetByName("Scanner16GrayType");
                            bool bScanner16GrayEnabbled = (bool)param.Value;
                            int nScannerGray = (int)param2.Value;
                            param.Value = true;
                            // The 16-bit gray type is kept for sources whose product name starts
                            // with either listed prefix. For all other sources it is forced to 0
                            // during this load. The comparisons are case-sensitive and cover only
                            // the given prefix lengths.
                            if( ( String.Compare(m_srcDSInfo.ProductName, 0, "Vidar VXR", 0, 9, false) != 0 ) && 
                                ( String.Compare(m_srcDSInfo.ProductName, 0, "VIDAR scanner", 0, 13, false) != 0 ) )
                            {
                                param2.Value = 0;
                            }

                            // The handle size can be larger than the DIB itself, so the whole
                            // block is copied and the BMP loader finds the real size in the DIB
                            // header.
                            int dataSize = GlobalSize(hImage);
                            byte[] data = new byte[dataSize];
                            IntPtr dibPtr = GlobalLock(hImage);
                            Marshal.Copy(dibPtr, data, 0, dataSize);
                            GlobalUnlock(hImage);
                            byte[] mem_data = data;

                            EndianStream stream = EndianStream.OpenBuffer(mem_data, 0, dataSize, IGStreamAccess.READ);
                            page = ImGearFileFormats.ReadPage(stream, 0);
                            // A DIB has no reliable resolution of its own, so the value from the
                            // image info read earlier replaces whatever the loader set.
                            page.DIB.ImageResolution = GetImageResolution(imageInfo);
                            // If LoadPage throws, the codec parameters are not restored, because
                            // this restore is not inside a finally block.
                            param.Value = bScanner16GrayEnabbled;
                            param2.Value = nScannerGray;
                        }

                        break;
                    default:
                        ProcessReturnCode(retCode,
                            "Image transfer failed.");
                        break;
                }
            }
            finally
            {
                // The native handle belongs to the application once it has been received, so it is
                // released on every path, including cancel and error.
                if (hImage != IntPtr.Zero)
                    Marshal.FreeHGlobal(hImage);
            }

            return page;
        } // AcquirePageNative()

        /// <summary>
        /// Acquire the image from the TWAIN DS and transfer data to file.
        /// </summary>
        /// <param name="strFileName">Name of the file to save image to.</param>
        /// <param name="format">Format to save the image.</param>
        private void AcquirePageFile(string strFileName, IGTwainFileFormats format)
        {
            // The file name and format must be set with SETUPFILEXFER before IMAGEFILEXFER,
            // because the source writes to whatever was set up last.
            TW_SETUPFILEXFER setupFileXfer = new TW_SETUPFILEXFER();
            setupFileXfer.FileName = strFileName;
            setupFileXfer.Format = (UInt16)format;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.SETUPFILEXFER, IGMessages.SET,
                ref setupFileXfer);
            ProcessReturnCode(retCode, "Cannot set image transfer parameters.");

            TW_IMAGEINFO imageInfo = new TW_IMAGEINFO();
            retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.IMAGE, IGDataArgumentType.IMAGEINFO, IGMessages.GET,
                ref imageInfo);
            // The extra info value 1 tags errors as coming from the file-transfer path, so they
            // can be told apart from native (0) and memory (2) transfers.
            ProcessReturnCode(retCode, "Cannot retrieve image information.", 1 );

            retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.IMAGE, IGDataArgumentType.FILEXFER, IGMessages.GET,
                ref imageInfo);
            switch(retCode)
            {
                case IGReturnCodes.CANCEL:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_OPERATION_CANCELED, "User canceled image transfer.", 1);
                    break;
                case IGReturnCodes.XFERDONE:
                    break;
                default:
                    ProcessReturnCode(retCode,
                        "Image transfer failed.", 1);
                    break;
            }
        } // AcquirePageFile()

        /// <summary>
        /// Transfers a single page of image data from the data source in buffered memory mode,
        /// either uncompressed strips or a G3/G4 compressed block.
        /// </summary>
        /// <returns>An ImGearPage object containing the page image.</returns>
        private ImGearPage AcquirePageMemory()
        {
            ImGearPage page = null;
            IGTwainCompressions compression = (IGTwainCompressions)Convert.ToInt32(
                GetCapability(ImGearCapabilities.ICAP_COMPRESSION)
                );

            // Any compression other than NONE switches to one growing buffer that collects the
            // whole compressed page. Uncompressed data is consumed strip by strip in a fixed
            // buffer.
            bool bUseCompression = ( compression != IGTwainCompressions.NONE );

            TW_SETUPMEMXFER setupMemXfer = new TW_SETUPMEMXFER();
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.SETUPMEMXFER, IGMessages.GET,
                ref setupMemXfer);
            ProcessReturnCode(retCode, "Cannot retrieve image transfer parameters.");

            bool bProductNameIsVidar = false;
            // The source's preferred size fixes the length of every chunk requested from it.
            // Uncompressed mode allocates exactly this size.
            int nMinBufSize = (int)setupMemXfer.Preferred;
            int nMaxBufSize = 128 * 1024;
            int nGrowBufSize = 128 * 1024;
            IntPtr hBuf = IntPtr.Zero;
            IntPtr hNewBuf = IntPtr.Zero;
            try
            {
                if (bUseCompression)
                {
                    hBuf = Marshal.AllocHGlobal(nMaxBufSize);
                    hNewBuf = hBuf;

                    // The growth step must be at least one chunk, so that a single growth always
                    // fits the next request. For example, with a preferred size of 200 KiB the
                    // step becomes 200 KiB, not 128 KiB.
                    if (nGrowBufSize < nMinBufSize)
                        nGrowBufSize = nMinBufSize;
                }
                else
                {
                    hBuf = Marshal.AllocHGlobal(nMinBufSize);
                    hNewBuf = hBuf;
                }

                ImGearResolution imageResolution;
                TW_IMAGEINFO imageInfoBW = new TW_IMAGEINFO();
                // These zeros give the width and length a defined starting value for the
                // prefix-matched source branch, which later rebuilds the length row by row.
                imageInfoBW.ImageWidth = 0;	// to prevent using of not initialized structure at the end
                imageInfoBW.ImageLength = 0;	// in the Vidar workaround program length.
                retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                                IGDataGroups.IMAGE, IGDataArgumentType.IMAGEINFO, IGMessages.GET,
                                ref imageInfoBW);
                ProcessReturnCode(retCode, "Cannot retrieve image information.", 2);

                // The three-character product prefix check is case-sensitive. Sources that match
                // get special handling: 16 bits are read as 12, the length is rebuilt from rows,
                // and the page is cropped at the end.
                if( (String.Compare(m_srcDSInfo.ProductName, 0, "Vidar", 0, 5, false) == 0) )
                {
                    bProductNameIsVidar = true;
                }

                // The size is validated before any allocation, so that a zero or negative width,
                // length or depth never reaches the ImGearRasterPage constructor.
                if (imageInfoBW.ImageWidth <= 0 || imageInfoBW.ImageLength <= 0 || imageInfoBW.BitsPerPixel <= 0)
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "Image parameters are invalid.");

                imageResolution = GetImageResolution(imageInfoBW);

                if (!bUseCompression)
                {
                    ImGearColorSpace colorSpace = ImGearPixelTypeToImGearColorSpace(
                        (ImGearPixelType)imageInfoBW.PixelType);

                    int[] channelDepths = null;
                    // A color space with no channels leaves channelDepths null. The loop below
                    // then does nothing and the page constructor receives null.
                    if (colorSpace.ColorChannelCount > 0)
                        channelDepths = new int[colorSpace.ColorChannelCount];
                    int nValue;
                    // For prefix-matched sources, 16-bit samples are recorded as 12-bit depth.
                    // Otherwise the depth is split evenly over the channels, so 24 bits of RGB
                    // gives 8 per channel.
                    if ((imageInfoBW.BitsPerPixel == 16) && (bProductNameIsVidar != false))
                    {
                        nValue = 12;
                    }
                    else
                    {
                        nValue = imageInfoBW.BitsPerPixel / colorSpace.ColorChannelCount;
                    }

                    for (int iterChannel = 0; iterChannel < colorSpace.ColorChannelCount; iterChannel++)
                        channelDepths[iterChannel] = nValue;

                    // create the image
                    page = new ImGearRasterPage(imageInfoBW.ImageWidth, imageInfoBW.ImageLength,
                        colorSpace, channelDepths, true);
                    page.DIB.ImageResolution = imageResolution;
                    // The palette is chosen from the image's actual bit depth, so a mismatch with
                    // the pixel type falls back to the default palette inside GetImagePalette.
                    page.DIB.Palette = GetImagePalette(page.DIB.BitDepth);
                }

                // the scanning device frequently changes this value
                // between ending one strip and beginning another.
                // it is safer to set it properly each time.
                if (bProductNameIsVidar)
                {
                    // The length is reset to 0 so that the row loop can count the rows actually
                    // delivered. The final crop then uses that count.
                    imageInfoBW.ImageLength = 0;
                }
                UInt32 nTransferSize = 0;
                // The loop ends only on XFERDONE. CANCEL and errors leave it by throwing, and
                // SUCCESS means more strips follow.
                while (retCode != IGReturnCodes.XFERDONE)
                {
                    int nLength = Convert.ToInt32(nMinBufSize);
                    // check if buffer will "overflow"
                    if (bUseCompression)
                    {
                        // Before asking for another chunk, the buffer is grown if it cannot take
                        // one full chunk after the bytes already received. For example, with 120
                        // KiB received, 64 KiB chunks and a 128 KiB buffer, it grows to 256 KiB.
                        if ( ((long)nTransferSize + nLength) > nMaxBufSize )
                        {
                            nMaxBufSize = nMaxBufSize + nGrowBufSize;

                            hBuf = Marshal.ReAllocHGlobal(hBuf, (IntPtr)nMaxBufSize);
                            // ReAllocHGlobal can move the block, so the write pointer is
                            // recomputed from the new base plus the bytes already received.
                            hNewBuf = (IntPtr)(hBuf.ToInt64() + nTransferSize);
                        }
                    }

                    TW_IMAGEMEMXFER memXfer = new TW_IMAGEMEMXFER();
                    // Every output field is preset to "don't care" values, so the source fills in
                    // the real compression, rows, offsets and byte count for each strip.
                    memXfer.Compression = 0xFFFF;
                    memXfer.BytesPerRow = UInt32.MaxValue;
                    memXfer.Columns = UInt32.MaxValue;
                    memXfer.Rows = UInt32.MaxValue;
                    memXfer.XOffset = UInt32.MaxValue;
                    memXfer.YOffset = UInt32.MaxValue;
                    memXfer.BytesWritten = UInt32.MaxValue;
                    // The buffer is passed as a plain pointer owned by the application. The source
                    // writes at most Length bytes into it.
                    memXfer.Memory.Flags = (UInt32)TMem.POINTER;
                    memXfer.Memory.Length = Convert.ToUInt32(nLength);
                    memXfer.Memory.TheMem = hNewBuf;

                    retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                        IGDataGroups.IMAGE, IGDataArgumentType.IMAGEMEMXFER, IGMessages.GET,
                        ref memXfer);
                    switch(retCode)
                    {
                        case IGReturnCodes.CANCEL:
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_OPERATION_CANCELED, "User canceled image transfer.", 2);
                            break;
                        case IGReturnCodes.XFERDONE:
                        case IGReturnCodes.SUCCESS:
                            break;
                        default:
                            ProcessReturnCode(retCode,
                                "Image transfer failed.", 2);
                            break;
                    }

                    IGTwainCompressions retCompr = (IGTwainCompressions)(memXfer.Compression);
                    // The decoding path runs only for compressed strips from sources without the
                    // prefix match. Prefix-matched sources always take the uncompressed row path.
                    if (bProductNameIsVidar == false && ((int)retCompr != (int)IGTwainCompressions.NONE))
                    {
                        bool bGroupSet = false;
                        if (bUseCompression)
                        {
                            switch (retCompr)
                            {
                                // Only the G3 and G4 variants can be decoded here. Any other
                                // compressed format throws, because there is no decoder for it.
                                case (IGTwainCompressions.GROUP31DEOL):
                                case (IGTwainCompressions.GROUP32D):
                                case (IGTwainCompressions.GROUP4):
                                    bGroupSet = true;
                                    break;
                                default:
                                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                        "Compression is not supported.", (int)retCompr);
                                    break;
                            }
                        }

                        // A compressed block must report BytesPerRow of 0 and one of the supported
                        // G3/G4 kinds. A non-zero row size means strip-wise compressed data, which
                        // this path cannot use.
                        if( memXfer.BytesPerRow != 0 || ! bGroupSet )
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Compression is not supported.", (int)retCompr);

                        switch (retCode)
                        {
                            case IGReturnCodes.SUCCESS:
                                // On SUCCESS the write pointer moves past the bytes just received,
                                // so the next chunk is appended right after them.
                                nTransferSize += memXfer.BytesWritten;
                                hNewBuf = (IntPtr)(hBuf.ToInt64() + nTransferSize);
                                break;
                            case IGReturnCodes.XFERDONE:
                                {
                                    nTransferSize += memXfer.BytesWritten;

                                    // at this point 'hBuf' points to just compressed G31D,
                                    // G32D or G4 image data
                                    ImGearColorSpace cs = ImGearPixelTypeToImGearColorSpace(
                                        (ImGearPixelType)imageInfoBW.PixelType);

                                    int[] arrDepths = new int[cs.ColorChannelCount];
                                    // Only the first channel depth is set. Decoded G3/G4 data is
                                    // always bilevel, so the page is built as 1 bit per pixel.
                                    arrDepths[0] = 1;
                                    page = new ImGearRasterPage(imageInfoBW.ImageWidth,
                                        imageInfoBW.ImageLength, cs, arrDepths, true);

                                    // here we can get the information about bit order and white/black pixel flavors
                                    ImGearBitOrder bitOrder = (ImGearBitOrder)Convert.ToInt32(
                                        GetCapability(ImGearCapabilities.ICAP_BITORDERCODES));
                                    // The decoder flag is set from the LSB-first bit order code.
                                    // Keep this mapping in step with Group4Process's meaning of
                                    // the flag.
                                    bool bMSB2LSB = (bitOrder == ImGearBitOrder.LSBFIRST);

                                    ImGearPixelFlavor pixelFlavor = (ImGearPixelFlavor)Convert.ToInt32(
                                        GetCapability(ImGearCapabilities.ICAP_PIXELFLAVOR));
                                    bool bWhiteZero = (pixelFlavor == ImGearPixelFlavor.VANILLA); //if TWON_ICAP_PIXELFLAVOR=TWPF_VANILLA then white bits are represented by zero (0) and black bits are represented by one (1).

                                    Group4Process g4 = new Group4Process(bMSB2LSB, bWhiteZero);

                                    // get [compressed] page data from the memory block
                                    // and decompress it.
                                    byte[] mem_data = new byte[nTransferSize];
                                    // Only nTransferSize bytes are copied, not the whole grown
                                    // buffer, so the decoder never sees unused tail bytes.
                                    Marshal.Copy(hBuf, mem_data, 0, (int)nTransferSize);
                                    EndianStream stream = EndianStream.OpenBuffer(mem_data, 0, (int)nTransferSize, IGStreamAccess.READ);
                                    switch (retCompr)
                                    {
                                        case (IGTwainCompressions.GROUP31DEOL):
                                            g4.DecodeG31d(stream, 0, page.DIB, imageInfoBW.ImageLength, 0, false, false, false);
                                            break;
                                        case (IGTwainCompressions.GROUP32D):
                                            g4.DecodeG32d(stream, 0, page.DIB, imageInfoBW.ImageLength, 0);
                                            break;
                                        case (IGTwainCompressions.GROUP4):
                                            g4.DecodeG4(stream, 0, page.DIB, imageInfoBW.ImageLength, 0);
                                            break;
                                    }
                                    page.DIB.ImageResolution = imageResolution;
                                    break;
                                }
                        }
                    }
                    else
                    {
                        // An uncompressed strip arriving while compression was negotiated means
                        // the source ignored the setting, so it is rejected instead of being
                        // misread.
                        if (bUseCompression)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Compression is not supported.");

                        if (retCode == IGReturnCodes.SUCCESS ||
                            retCode == IGReturnCodes.XFERDONE)
                        {
                            // The final XFERDONE strip is skipped for prefix-matched sources.
                            // Their rows are taken only from SUCCESS strips.
                            if (!(retCode == IGReturnCodes.XFERDONE && bProductNameIsVidar))
                            {
                                if( memXfer.Rows != 0 && memXfer.BytesWritten != 0 )
                                {
                                    IntPtr hBits = hNewBuf;

                                    // Adjust the number of rows that we're actually interested in, if necessary.
                                    if( ((UInt64)(memXfer.YOffset + memXfer.Rows)) > ((UInt64)page.DIB.Height) )
                                        memXfer.Rows = (UInt32)page.DIB.Height - memXfer.YOffset;

                                    int nCols = (int)memXfer.Columns;
                                    int nChannelCount = page.DIB.ChannelCount;
                                    int iColorDepth = page.DIB.BitsPerChannel;

                                    // Switch to a collection that can handle this bit depth
                                    byte[] rowBytes = new byte[memXfer.BytesPerRow];
                                    System.Array rowPix = null;
                                    // Only 8, 16 and 32 bits per channel get a buffer. Other
                                    // depths leave rowPix null.
                                    switch( iColorDepth )
                                    {
                                            case 8:
                                                rowPix = (Array) new byte[nCols * nChannelCount];
                                                break;
                                            case 16:
                                                rowPix = (Array) new Int16[nCols * nChannelCount];
                                                break;
                                            case 32:
                                                rowPix = (Array) new Int32[nCols * nChannelCount];
                                                break;
                                    }

                                    for( UInt32 iRow = 0; iRow < memXfer.Rows; iRow++ )
                                    {
                                        switch( page.DIB.ChannelDepths[ 0 ] )
                                        {
                                            case 1:
                                                Marshal.Copy(hBits, rowBytes, 0, (int)memXfer.BytesPerRow);
                                                Moves.MoveUInt1ToUInt8(rowBytes, 0, (byte[])rowPix, 0, nCols);
                                                break;
                                            case 4:
                                                Marshal.Copy(hBits, rowBytes, 0, (int)memXfer.BytesPerRow);
                                                Moves.MoveUInt4ToUInt8(rowBytes, 0, (byte[])rowPix, 0, nCols);
                                                break;
                                            default:
                                                // Multi-byte channels are copied straight in. The
                                                // element count is capped at the length of the
                                                // buffer, so no more elements than the buffer holds
                                                // are copied.
                                                if (iColorDepth == 16)
                                                    Marshal.Copy(hBits, (Int16[])rowPix, 0, Math.Min((int)memXfer.BytesPerRow / 2, nCols * nChannelCount));
                                                else if (iColorDepth == 32)
                                                    Marshal.Copy(hBits, (Int32[])rowPix, 0, Math.Min((int)memXfer.BytesPerRow / 4, nCols * nChannelCount));
                                                else
                                                    Marshal.Copy(hBits, (byte[])rowPix, 0, Math.Min((int)memXfer.BytesPerRow, nCols * nChannelCount));
                                                break;
                                        }

                                        ImGearPixelArray pixel_data = new ImGearPixelArray(nCols, nChannelCount, iColorDepth);
                                        for (int col = 0; col < nCols; col++)
                                        {
                                            for (int ch = 0; ch < nChannelCount; ch++)
                                            {
                                                int rowpix_index = col * nChannelCount + ch;
                                                switch (iColorDepth)
                                                {
                                                    case (8):
                                                        pixel_data[col, ch] = ((byte[])rowPix)[rowpix_index];
                                                        break;
                                                    case (16):
                                                        pixel_data[col, ch] = ((Int16[])rowPix)[rowpix_index];
                                                        break;
                                                    case (32):
                                                        pixel_data[col, ch] = ((Int32[])rowPix)[rowpix_index];
                                                        break;
                                                }
                                            }
                                        }

                                        page.DIB.UpdateRowFrom((int)memXfer.XOffset, (int)(memXfer.YOffset + iRow), pixel_data);
                                        // The source pointer moves by the source's row size,
                                        // padding included, and not by nCols × channels.
                                        hBits = (IntPtr)(hBits.ToInt64() + (Int64)memXfer.BytesPerRow);

                                        // some sources ignore certain image info fields and return only the sizes
                                        // of the transferred strips
                                        if (bProductNameIsVidar)
                                        {
                                            // For prefix-matched sources, each row written adds
                                            // one to the length, so the page length equals the
                                            // rows actually received.
                                            imageInfoBW.ImageLength = imageInfoBW.ImageLength + 1;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                if (bProductNameIsVidar)
                {
                    // The over-allocated page is trimmed to the rows actually delivered.
                    // Prefix-matched sources can send fewer rows than they first reported.
                    ImGearProcessing.Crop(page, 0, 0, imageInfoBW.ImageWidth, imageInfoBW.ImageLength);
                }
            }
            finally
            {
                // The buffer is freed on every exit. hBuf is always the current base, even after
                // ReAllocHGlobal has moved it.
                if (hBuf != IntPtr.Zero)
                    Marshal.FreeHGlobal(hBuf);
            }

            return page;
        } // AcquirePageMemory()

        /// <summary>
        /// Call this method to indicate to the source that you wish to halt further scanning. 
        /// All pending transfers are discarded.
        /// </summary>
        private void EndPageTransfer()
        {
            TW_PENDINGXFERS pendXfers = new TW_PENDINGXFERS();
            // MSG_RESET discards all pending transfers. Count 0 is only the initial value, since
            // the source writes the real value back.
            pendXfers.Count = 0;

            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.PENDINGXFERS, IGMessages.RESET,
                ref pendXfers);
            ProcessReturnCode(retCode, "Cannot end transfer.");
            // The flag makes ProcessModalInput report an event-handler cancel after the loop ends,
            // instead of returning normally.
            m_bDispatched = true;
        } // EndPageTransfer()

        /// <summary>
        /// Scans pages.
        /// </summary>
        /// <param name="document">ImGeadDocument to save scanning results in.</param>
        private void ScanPages( ImGearDocument document )
        {
            TW_PENDINGXFERS pendXfers = new TW_PENDINGXFERS();
            pendXfers.Count = 0;
            // Page numbers start at 1 and are passed to the events and to file naming.
            ushort iPageCount = 1;

            // This function pauses while attempting to Get the images
            try
            {
                // Reset flag for Event Handlers: when TRUE, it indicates that scanning needs to be stopped.
                m_bDispatched = false;

                do
                {
                    // A handler can cancel before the transfer of this page starts. Pending
                    // transfers are then reset and the page is never acquired.
                    if (BeforePage != null)
                    {
                        ImGearTWAINBeforePageEventArgs args = new ImGearTWAINBeforePageEventArgs(iPageCount);
                        BeforePage(this, args);
                        if (args.CancelScanning)
                        {
                            EndPageTransfer();
                            break;
                        }
                    }

                    ImGearPage page = AcquirePage(iPageCount);
                    // The page is added even when null, as in file mode, so the document count
                    // matches the pages transferred.
                    if (document != null)
                        document.Pages.Add(page);

                    // MSG_ENDXFER is mandatory after every transfer. It returns the remaining
                    // count in pendXfers, which drives the loop condition.
                    IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                        IGDataGroups.CONTROL, IGDataArgumentType.PENDINGXFERS, IGMessages.ENDXFER,
                        ref pendXfers);
                    ProcessReturnCode(retCode, "Cannot end transfer.");

                    if (AfterPage != null)
                    {
                        int remaining = pendXfers.Count;
                        // 65535 is mapped to -1 before the value reaches AfterPage handlers.
                        if (remaining == 65535)
                            remaining = -1;
                        ImGearTWAINAfterPageEventArgs args = new ImGearTWAINAfterPageEventArgs(iPageCount, remaining, page);
                        AfterPage(this, args);
                        if (args.CancelScanning)
                        {
                            // A cancel after the last page is ignored, because with nothing
                            // pending there is nothing left to reset.
                            if (remaining != 0)
                            {
                                EndPageTransfer();
                                break;
                            }
                        }
                    }

                    iPageCount++;
                } while (pendXfers.Count != 0);
            }
            catch (Exception ex)
            {
                // On error, the current transfer is ended, the rest are reset and the source is
                // disabled, so it returns to the open state. The results of these calls are
                // ignored so that the original exception survives.
                TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.PENDINGXFERS, IGMessages.ENDXFER,
                    ref pendXfers);
                TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                    IGDataGroups.CONTROL, IGDataArgumentType.PENDINGXFERS, IGMessages.RESET,
                    ref pendXfers);
                DisableDataSource();
                throw ex;
            }
        } // ScanPages()

        /// <summary>
        /// This method processes user input in session modal UI. 
        /// </summary>
        /// <param name="document">ImGearDocument where to save scanning reults.</param>
        private void ProcessModalInput( ImGearDocument document )
        {
            // Setup for the call to DAT_EVENT to see if the event was for TWAIN
            IntPtr pvMsg = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(MSG)));
            TW_EVENT twEvent = new TW_EVENT();
            twEvent.pEvent = pvMsg;

            try
            {
                // The loop runs while the source is enabled. Every path that ends a session
                // (transfer done, close OK, close request) disables the source and so ends the
                // loop.
                while (m_bDSIsEnabled)
                {
                    // GetMessage returns 0 on WM_QUIT. That message is then neither dispatched nor
                    // given to the source, and the loop keeps waiting.
                    if (GetMessage(pvMsg, IntPtr.Zero, 0, 0) != 0)
                    {
                        // The field is cleared before each call so that a message the source does
                        // not claim cannot carry a stale TWAIN message into the switch.
                        twEvent.TWMessage = (ushort)IGMessages.NULL;
                        IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                            IGDataGroups.CONTROL, IGDataArgumentType.EVENT, IGMessages.PROCESSEVENT,
                            ref twEvent);
                        if (retCode == IGReturnCodes.DSEVENT)
                        {
                            switch ((IGMessages)(twEvent.TWMessage))
                            {
                                case IGMessages.DEVICEEVENT:
                                    break;
                                case IGMessages.XFERREADY:
                                    // All pending pages are transferred inside this one event. The
                                    // source is then disabled, which ends the loop.
                                    ScanPages(document);
                                    DisableDataSource();
                                    break;
                                case IGMessages.CLOSEDSOK:
                                    DisableDataSource();
                                    break;
                                case IGMessages.CLOSEDSREQ:
                                    // A close request from the source UI (its Cancel button) is
                                    // reported as a user cancel after the source has been
                                    // disabled.
                                    DisableDataSource();
                                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_OPERATION_CANCELED, "User canceled scanning.");
                                    break;
                                case IGMessages.NULL:
                                    break;
                                default:
                                    break;
                            }
                        }
                        else
                        {
                            // Messages the source does not claim go through the normal translate
                            // and dispatch path, so the caller's windows and the modeless source
                            // UI stay responsive.
                            TranslateMessage(pvMsg);
                            DispatchMessage(pvMsg);
                        }
                    }
                }
            }
            finally
            {
                Marshal.FreeHGlobal(pvMsg);
            }

            // This check runs after the MSG buffer is freed, so an event-handler cancel is raised
            // only once the loop has finished cleanly.
            if (m_bDispatched)
            {
                m_bDispatched = false;
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_OPERATION_CANCELED_BY_EVENT, "Event handler canceled scanning.");
            }
        } // ProcessModalInput()

        /// <summary>
        /// Checks if the current TWAIN DS supports certain image file format.
        /// </summary>
        /// <param name="format">TWAIN file format to test.</param>
        /// <returns>True if DS supports the file format, false otherwise.</returns>
        private bool TWFileFormatIsSupported(IGTwainFileFormats format)
        {
            bool bResult = false;

            // A plain GET returns the supported set. A one-value container means only that format
            // is supported, and arrays or ranges count as unsupported.
            ImGearCap cap = GetCapability(ImGearCapabilities.ICAP_IMAGEFILEFORMAT, ImGearMessages.GET);
            switch (cap.ContainerType)
            {
                case (ImGearContainerType.ONEVALUE):
                    ImGearCapOneValue capOne = (ImGearCapOneValue)(cap);
                    if (format == (IGTwainFileFormats)Convert.ToInt32(capOne.Value))
                        bResult = true;
                    break;
                case (ImGearContainerType.ENUMERATION):
                    ImGearCapEnumeration capEnum = (ImGearCapEnumeration)(cap);
                    for (int i = 0; i < capEnum.Count; i++)
                    {
                        if (format == (IGTwainFileFormats)Convert.ToInt32(capEnum[i]))
                        {
                            bResult = true;
                            break;
                        }
                    }
                    break;
            }

            return bResult;
        } // TWFileFormatIsSupported()

        /// <summary>
        /// Gets bool capability value and returns it to the calling routine.
        /// </summary>
        /// <param name="cap">Capability ID.</param>
        /// <returns>Capability value.</returns>
        private bool GetBoolCap(ImGearCapabilities cap)
        {
            // check the cap's ImGearItemType
            if (TwainItemType.TW_BOOL != ImGearCap.EnumDataType(cap))
            {
                ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                    "Specified CAP " + cap.ToString() + " is not of BOOL type!");
            }

            bool bReturn = false;

            ImGearCap capInfo = GetCapability(cap, ImGearMessages.GET);
            switch( capInfo.ContainerType )
            {
                case (ImGearContainerType.ONEVALUE):
                    bReturn = (bool)((ImGearCapOneValue)capInfo).Value;
                    break;
                // A non-one-value container is treated as false. Sources that answer with an
                // enumeration therefore count as not supporting the feature.
                default:
                    bReturn = false;
                    break;
            }

            return bReturn;
        } // GetBoolCap()

        private string GetImageFileName(string fileName, ImGearFormats format, int page, bool savePagesSeparately)
        {
            string strImageFileName = string.Empty;
            string strFileExtension = string.Empty;

            // A trailing backslash means "directory". The name becomes an 8-digit page number plus
            // the format's extension. For example, "C:\scans\" with page 3 and TIFF gives
            // "C:\scans\00000003.tif".
            if (fileName.EndsWith("\\"))
            {
                try
                {
                    strFileExtension = ImGearFileFormats.Filters.Get(format).DefaultExtension;
                }
                catch { }
                if (strFileExtension != string.Empty)
                {
                    // The default extension can list several patterns separated by ';'. Only the
                    // first is kept, and its first two characters are dropped. For example,
                    // "*.tif;*.tiff" becomes "tif".
                    int nPos = strFileExtension.IndexOf(@";");
                    if (nPos > 0)
                        strFileExtension = strFileExtension.Substring(0, nPos);
                    strFileExtension = strFileExtension.Substring(2);
                }
                else
                {
                    strFileExtension = "img";
                }

                strImageFileName = string.Format("{0}{1:00000000}.{2}", fileName, page, strFileExtension);
                // Any existing file with the generated name is deleted first, so every page starts
                // from an empty file.
                File.Delete(strImageFileName);
            }
            else
            {
                bool bMultiPage = false;
                // These formats can hold several pages. For them one file is shared, unless the
                // caller asked for separate files.
                switch (format)
                {
                    case (ImGearFormats.TIF):
                    case (ImGearFormats.DICOM):
                    case (ImGearFormats.EMF):
                    case (ImGearFormats.GIF):
                    case (ImGearFormats.JP2):
                    case (ImGearFormats.PDF):
                    case (ImGearFormats.WMF):
                        bMultiPage = true;
                        break;
                }
                // Outside AcquireToFile, MultiPageScan is false, so the given name is used
                // unchanged for every page.
                if( ( bMultiPage && ! savePagesSeparately ) || ( ! m_ScanPagesParams.MultiPageScan )  )
                {
                    strImageFileName = string.Copy(fileName);
                }
                else
                {
                    strFileExtension = Path.GetExtension(fileName);
                    string strName = Path.GetFileNameWithoutExtension(fileName);
                    string strDirectory = Path.GetDirectoryName(fileName);
                    // The page number goes between the name and the extension. For example,
                    // "C:\out\doc.png" with page 2 becomes "C:\out\doc2.png".
                    strImageFileName = Path.Combine(strDirectory, strName + Convert.ToString(page) + strFileExtension);
                    File.Delete(strImageFileName);
                }
            }

            return strImageFileName;
        }

        /// <summary>
        /// Call to retrieve the standard RGBQUAD[] palette (white = zero for 1 bpp; 
        /// black = zero for 8 bpp gray and higher).
        /// </summary>
        /// <param name="bitDepth">The image's bitdepth</param>
        /// <returns>An RGBQUAD[] containing the palette</returns>
        private ImGearRGBQuad[] GetImagePalette(int bitDepth)
        {
            ImGearRGBQuad[] palette = null;

            // Any failure while reading capabilities or validating falls back to the default
            // palette for the bit depth, so palette problems never stop a scan.
            try
            {
                ImGearPixelType pixelType = (ImGearPixelType)Convert.ToInt32(
                    GetCapability(ImGearCapabilities.ICAP_PIXELTYPE));
                ImGearPixelFlavor pixelFlavor = (ImGearPixelFlavor)Convert.ToInt32(
                    GetCapability(ImGearCapabilities.ICAP_PIXELFLAVOR));

                switch (pixelType)
                {
                    case (ImGearPixelType.BW):
                        if (bitDepth != 1)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Pixel type and bit depth mismatch.", (int)pixelType, bitDepth);

                        // VANILLA means 0 is white, so it gets the white-at-zero palette. Any
                        // other flavor gets the inverted one.
                        if (pixelFlavor == (ImGearPixelFlavor.VANILLA))
                            palette = PaletteHelper.CreateInvertedGrayPalette(bitDepth);
                        else
                            palette = PaletteHelper.CreateGrayPalette(bitDepth);
                        break;
                    case (ImGearPixelType.GRAY):
                        if (bitDepth == 24)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Pixel type and bit depth mismatch.", (int)pixelType, bitDepth);

                        if (pixelFlavor == (ImGearPixelFlavor.VANILLA))
                            palette = PaletteHelper.CreateInvertedGrayPalette(bitDepth);
                        else
                            palette = PaletteHelper.CreateGrayPalette(bitDepth);
                        break;
                    case (ImGearPixelType.PALETTE):
                        // get the palette if it exists and translate it to B/W or color
                        if (bitDepth == 24)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Pixel type and bit depth mismatch.", (int)pixelType, bitDepth);

                        TW_PALETTE8 twPalette8 = new TW_PALETTE8();
                        IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                            IGDataGroups.IMAGE, IGDataArgumentType.PALETTE8, IGMessages.GET,
                            ref twPalette8);
                        ProcessReturnCode(retCode, "Cannot retrieve palette.");

                        // Only RGB palettes are accepted. Other types throw and end in the default
                        // palette from the catch block.
                        if (twPalette8.PaletteType != IGConsts.TWPA_RGB)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Palette type is not supported.", twPalette8.PaletteType);

                        int iNumberOfColors = PaletteHelper.GetEntryCount(bitDepth);
                        if (iNumberOfColors == 0)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Palette type and bit depth mismatch.", (int)twPalette8.PaletteType, bitDepth);

                        // The source must provide exactly 2^depth entries. For example, an 8-bit
                        // image needs 256 colors.
                        if (twPalette8.NumColors != iNumberOfColors)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Palette size and bit depth mismatch.", iNumberOfColors, (int)twPalette8.NumColors);

                        palette = new ImGearRGBQuad[iNumberOfColors];
                        for (int i = 0; i < iNumberOfColors; i++)
                        {
                            // Entries are placed by the Index the source reports, not by their
                            // order, so an out-of-order palette still maps correctly.
                            palette[twPalette8.Colors[i].Index].Red = twPalette8.Colors[i].Channel1;
                            palette[twPalette8.Colors[i].Index].Green = twPalette8.Colors[i].Channel2;
                            palette[twPalette8.Colors[i].Index].Blue = twPalette8.Colors[i].Channel3;
                        }

                        break;
                    case (ImGearPixelType.RGB):
                        if (bitDepth != 24)
                            ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                                "Pixel type and bit depth mismatch.", (int)pixelType, bitDepth);
                        break;
                    default:
                        ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                            "Pixel type is not supported.", (int)pixelType);
                        break;
                }   // switch pixel type

            }
            catch
            {
                // we have to use default palettes
                palette = PaletteHelper.CreateGrayPalette(bitDepth);
            }

            return palette;
        }

        /// <summary>
        /// Converts ImGearPixelType to ImGearColorSpace.
        /// </summary>
        /// <param name="pixelType">ImGearPixelType to convert.</param>
        /// <returns>ImGearColorSpace.</returns>
        private ImGearColorSpace ImGearPixelTypeToImGearColorSpace(ImGearPixelType pixelType)
        {
            ImGearColorSpace colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.NONE);
            switch( pixelType )
            {
                case (ImGearPixelType.BW):
                    colorSpace.Value = ImGearColorSpaceIDs.Grayscale;
                    break;
                case (ImGearPixelType.GRAY):
                    colorSpace.Value = ImGearColorSpaceIDs.Grayscale;
                    break;
                case (ImGearPixelType.RGB):
                    colorSpace.Value = ImGearColorSpaceIDs.RGB;
                    break;
                case (ImGearPixelType.PALETTE):
                    // PALETTE images are given a 1-bit gray color space here, which also
                    // determines the channel count used in AcquirePageMemory.
                    colorSpace.Value = ImGearColorSpaceIDs.Grayscale;
                    break;
                case (ImGearPixelType.CMY):
                    colorSpace.Value = ImGearColorSpaceIDs.CMY;
                    break;
                case (ImGearPixelType.CMYK):
                    colorSpace.Value = ImGearColorSpaceIDs.CMYK;
                    break;
                case (ImGearPixelType.YUV):
                    colorSpace.Value = ImGearColorSpaceIDs.YUV;
                    break;
                case (ImGearPixelType.CIEXYZ):
                    colorSpace.Value = ImGearColorSpaceIDs.XYZ;
                    break;
                default:
                    ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
                        "Pixel type is not supported.", (int)pixelType);
                    break;
            }

            return colorSpace;
        } // ImGearPixelTypeToImGearColorSpace()

        private ImGearResolution GetImageResolution(TW_IMAGEINFO imageInfo)
        {
            ImGearResolution imageResolution = new ImGearResolution();

            // convert actual ImGear resolution data to DPI
            imageResolution.XNumerator = 0;
            imageResolution.XDenominator = 0;
            imageResolution.YNumerator = 0;
            imageResolution.YDenominator = 0;

            int xRes, xResDenom;
            int yRes, yResDenom;
            FixToInchValues(imageInfo.XResolution, out xRes, out xResDenom);
            FixToInchValues(imageInfo.YResolution, out yRes, out yResDenom);

            imageResolution.XNumerator = xRes;
            imageResolution.XDenominator = xResDenom;
            imageResolution.YNumerator = yRes;
            imageResolution.YDenominator = yResDenom;

            ImGearUnits twainResUnits = (ImGearUnits)
                Convert.ToInt32(GetCapability(ImGearCapabilities.ICAP_UNITS));
            // A unit unknown to ImGear is converted to inches by scaling the denominator with that
            // unit's count per inch: 6 picas, 72 points, 1440 twips. For example, 4320 per
            // twip-unit over 1440 gives 3 dpi.
            switch (twainResUnits)
            {
                case (ImGearUnits.INCHES):
                    imageResolution.Units = ImGearResolutionUnits.INCHES;
                    break;
                case (ImGearUnits.CENTIMETERS):
                    imageResolution.Units = ImGearResolutionUnits.CENTIMETERS;
                    break;
                case (ImGearUnits.PICAS):
                    imageResolution.XDenominator *= 6;
                    imageResolution.YDenominator *= 6;
                    imageResolution.Units = ImGearResolutionUnits.INCHES;
                    break;
                case (ImGearUnits.POINTS):
                    imageResolution.XDenominator *= 72;
                    imageResolution.YDenominator *= 72;
                    imageResolution.Units = ImGearResolutionUnits.INCHES;
                    break;
                case (ImGearUnits.TWIPS):
                    imageResolution.XDenominator *= 1440;
                    imageResolution.YDenominator *= 1440;
                    imageResolution.Units = ImGearResolutionUnits.INCHES;
                    break;
                // With pixel units there is no physical resolution, so the unit is set to none and
                // the numbers are kept as they are.
                case (ImGearUnits.PIXELS):
                    imageResolution.Units = ImGearResolutionUnits.NO_ABS;
                    // Any unit not listed leaves the Units field at its default.
                    break;
            }

            return imageResolution;
        } // GetImageResolution()

        /// <summary>
        /// TWAIN uses the TW_FIX32 structure to store a fixed point value. ImageGear uses integers, so we maintain the fractional TWAIN value by representing the 
        /// actual DPI as a fraction. If the fract part of the value is 0, we can just return the whole number itself. Otherwise, we need to represent the true
        /// DPI as a fraction, so we multiple the whole as far away from the decimal as possible (16 bits), and add that to the decimal.
        /// </summary>
        /// <param name="fixValue">The TW_FIX32 value we are converting to a CoreAPI compatible resolution</param>
        /// <param name="xres">The resolution value we will set in the imageResolution structure</param>
        /// <param name="denom">The denominator value we will set in the imageResolution structure</param>
        private void FixToInchValues(TW_FIX32 fixValue, out int xres, out int denom)
        {
            // A whole-number resolution keeps denominator 1, so plain DPI values such as 300/1
            // stay simple.
            if ( fixValue.Frac == 0)
            {
                xres = fixValue.Whole;
                denom = 1;
            }
            else
            {
                // A fractional value becomes a 16.16 fixed-point fraction. For example, Whole 300
                // with Frac 0x8000 gives (300<<16)+32768 = 19693568 over 65536 = 300.5.
                xres = ( fixValue.Whole << 16 ) + fixValue.Frac;
                denom = 0x10000;
            }
        } // FixToInchValues()

        /// <summary>
		/// Processes return codes from calls to TWDLL_Entry.
		/// </summary>
		/// <param name="retCode">Return code returned by TWDLL_Entry</param>
        /// <param name="errorMessage">Error message invoked when error code exists.</param>
		/// <exception cref="ImGearException">Thrown when data source manager cannot be accesed</exception>
		private void ProcessReturnCode(IGReturnCodes retCode, string errorMessage)
		{
            ProcessReturnCode(retCode, errorMessage, 0, 0);
        } // ProcessReturnCode()

        /// <summary>
        /// Processes return codes from calls to TWDLL_Entry.
        /// </summary>
        /// <param name="retCode">Return code returned by TWDLL_Entry</param>
        /// <param name="errorMessage">Error message invoked when error code exists. </param>
        /// <param name="additionalInfo">Additional info to show or to use.</param>
        private void ProcessReturnCode(IGReturnCodes retCode, string errorMessage,
            int additionalInfo)
        {
            ProcessReturnCode(retCode, errorMessage, additionalInfo, 0);
        } // ProcessReturnCode()

        /// <summary>
        /// Processes return codes from calls to TWDLL_Entry.
        /// </summary>
        /// <param name="retCode">Return code returned by TWDLL_Entry</param>
        /// <param name="errorMessage">Error message invoked when error code exists.</param>
        /// <param name="additionalInfo1">Additional info to show or to use.</param>
        /// <param name="additionalInfo2">Additional info to show or to use.</param>
        private void ProcessReturnCode(IGReturnCodes retCode, string errorMessage, 
            int additionalInfo1, 
            int additionalInfo2)
        {
			// A non-success code throws only when the status query reports a real condition. If
			// the status says SUCCESS, or the query itself fails, the call returns silently and
			// the caller continues.
			switch (retCode)
			{
				case IGReturnCodes.SUCCESS:
                    // Nothing to do - successful call.
					break;
				default:
					// Something other than success returned, so we need to figure out why:
					bool bIsWarning;
					// The local variable has the same name as the method, so the call on the next
					// line needs "this." to reach the method.
					string GetConditionDescription;
					GetConditionDescription = this.GetConditionDescription(out bIsWarning);
					if (bIsWarning)
					{
						if (GetConditionDescription != null)
							errorMessage = errorMessage + " " + GetConditionDescription;
						ImGearException.ThrowError((ImageGear.Core.ImGearErrorCodes)ImGearErrorCodes.TWAIN_FAILURE,
							errorMessage, additionalInfo1, additionalInfo2);
					}
					break;
			}
        } // ProcessReturnCode()

        private string GetConditionDescription(out bool isWarning)
        {
            // isWarning starts as true so that a condition the switch does not know, or a failed
            // status query, is still treated as an error, with a null description.
            isWarning = true;

            string description = null;

            TW_STATUS twStatus = new TW_STATUS();
            // The status is read right after the failing call, because TWAIN keeps only the
            // condition code of the most recent operation.
            IGReturnCodes retCode = TWDLL_Entry(ref m_srcDSMInfo, ref m_srcDSInfo,
                IGDataGroups.CONTROL, IGDataArgumentType.STATUS, IGMessages.GET,
                ref twStatus);

            if ((ushort)retCode == (ushort)IGReturnCodes.SUCCESS)
            {
                switch ((IGConditionCodes)(twStatus.ConditionCode))
                {
                    case IGConditionCodes.SUCCESS:
                        // A SUCCESS condition code is the only case that clears the warning flag,
                        // which makes the caller ignore the non-success return code.
                        isWarning = false;
                        break;
                    case IGConditionCodes.BUMMER:
                        description = "Failure due to unknown causes.";
                        break;
                    case IGConditionCodes.LOWMEMORY:
                        description = "Not enough memory to perform operation.";
                        break;
                    case IGConditionCodes.NODS:
                        description = "No Data Source.";
                        break;
                    case IGConditionCodes.MAXCONNECTIONS:
                        description = "DS is connected to max possible applications.";
                        break;
                    case IGConditionCodes.OPERATIONERROR:
                        description = "DS or DSM reported error.";
                        break;
                    case IGConditionCodes.BADCAP:
                        description = "Unknown capability.";
                        break;
                    case IGConditionCodes.BADPROTOCOL:
                        description = "Unrecognized MSG DG DAT combination.";
                        break;
                    case IGConditionCodes.BADVALUE:
                        description = "Data parameter out of range.";
                        break;
                    case IGConditionCodes.SEQERROR:
                        description = "DG DAT MSG out of expected sequence.";
                        break;
                    case IGConditionCodes.BADDEST:
                        description = "Unknown destination Application/Source in DSM_Entry.";
                        break;
                    case IGConditionCodes.CAPUNSUPPORTED:
                        description = "Capability not supported by source.";
                        break;
                    case IGConditionCodes.CAPBADOPERATION:
                        description = "Operation not supported by capability.";
                        break;
                    case IGConditionCodes.CAPSEQERROR:
                        description = "Capability has dependency on other capability.";
                        break;
                    case IGConditionCodes.DENIED:
                        description = "File System operation is denied (file is protected).";
                        break;
                    case IGConditionCodes.FILEEXISTS:
                        description = "Operation failed because file already exists.";
                        break;
                    case IGConditionCodes.FILENOTFOUND:
                        description = "File not found.";
                        break;
                    case IGConditionCodes.NOTEMPTY:
                        description = "Operation failed because directory is not empty.";
                        break;
                    case IGConditionCodes.PAPERJAM:
                        description = "The feeder is jammed.";
                        break;
                    case IGConditionCodes.PAPERDOUBLEFEED:
                        description = "The feeder detected multiple pages.";
                        break;
                    case IGConditionCodes.FILEWRITEERROR:
                        description = "Error writing the file.";
                        break;
                    case IGConditionCodes.CHECKDEVICEONLINE:
                        description = "The device went offline prior to or during this operation.";
                        break;
                }
            }

            return description;
        } // GetConditionDescription()

        /// <summary>
        /// Occurs every time before acquiring a page. User can cancel scanning here.
        /// </summary>
        public event ImGearTWAINBeforePageEventHandler BeforePage;

        /// <summary>
        /// Occurs every time after acquiring page. User can cancel scanning here.
        /// </summary>
        public event ImGearTWAINAfterPageEventHandler AfterPage;

        #region WINUSER.DLL Externals
        /// <summary>
        /// These message-pump functions drive ProcessModalInput. They take the shared MSG buffer as
        /// a raw pointer, not as a marshaled structure.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "GetMessage")]
        private static extern int GetMessage(IntPtr lpmsg, IntPtr hwnd, uint wMsgFilterMin, uint wMsgFilterMax);

        [DllImport("user32.dll", EntryPoint = "DispatchMessage")]
        private static extern int DispatchMessage(IntPtr lpmsg);

        [DllImport("user32.dll", EntryPoint = "TranslateMessage")]
        private static extern int TranslateMessage(IntPtr lpmsg);
        #endregion
    } // ImGearTWAIN
}
