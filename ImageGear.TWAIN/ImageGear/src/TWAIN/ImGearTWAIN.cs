/*
 * Wraps the TWAIN source manager so a caller can pick a scanner source, negotiate its
 * capabilities, and acquire pages into memory, into documents or to files. Every native call goes
 * through overloads of one DSM_Entry export, and each result code is handed to TWAINException,
 * which asks the source for its status and throws only when a condition is reported. Calls follow
 * the TWAIN state order. OpenSource opens the manager and a source, and an acquire method sets
 * capabilities and enables the source. MessageLoop then pumps window messages until the source
 * signals a transfer, and BuildDocument pulls each pending page before the source is disabled.
 * Boolean fields track the manager, source and transfer states, and Dispose unwinds them in
 * reverse.
 */
namespace ImageGear.TWAIN
{
	using System;
	using System.Diagnostics;
	using System.IO;
	using System.Runtime.InteropServices;
	using System.Security;
	using ImageGear.Core;
	using ImageGear.Formats;

	/// <summary>
	/// ImGearTWAIN
	/// </summary>
	public sealed partial class ImGearTWAIN : IDisposable
	{
		/// <summary>
		/// Per-acquisition file settings read by TransferImage and GetActualFileName during a file
		/// transfer; AcquireToFile fills them and resets them afterwards, and an empty
		/// imageFileName means the ImageFileName property is used instead.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		private struct TWAINParams
		{
			public string	imageFileName;
			public ImGearFormats	imageFileFormat;
			public bool				savePagesSeparately;
		}

		/// <summary>
		/// Every DSM_Entry overload binds the same export by ordinal 1 and differs only in the
		/// types marshaled for destination and argument; the overloads with an IntPtr destination
		/// address the source manager itself rather than an open source.
		/// </summary>
		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			IntPtr destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref IntPtr arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			IntPtr destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_IDENTITY arg);

		/// <summary>
		/// Overloads taking a TW_IDENTITY destination address the source identified by _SourceId,
		/// so they are only meaningful after OpenSource has succeeded.
		/// </summary>
		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_STATUS arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_USERINTERFACE arg);

		/// <summary>
		/// The message is typed as ImGearMessages here so GetCapability and SetCapability can pass
		/// a caller-chosen capability message straight through.
		/// </summary>
		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			ImGearMessages message,
			ref TW_CAPABILITY arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_IMAGEINFO arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_IMAGELAYOUT arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_FILESYSTEM arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_SETUPFILEXFER arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_SETUPMEMXFER arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_PALETTE8 arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_IMAGEMEMXFER arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_PENDINGXFERS arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_EVENT arg);
		
		/// <summary>
		/// Used for native and file transfers, where the argument is a handle the source writes
		/// back rather than a structure.
		/// </summary>
		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref IntPtr arg);

		[DllImport("TWAIN_32.dll", EntryPoint="#1")]
		private static extern TWCC DSM_Entry(
			ref TW_IDENTITY origin,
			ref TW_IDENTITY destination,
			TWDG group,
			TWDAT arg_type,
			TWMSG message,
			ref TW_CUSTOMDSDATA arg);

        /// <summary>
        /// Handle helpers for memory blocks exchanged with the source: the native image handle and
        /// the custom data buffers.
        /// </summary>
        [DllImport("kernel32.dll")]
		private static extern IntPtr GlobalLock(IntPtr hMem);
		[DllImport("kernel32.dll")]
		private static extern Boolean GlobalUnlock(IntPtr hMem);	
		[DllImport("kernel32.dll")]
		private static extern int GlobalSize(IntPtr hMem);

		/// <summary>
		/// Message pump used by MessageLoop; the message buffer is unmanaged memory passed as a raw
		/// pointer so the same block can also be handed to the source inside TW_EVENT.
		/// </summary>
		[DllImport("user32.dll")] 
		private static extern Int32 GetMessage(IntPtr lpMsg, IntPtr hWnd,
			UInt32 wMsgFilterMin, UInt32 wMsgFilterMax);
		[DllImport("user32.dll")] 
		private static extern Int32 DispatchMessage(IntPtr lpMsg);
		[DllImport("user32.dll")] 
		private static extern Int32 TranslateMessage(IntPtr lpMsg);

		/// <summary>
		/// Identity of this application; OpenDSM rebuilds it and sets Id to 0 so the source manager
		/// assigns an id, which must come back nonzero for the manager to count as open.
		/// </summary>
		private TW_IDENTITY _AppId = new TW_IDENTITY();
		/// <summary>
		/// Identity of the selected source; the selection methods zero Id before each query so the
		/// manager writes a complete identity, and CloseSourceImpl zeros it again.
		/// </summary>
		private TW_IDENTITY _SourceId = new TW_IDENTITY();
		/// <summary>
		/// Shared by the enable and disable methods so the DISABLEDS call sends back the same
		/// parent window and flags that enabled the source.
		/// </summary>
		private TW_USERINTERFACE _UIData = new TW_USERINTERFACE();
		/// <summary>
		/// Parent window passed to OPENDSM, CLOSEDSM and the enable calls; it stays IntPtr.Zero
		/// when the caller sets none.
		/// </summary>
		private IntPtr _WindowHandle = IntPtr.Zero;

		private bool _UseUI=true;
		private readonly string _DriverFilePath;

		private string _ApplicationName = "ImageGear for .Net";
		/// <summary>
		/// Path.GetTempPath ends with a directory separator, so by default GetActualFileName treats
		/// this as a directory and writes numbered files such as 1.bmp into the temp folder.
		/// </summary>
		private string _ImageFileName = Path.GetTempPath();
		private string _AudioFileName = Path.GetTempPath();

		/// <summary>
		/// State flags in TWAIN order: manager open, source open, and source enabled, which is also
		/// the loop condition of MessageLoop. The canceled flag is set by ResetPendingTransfers,
		/// and MessageLoop turns it into an aborted-scan exception.
		/// </summary>
		private bool _IsDSMOpen, _IsSourceOpen, _IsTransferReady, _IsTransferCanceled, _Disposed;

		private TWAINParams _TWParams = new TWAINParams();
		
		/// <summary>
		/// ImGearTWAIN
		/// </summary>
		public ImGearTWAIN()
		{
			// Registers the trial for this component and throws during construction when the trial
			// check fails, so no usable object exists once the evaluation has expired.
			ImGearLicense.SetTrialInformation(
				TrialComponents.PRODUCT_TWAIN,
				10);
			bool trialValid = ImGearLicense.IsTrialValid();
			if (!trialValid)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_EVALEXPIRED,
					"Trial time is expired");

			try
			{
				// Driver path used only by the DriverVersion properties; if the windir variable is
				// missing, the concatenation yields a relative name.
				_DriverFilePath = Environment.GetEnvironmentVariable("windir") + "\\TWAIN_32.dll";
			}
			catch (SecurityException)
			{
				// When reading the environment is denied, a fixed text is stored instead;
				// FileVersionInfo then finds no file of that name and the version properties
				// throw.
				_DriverFilePath = "Driver's TWAIN_32.dll";
			}

			// An empty file name marks that no AcquireToFile is in progress, which is exactly what
			// TransferImage tests.
			_TWParams.imageFileName = string.Empty;
			_TWParams.imageFileFormat = ImGearFormats.UNKNOWN;
			_TWParams.savePagesSeparately = false;
		}
		
		~ImGearTWAIN()
		{
			Dispose(false);
		}

		/// <summary>
		/// Dispose
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Unwinds the TWAIN states in reverse order: disable the enabled source, close it, then
		/// close the manager. CloseDSM refuses while a source is open, so this order matters. Each
		/// step swallows its own failure so later steps still run, and _Disposed is set even if
		/// every step failed, making repeated calls no-ops.
		/// </summary>
		private void Dispose(bool disposing)
		{
			if (!_Disposed)
			{
				if (_IsTransferReady)
				{
					try{DisableAcquisitionUI();}
					catch{}
				}
				if (_IsSourceOpen)
				{
					try{CloseSourceImpl();}
					catch{}
				}
				if (_IsDSMOpen)
				{
					try{CloseDSM();}
					catch{}
				}
			}
			_Disposed = true;
		}

		#region Properties

		/// <summary>
		/// ApplicationName: GET/SET
		/// </summary>
		public string ApplicationName
		{
			get {return _ApplicationName;}
			set {_ApplicationName = value;}
		}

		/// <summary>
		/// WindowHandle: GET/SET
		/// </summary>
		public IntPtr WindowHandle
		{
			get {return _WindowHandle;}
			set {_WindowHandle = value;}
		}
		
		/// <summary>
		/// ImageFileName: GET/SET
		/// </summary>
		public string ImageFileName
		{
			get {return _ImageFileName;}
			set {_ImageFileName = value;}
		}

		/// <summary>
		/// AudioFileName: GET/SET
		/// </summary>
		public string AudioFileName
		{
			get {return _AudioFileName;}
			set {_AudioFileName = value;}
		}

		/// <summary>
		/// DriverVersionMajor: GET
		/// </summary>
		public int DriverVersionMajor
		{
			get 
			{
				// The file is read on every access, and GetVersionInfo throws when the path names
				// no existing file.
				FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(_DriverFilePath);
				return fvi.FileMajorPart;
			}
		}

		/// <summary>
		/// DriverVersionMinor: GET
		/// </summary>
		public int DriverVersionMinor
		{
			get 
			{
				FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(_DriverFilePath);
				return fvi.FileMinorPart;
			}
		}

		/// <summary>
		/// DriverVersionBuild: GET
		/// </summary>
		public int DriverVersionBuild
		{
			get 
			{
				FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(_DriverFilePath);
				return fvi.FileBuildPart;
			}
		}

		/// <summary>
		/// UseUI: GET/SET
		/// </summary>
		public bool UseUI
		{
			get {return _UseUI;}
			set {_UseUI = value;}
		}

		/// <summary>
		/// DataSources
		/// </summary>
		public ImGearDataSources DataSources
		{
			get
			{
				// The manager is opened only for the length of the enumeration when it was closed,
				// and the finally block closes it only in that case, leaving an already open
				// session untouched.
				ImGearDataSources dataSources = new ImGearDataSources();

				bool DSMWasOpen = _IsDSMOpen;
				try
				{
					if (!DSMWasOpen) OpenDSM();

					TW_IDENTITY source = new TW_IDENTITY();
					source.Id = 0;
					// GETDEFAULT fills the default source identity, and only its product name is
					// kept to mark the current entry in the list.
					TWCC _TWCC = DSM_Entry(
						ref _AppId, IntPtr.Zero, TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.GETDEFAULT, ref source);
					TWAINException(_TWCC, "DSM_Entry(MSG_GETDEFAULT)", 0, 0);

					string currSource = source.ProductName;

					source.Id = 0;
					_TWCC = DSM_Entry(
						ref _AppId, IntPtr.Zero, TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.GETFIRST, ref source);
					TWAINException(_TWCC, "DSM_Entry(MSG_GETFIRST)", 0, 0);	

					// Matching is by product name, so when two sources share a name the later one
					// becomes CurrentIndex; with no match, CurrentIndex is not assigned here.
					int idx = dataSources.Names.Add(source.ProductName);
					if (currSource == source.ProductName)
						dataSources.CurrentIndex = idx;

					// GETNEXT returns ENDOFLIST after the last source, and that code is tested
					// before TWAINException so the normal end of the list does not throw.
					while (true)
					{
						source.Id = 0;
						_TWCC = DSM_Entry(
							ref _AppId, IntPtr.Zero, TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.GETNEXT, ref source);
						if (_TWCC == TWCC.ENDOFLIST) 
							break;
						TWAINException(_TWCC, "DSM_Entry(MSG_GETNEXT)", 0, 0);
						idx = dataSources.Names.Add(source.ProductName);
						if (currSource == source.ProductName)
							dataSources.CurrentIndex = idx;
					}
				}
				finally
				{
					if (!DSMWasOpen) CloseDSM();
				}
				return dataSources;
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// OpenSource
		/// </summary>
		/// <param name="sourceName"></param>  
		public void OpenSource(string sourceName)
		{
			// An empty name lets the user pick through the manager's dialog when UseUI is set, or
			// takes the default source otherwise; any other name must equal a source's product
			// name exactly. OpenDSM throws if the manager is already open, so this must not be
			// called again before CloseSource.
			try
			{
				OpenDSM();
				if (sourceName != string.Empty)
					SelectSource(sourceName);
				else
					if (_UseUI)
						SelectSourceUI();
					else
						SelectDefaultSource();

				OpenSource();
			}
			catch (Exception exception)
			{
				// On any failure the manager is closed again so the object returns to its unopened
				// state; a failure while closing is swallowed so the original exception is the one
				// rethrown.
				try{if(_IsDSMOpen) CloseDSM();}
				catch{}
				throw exception;
			}
		}

		/// <summary>
		/// CloseSource
		/// </summary>
		public void CloseSource()
		{
			// Source first, then manager, because CloseDSM throws while a source is still open.
			CloseSourceImpl();
			CloseDSM();
		}

		/// <summary>
		/// GetCapability
		/// </summary>
		/// <param name="id"></param>  
		/// <param name="message"></param>  
		/// <returns></returns>
		public ImGearCap GetCapability(ImGearCapabilities id, ImGearMessages message)
		{
			ImGearCap retVal = null;

			// DONTCARE16 lets the source choose the container, and hContainer starts empty for the
			// source to fill; the ConType it returns decides which wrapper is built.
			TW_CAPABILITY source = new TW_CAPABILITY();
			source.Cap = (ushort)id;
			source.ConType = (ushort)TWON.DONTCARE16;
			source.hContainer = IntPtr.Zero;
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.CAPABILITY, message, ref source);
			// For a get-style message the source writes its container back into source, and a
			// reported failure throws here with the capability id and message attached.
			TWAINException(_TWCC, "DSM_Entry(MSG_GET)", (int)id, (int)message);
			switch((ImGearContainerType)source.ConType)
			{
				case ImGearContainerType.ONEVALUE:
					retVal = new ImGearCapOneValue(source);
					break;
				case ImGearContainerType.ARRAY:
					retVal = new ImGearCapArray(source);
					break;
				case ImGearContainerType.ENUMERATION:
					retVal = new ImGearCapEnumeration(source);
					break;
				case ImGearContainerType.RANGE:
					retVal = new ImGearCapRange(source);
					break;
				// A container type outside the four known kinds throws, so a successful call never
				// returns null.
				default:
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE,
						 "Invalid container type");
					break;
			}
			return retVal;
		}

		/// <summary>
		/// SetCapability
		/// </summary>
		/// <param name="capability"></param>  
		/// <param name="message"></param>  
		public void SetCapability(ImGearCap capability, ImGearMessages message)
		{
			// Only SET and RESET are accepted; a null capability or any other message throws
			// before anything is sent.
			if (capability == null)
				ImGearException.ThrowError(ImGearErrorCodes.COMMON_WRONGARGUMENT);
			if (message != ImGearMessages.SET && message != ImGearMessages.RESET)
				ImGearException.ThrowError(ImGearErrorCodes.COMMON_WRONGARGUMENT);
			TW_CAPABILITY source = capability.Capability;
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.CAPABILITY, message, ref source);
			// A rejected set is not an exception. When the source reports a condition, a warning
			// naming the operation and capability is added and the caller continues. If the status
			// query shows no condition, nothing is recorded at all. This is why the acquire
			// methods keep going on sources that reject feeder settings.
			if (_TWCC != TWCC.SUCCESS)
			{
				bool haveAccompaningInfo;
				string missMsg = GetStatus(out haveAccompaningInfo); 
				if (haveAccompaningInfo)
				{
					string warnMsg = string.Format(
						"Failed to {0} capability {1}", 
						message == ImGearMessages.SET ? "set" : "reset", 
						capability.ID.ToString());
					if (missMsg != null) warnMsg += " because " + missMsg;
					ImGearWarning.Add(ImGearErrorCodes.COMMON_FAILURE, warnMsg);
				}
			}
		}

		/// <summary>
		/// GetImageLayout
		/// </summary>
		/// <returns></returns>
		public ImGearDoubleRectangle GetImageLayout()
		{
			// Frame edges come back as TWAIN fixed-point values and are converted to doubles in
			// the units the source reports them in.
			ImGearDoubleRectangle rect = new ImGearDoubleRectangle(0, 0);
			TW_IMAGELAYOUT source = new TW_IMAGELAYOUT();
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.IMAGE, 
				TWDAT.IMAGELAYOUT, TWMSG.GET, ref source);
			TWAINException(_TWCC, "DSM_Entry(DAT_IMAGELAYOUT)", 0, 0);

			rect.Left = source.Frame.Left.ToDouble();
			rect.Top = source.Frame.Top.ToDouble();
			rect.Right = source.Frame.Right.ToDouble();
			rect.Bottom = source.Frame.Bottom.ToDouble();

			return rect;
		}
		
		/// <summary>
		/// SetImageLayout
		/// </summary>
		/// <param name="imageLayout"></param>  
		public void SetImageLayout(ImGearDoubleRectangle imageLayout)
		{
			TW_IMAGELAYOUT source = new TW_IMAGELAYOUT();
			// Document, page and frame numbers are fixed at 1 for a single frame, and each double
			// edge is converted to fixed point by FromDouble.
			source.DocumentNumber = 1;
			source.PageNumber = 1;
			source.FrameNumber = 1;

			source.Frame.Left.FromDouble(imageLayout.Left);
			source.Frame.Top.FromDouble(imageLayout.Top);
			source.Frame.Right.FromDouble(imageLayout.Right);
			source.Frame.Bottom.FromDouble(imageLayout.Bottom);

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.IMAGE, 
				TWDAT.IMAGELAYOUT, TWMSG.SET, ref source);
			TWAINException(_TWCC, "DSM_Entry(DAT_IMAGELAYOUT)", 0, 0);
		}

		/// <summary>
		/// AcquireToPage
		/// </summary>
		/// <returns></returns>
		public ImGearPage AcquireToPage()
		{
			// Requires an open source. Disables the feeder and asks for exactly one transfer, then
			// enables the source and pumps messages until the transfer finishes. Because
			// SetCapability only warns, a source that rejects these settings is still used with
			// its own.
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// One wrapper is reused for each capability by changing ID and Value between the
			// calls.
			ImGearCapOneValue capability = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
			capability.Value = false;
			SetCapability(capability, ImGearMessages.SET);
			capability.ID = ImGearCapabilities.CAP_XFERCOUNT;
			capability.Value = 1L;
			SetCapability(capability, ImGearMessages.SET);

			EnableAcquisitionUI(_UseUI);

			ImGearDocument doc = new ImGearDocument();
			MessageLoop(doc);
			// There is no page when the loop ended without a transfer, for example after the
			// source asked to close.
			if (doc.Pages.Count <= 0) 
				return null;
			return doc.Pages[0];
		}
		
		/// <summary>
		/// AcquireToDoc
		/// </summary>
		/// <param name="pageCount"></param>  
		/// <returns></returns>
		public ImGearDocument AcquireToDoc(int pageCount)
		{
			// Turns on the feeder and automatic feeding and asks for pageCount transfers. Every
			// page delivered during the loop is added to the returned document, which may be empty
			// if the source closes without transferring.
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			ImGearCapOneValue capability = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
			capability.Value = true;
			SetCapability(capability, ImGearMessages.SET);

			capability.ID = ImGearCapabilities.CAP_AUTOFEED;
			capability.Value = true;
			SetCapability(capability, ImGearMessages.SET);

			capability.ID = ImGearCapabilities.CAP_XFERCOUNT;
			capability.Value = pageCount;
			SetCapability(capability, ImGearMessages.SET);
			
			EnableAcquisitionUI(_UseUI);
			
			ImGearDocument doc = new ImGearDocument();
			MessageLoop(doc);

			return doc;
		}

		/// <summary>
		/// Acquire
		/// </summary>
		/// <param name="pageCount"></param>  
		public void Acquire(int pageCount)
		{
			// Defaults to feeder mode.
			Acquire(pageCount, true);
		}

		/// <summary>
		/// Acquire
		/// </summary>
		/// <param name="pageCount"></param>  
		/// <param name="enableFeeder"></param>  
		public void Acquire(int pageCount, bool enableFeeder)
		{
			// Pages are not collected because MessageLoop gets no document; with native or memory
			// transfers each page is reachable only through the AfterPage event, while file
			// transfers leave files on disk.
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			if (enableFeeder)
			{
				ImGearCapOneValue capability = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
				capability.Value = true;
				SetCapability(capability, ImGearMessages.SET);

				capability.ID = ImGearCapabilities.CAP_AUTOFEED;
				capability.Value = true;
				SetCapability(capability, ImGearMessages.SET);

				capability.ID = ImGearCapabilities.CAP_XFERCOUNT;
				capability.Value = pageCount;
				SetCapability(capability, ImGearMessages.SET);
			}
			else
			{
				// Without the feeder the requested pageCount is ignored, and exactly one transfer
				// is requested.
				ImGearCapOneValue capability = new ImGearCapOneValue(ImGearCapabilities.CAP_FEEDERENABLED);
				capability.Value = false;
				SetCapability(capability, ImGearMessages.SET);

				capability.ID = ImGearCapabilities.CAP_AUTOFEED;
				capability.Value = false;
				SetCapability(capability, ImGearMessages.SET);

				capability.ID = ImGearCapabilities.CAP_XFERCOUNT;
				capability.Value = 1;
				SetCapability(capability, ImGearMessages.SET);
			}

			EnableAcquisitionUI(_UseUI);
			
			MessageLoop(null);
		}

		/// <summary>
		/// ShowSourceUI
		/// </summary>
		public void ShowSourceUI()
		{
			// Opens only the source's own settings dialog, without acquiring, and needs
			// CAP_ENABLEDSUIONLY to read true. MessageLoop then runs until the source asks to
			// close: CLOSEDSREQ returns normally, while CLOSEDSOK ends the call with a UI-cancel
			// exception.
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			if (GetCapabilityBool(ImGearCapabilities.CAP_ENABLEDSUIONLY) == false)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Driver doesn't implement CAP_ENABLEDSUIONLY capability");

			EnableAcquisitionUIMode();
			MessageLoop(null);
		}

		/// <summary>
		/// AcquireToFile
		/// </summary>
		/// <param name="fileName"></param>  
		/// <param name="pageCount"></param>
		/// <param name="fileFormat"></param>  
		/// <param name="savePagesSeparately"></param>  
		public void AcquireToFile(string fileName, int pageCount, ImGearSavingFormats fileFormat, bool savePagesSeparately)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			_TWParams.imageFileName = fileName;
			// Only the low 16 bits of the saving format are kept as the file format, so a value of
			// 0x20005, for example, becomes 0x0005.
			_TWParams.imageFileFormat = (ImGearFormats)((int)fileFormat & 0xFFFF);
			// The shared flag is set to true whatever savePagesSeparately says. GetActualFileName
			// combines it with the parameter, so a multi-page format with the parameter false
			// keeps one file, while other formats get numbered files.
			_TWParams.savePagesSeparately = true;
			try
			{
				ImGearDocument doc = AcquireToDoc(pageCount);
				// Pages are saved after the whole acquisition has finished. An existing file is
				// opened read-write, so APPEND adds the page to it instead of replacing it.
				for (int page = 0; page < doc.Pages.Count; page++)
				{
					string realFileName = GetActualFileName(_TWParams.imageFileName, _TWParams.imageFileFormat, 
						page+1, savePagesSeparately);

					FileOpenMode mode;
					if (File.Exists(realFileName))
						mode = FileOpenMode.READ_WRITE;
					else
						mode = FileOpenMode.CREATE;
					ImGearFile file = ImGearFile.CreateFileImpl(realFileName, mode, FileAccessMode.READ_WRITE, 
						FileModeOptions.ACCESS_MODE_SEQUENTIAL);
					using (file)
					{
						ImGearFileFormats.Save(doc.Pages[page], file, page,
							ImGearSavingModes.APPEND, fileFormat);
					}
				}
			}
			finally
			{
				// Reset in finally so a later acquisition falls back to ImageFileName even when
				// this one threw.
				_TWParams.imageFileName = string.Empty;
				_TWParams.imageFileFormat = ImGearFormats.UNKNOWN;
				_TWParams.savePagesSeparately = false;
			}
		}

		/// <summary>
		/// ChangeDirectory
		/// </summary>
		/// <param name="directoryName"></param>  
		public void ChangeDirectory(string directoryName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// The file system methods share one pattern: fill a TW_FILESYSTEM, send one message to
			// the open source, and throw on a reported failure with the names in the message.
			TW_FILESYSTEM source = new TW_FILESYSTEM();
			source.InputName = directoryName;

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.CHANGEDIRECTORY, ref source);
			TWAINException(_TWCC, string.Format("Change Directory '{0}'", directoryName), 0, 0);
		}

		/// <summary>
		/// CopyFile
		/// </summary>
		/// <param name="sourceFileName"></param>  
		/// <param name="destinationFileName"></param>  
		/// <param name="recursive"></param>  
		public void CopyFile(string sourceFileName, string destinationFileName, bool recursive)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			TW_FILESYSTEM source = new TW_FILESYSTEM();
			source.InputName = sourceFileName;
			source.OutputName = destinationFileName;
			// Convert.ToInt32 maps true to 1 and false to 0, the integer form the structure
			// carries.
			source.Recursive = Convert.ToInt32(recursive);

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.COPY, ref source);
			TWAINException(_TWCC, string.Format("Copy '{0}' to '{1}'", sourceFileName, destinationFileName), 0, 0);
		}

		/// <summary>
		/// CreateDirectory
		/// </summary>
		/// <param name="directoryName"></param>  
		public void CreateDirectory(string directoryName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			TW_FILESYSTEM source = new TW_FILESYSTEM();
			source.InputName = directoryName;

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.CREATEDIRECTORY, ref source);
			TWAINException(_TWCC, string.Format("Create Directory '{0}'", directoryName), 0, 0);
		}

		/// <summary>
		/// DeleteFile
		/// </summary>
		/// <param name="fileName"></param>  
		/// <param name="recursive"></param>  
		public void DeleteFile(string fileName, bool recursive)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			TW_FILESYSTEM source = new TW_FILESYSTEM();
			source.InputName = fileName;
			source.Recursive = Convert.ToInt32(recursive);

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.DELETE, ref source);
			TWAINException(_TWCC, string.Format("Delete file '{0}'", fileName), 0, 0);
		}

		/// <summary>
		/// FormatMedia
		/// </summary>
		/// <param name="deviceName"></param>  
		public void FormatMedia(string deviceName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			TW_FILESYSTEM source = new TW_FILESYSTEM();
			source.InputName = deviceName;

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.FORMATMEDIA, ref source);
			TWAINException(_TWCC, string.Format("Format Media '{0}'", deviceName), 0, 0);
		}

		/// <summary>
		/// RenameFile
		/// </summary>
		/// <param name="oldName"></param>  
		/// <param name="newName"></param>  
		public void RenameFile(string oldName, string newName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			TW_FILESYSTEM source = new TW_FILESYSTEM();
			source.InputName = oldName;
			source.OutputName = newName;
	
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.RENAME, ref source);
			TWAINException(_TWCC, string.Format("Rename '{0}' to '{1}'", oldName, newName), 0, 0);
		}

		/// <summary>
		/// GetFileInfo
		/// </summary>
		/// <param name="fileName"></param>  
		/// <returns></returns>
		public ImGearFileInfo GetFileInfo(string fileName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			ImGearFileInfo source = new ImGearFileInfo();
			// The source writes its results into Info of this same object, which is passed by
			// reference, so the returned object holds the file's information.
			source.Info.InputName = fileName;

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.GETINFO, ref source.Info);
			TWAINException(_TWCC, string.Format("Get File Info '{0}'", fileName), 0, 0);
			return source;
		}

		/// <summary>
		/// GetFirstFile
		/// </summary>
		/// <returns></returns>
		public ImGearFileInfo GetFirstFile()
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// Starts the source's file listing; pass the returned object to GetNextFile to advance
			// it and to CloseFile to end it.
			ImGearFileInfo source = new ImGearFileInfo();

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.GETFIRSTFILE, ref source.Info);
			TWAINException(_TWCC, "Get First File", 0, 0);
			return source;
		}

		/// <summary>
		/// GetNextFile
		/// </summary>
		/// <param name="fileInfo"></param>  
		public void GetNextFile(ImGearFileInfo fileInfo)
		{
			if (fileInfo == null)
				ImGearException.ThrowError(ImGearErrorCodes.COMMON_WRONGARGUMENT);
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// Updates fileInfo in place to the next entry, and the result code goes straight to
			// TWAINException with no special case for the end of the listing.
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.GETNEXTFILE, ref fileInfo.Info);
			TWAINException(_TWCC, "Get Next File", 0, 0);		
		}

		/// <summary>
		/// CloseFile
		/// </summary>
		/// <param name="fileInfo"></param>  
		public void CloseFile(ImGearFileInfo fileInfo)
		{
			if (fileInfo == null)
				ImGearException.ThrowError(ImGearErrorCodes.COMMON_WRONGARGUMENT);
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// GETCLOSE ends the listing that GetFirstFile started for this Info.
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.FILESYSTEM, TWMSG.GETCLOSE, ref fileInfo.Info);
			TWAINException(_TWCC, "Close File", 0, 0);		
		}

		/// <summary>
		/// GetCurrentImage
		/// </summary>
		/// <returns></returns>
		public ImGearPage GetCurrentImage()
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// Enables the source with its UI hidden and transfers directly, without waiting in
			// MessageLoop for a transfer-ready event; the finally block disables the source again.
			EnableAcquisitionUI(false);
			try
			{
				ImGearDocument doc = new ImGearDocument();
				BuildDocument(doc);
				// Only the first page is returned even when several transfers were pending, or
				// null if none arrived.
				return doc.Pages.Count > 0 ? doc.Pages[0] : null;
			}
			finally
			{
				DisableAcquisitionUI();
			}
		}

		/// <summary>
		/// LoadCustomDSData
		/// </summary>
		/// <param name="fileName"></param>
		public void LoadCustomDSData(string fileName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			// Needs CAP_CUSTOMDSDATA to read true; the whole file is sent to the source as one
			// block.
			if (GetCapabilityBool(ImGearCapabilities.CAP_CUSTOMDSDATA) == false)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Driver doesn't support CAP_CUSTOMDSDATA capability");

			TWCC _TWCC = TWCC.FAILURE;
			TW_CUSTOMDSDATA customDSData = new TW_CUSTOMDSDATA();
			customDSData.InfoData = IntPtr.Zero;

			byte[] tmpStack = null;
			try
			{
                // The buffer is sized from the file length, and any read failure is replaced by a
                // generic failure naming the file.
                using (FileStream stream = new FileStream(fileName, FileMode.Open, FileAccess.Read))
				{
					customDSData.InfoLength = (int)stream.Length;
					tmpStack = new byte[customDSData.InfoLength];
					int readBytes = stream.Read(tmpStack, 0, customDSData.InfoLength);
				}
			}
			catch 
			{
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Failure while reading custom DS data from file: " + fileName);
			}

			try
			{
				try
				{
					// The bytes are copied into unmanaged memory because the source receives a
					// memory handle rather than a managed array. The inner catch turns any
					// failure, including a TWAIN error, into one generic message.
					customDSData.InfoData = Marshal.AllocHGlobal(customDSData.InfoLength);
					IntPtr moveToBuff = GlobalLock(customDSData.InfoData);
					if (moveToBuff == IntPtr.Zero)
					{
						ImGearException.ThrowError(
							ImGearErrorCodes.COMMON_FAILURE,
							ImGearAPIMessages.ERR_ALLOC_BUFFER);
					}
					Marshal.Copy(tmpStack, 0, moveToBuff, customDSData.InfoLength);
					_TWCC = DSM_Entry(
						ref _AppId, ref _SourceId, TWDG.CONTROL,
						TWDAT.CUSTOMDSDATA, TWMSG.SET, ref customDSData);
					TWAINException(_TWCC, "Set Custom DS Data" , 0, 0);
					GlobalUnlock(customDSData.InfoData);
				}
				catch
				{ 
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE,
						"Failure while loading custom DS data");
				}
			}
			finally
			{
				// The block is released whether or not the SET succeeded; InfoData stays
				// IntPtr.Zero when allocation never happened.
				if (customDSData.InfoData != IntPtr.Zero)
					Marshal.FreeHGlobal(customDSData.InfoData);
			}
		}

		/// <summary>
		/// SaveCustomDSData
		/// </summary>
		/// <param name="fileName"></param>
		public void SaveCustomDSData(string fileName)
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);

			if (GetCapabilityBool(ImGearCapabilities.CAP_CUSTOMDSDATA) == false)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Driver doesn't support CAP_CUSTOMDSDATA capability");

			TWCC _TWCC = TWCC.FAILURE;
			TW_CUSTOMDSDATA customDSData = new TW_CUSTOMDSDATA();
			customDSData.InfoData = IntPtr.Zero;
			
			byte[] tmpStack = null;
			try
			{
				// GET makes the source return a memory handle and its length in customDSData. The
				// data is copied into a managed array before the handle is released in finally.
				_TWCC = DSM_Entry(
					ref _AppId, ref _SourceId, TWDG.CONTROL,
					TWDAT.CUSTOMDSDATA, TWMSG.GET, ref customDSData);
				TWAINException(_TWCC, "Get Custom DS Data" , 0, 0);
				tmpStack = new byte[customDSData.InfoLength];
				IntPtr moveFromBuff = GlobalLock(customDSData.InfoData);
				if (moveFromBuff == IntPtr.Zero)
				{
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE,
						ImGearAPIMessages.ERR_ALLOC_BUFFER);
				}
				Marshal.Copy(moveFromBuff, tmpStack, 0, customDSData.InfoLength);
				bool retVal = GlobalUnlock(customDSData.InfoData); 
			}
			catch
			{ 
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Failure while saving custom DS data");
			}
			finally
			{
				if (customDSData.InfoData != IntPtr.Zero)
					Marshal.FreeHGlobal(customDSData.InfoData);
			}

			try
			{
                // FileMode.Create replaces any existing file, and exactly InfoLength bytes are
                // written.
                using (FileStream stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
				{
					stream.Write(tmpStack, 0, customDSData.InfoLength);
				}
			}
			catch 
			{
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Failure while writing custom DS data to file: " + fileName);
			}
		}

		#endregion

        /// <summary>
        /// Only TIF, BMP, JPG and PNG are mapped; every other format throws, including formats
        /// requested for a file transfer in TransferImage.
        /// </summary>
        internal static TWSX ToTWSX(ImGearFormats imGearFormat)
        {
            TWSX twFormat = TWSX.BMP;
            switch (imGearFormat)
            {
                case ImGearFormats.TIF:
                    twFormat = TWSX.TIFF;
                    break;
                case ImGearFormats.BMP:
                    twFormat = TWSX.BMP;
                    break;
                case ImGearFormats.JPG:
                    twFormat = TWSX.JPEG;
                    break;
                case ImGearFormats.PNG:
                    twFormat = TWSX.PNG;
                    break;
                default:
                    ImGearException.ThrowError(
                        ImGearErrorCodes.COMMON_FAILURE,
                        INGR_FLT.INGR_FLT_FAILED_TO_LOAD_FILTER,
                        (int)imGearFormat);
                    break;
            }
            return twFormat;
        }

        /// <summary>
        /// Both single and multi-page TIFF map to TIF. Unknown codes give UNKNOWN instead of
        /// throwing, unlike ToTWSX.
        /// </summary>
        internal static ImGearFormats FromTWSX(TWSX twFormat)
        {
            ImGearFormats imGearFormat;
            switch (twFormat)
            {
                case TWSX.BMP:
                    imGearFormat = ImGearFormats.BMP;
                    break;
                case TWSX.TIFF:
                case TWSX.TIFFMULTI:
                    imGearFormat = ImGearFormats.TIF;
                    break;
                case TWSX.JPEG:
                    imGearFormat = ImGearFormats.JPG;
                    break;
                case TWSX.PNG:
                    imGearFormat = ImGearFormats.PNG;
                    break;
                default:
                    imGearFormat = ImGearFormats.UNKNOWN;
                    break;
            }
            return imGearFormat;
        }

        /// <summary>
        /// A one-to-one mapping of the ten shared compression kinds; anything else throws.
        /// </summary>
        internal static TWCP ToTWCP(ImGearCompressions imGearCompression)
        {
            TWCP twCompression = TWCP.NONE;
            switch (imGearCompression)
            {
                case ImGearCompressions.NONE:
                    twCompression = TWCP.NONE;
                    break;
                case ImGearCompressions.GROUP31D:
                    twCompression = TWCP.GROUP31D;
                    break;
                case ImGearCompressions.GROUP31DEOL:
                    twCompression = TWCP.GROUP31DEOL;
                    break;
                case ImGearCompressions.GROUP32D:
                    twCompression = TWCP.GROUP32D;
                    break;
                case ImGearCompressions.GROUP4:
                    twCompression = TWCP.GROUP4;
                    break;
                case ImGearCompressions.JPEG:
                    twCompression = TWCP.JPEG;
                    break;
                case ImGearCompressions.LZW:
                    twCompression = TWCP.LZW;
                    break;
                case ImGearCompressions.PACKBITS:
                    twCompression = TWCP.PACKBITS;
                    break;
                case ImGearCompressions.PNG:
                    twCompression = TWCP.PNG;
                    break;
                case ImGearCompressions.ZIP:
                    twCompression = TWCP.ZIP;
                    break;
                default:
                    ImGearException.ThrowError(
                        ImGearErrorCodes.COMMON_FAILURE,
                        "Unknown compression algorithm ({0})",
                        (int)imGearCompression);
                    break;
            }
            return twCompression;
        }

        /// <summary>
        /// ZLIB and ZIP both map to ZIP, so a ZLIB value comes back from ToTWCP as TWCP.ZIP.
        /// </summary>
        internal static ImGearCompressions FromTWCP(TWCP twCompression)
        {
            ImGearCompressions imGearCompression = ImGearCompressions.NONE;
            switch (twCompression)
            {
                case TWCP.NONE:
                    imGearCompression = ImGearCompressions.NONE;
                    break;
                case TWCP.GROUP31D:
                    imGearCompression = ImGearCompressions.GROUP31D;
                    break;
                case TWCP.GROUP31DEOL:
                    imGearCompression = ImGearCompressions.GROUP31DEOL;
                    break;
                case TWCP.GROUP32D:
                    imGearCompression = ImGearCompressions.GROUP32D;
                    break;
                case TWCP.GROUP4:
                    imGearCompression = ImGearCompressions.GROUP4;
                    break;
                case TWCP.JPEG:
                    imGearCompression = ImGearCompressions.JPEG;
                    break;
                case TWCP.LZW:
                    imGearCompression = ImGearCompressions.LZW;
                    break;
                case TWCP.PACKBITS:
                    imGearCompression = ImGearCompressions.PACKBITS;
                    break;
                case TWCP.PNG:
                    imGearCompression = ImGearCompressions.PNG;
                    break;
                case TWCP.ZIP:
                case TWCP.ZLIB:
                    imGearCompression = ImGearCompressions.ZIP;
                    break;
                default:
                    ImGearException.ThrowError(
                        ImGearErrorCodes.COMMON_FAILURE,
                        "Unknown compression algorithm ({0})",
                        (int)twCompression);
                    break;
            }
            return imGearCompression;
        }

        #region Internal implementation

        /// <summary>
        /// OpenDSM
        /// </summary>
        private void OpenDSM()
        {
            // Refuses a second open. The identity is rebuilt on every call, so ApplicationName
            // changes made since the last open take effect.
            if (_IsDSMOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE, 
					"DSM already open");
            
            // Id 0 asks the manager to assign an id, which is written back into _AppId on success.
            _AppId.Id = 0;
			_AppId.Version.MajorNum = 14;
			_AppId.Version.MinorNum = 0;
			_AppId.Version.Language = 13;
			_AppId.Version.Country = 1;
			_AppId.Version.Info = string.Format("v{0}.{1}.{2}",
				14, 0, 0);
			// Protocol 1.9 with groups 3, the bit combination of the control and image data
			// groups.
			_AppId.ProtocolMajor = 1;
			_AppId.ProtocolMinor = 9;
			_AppId.SupportedGroups = 3;
			_AppId.Manufacturer = "Drarivan ImageGear";
			_AppId.ProductFamily = "ImageGear for .NET";
			_AppId.ProductName = _ApplicationName;

			// OPENDSM receives the parent window handle by reference as the TWAIN parent argument.
			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
				TWDG.CONTROL, TWDAT.PARENT, TWMSG.OPENDSM, ref _WindowHandle);
			switch (_TWCC)
			{
				case TWCC.SUCCESS:
					// Success alone is not enough. If no id was assigned, the flag stays false
					// without an exception, and later calls fail with "DSM is not open".
					if (_AppId.Id != 0)
						_IsDSMOpen = true;
					break;
				default:
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE,
						"DSM open failed");
					break;
			}
		}
 
		/// <summary>
		/// CloseDSM
		/// </summary>
		private void CloseDSM()
		{
			// Throws unless the manager is open and no source is open, which is why CloseSource
			// and Dispose close the source first.
			if (!_IsDSMOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"DSM not open");
            
            if (_IsSourceOpen)
                ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Source still open");

			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
				TWDG.CONTROL, TWDAT.PARENT, TWMSG.CLOSEDSM, ref _WindowHandle);
			TWAINException(_TWCC, "DSM_Entry(MSG_OPENDSM)", 0, 0);
			// The flag is cleared only after the close result has passed TWAINException.
			_IsDSMOpen = false;
		}

		/// <summary>
		/// SelectDefaultSource
		/// </summary>
		private void SelectDefaultSource()
		{
			// The manager's default source identity is written into _SourceId, ready for
			// OpenSource.
			_SourceId.Id = 0;
			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero, 
				TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.GETDEFAULT, ref _SourceId);
			TWAINException(_TWCC, "DSM_Entry(MSG_GETDEFAULT)", 0, 0);
		}

		/// <summary>
		/// SelectSource
		/// </summary>
		private void SelectSource(string sourceName)
		{
			// Walks the source list with GETFIRST and GETNEXT until a product name equals
			// sourceName exactly. Reaching ENDOFLIST throws "No matching source found"; on success
			// _SourceId holds the matching identity.
			_SourceId.Id = 0;
			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
				TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.GETFIRST, ref _SourceId);
			TWAINException(_TWCC, "DSM_Entry(MSG_GETFIRST)", 0, 0);

			if (_SourceId.ProductName == sourceName) return;

			while (true)
			{
				_SourceId.Id = 0;
				_TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
					TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.GETNEXT, ref _SourceId);
				if (_TWCC == TWCC.ENDOFLIST)
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE, "No matching source found");
				TWAINException(_TWCC, "DSM_Entry(MSG_GETNEXT)", 0, 0);
				if (_SourceId.ProductName == sourceName) break;
			}
		}

		/// <summary>
		/// OpenSource
		/// </summary>
		private void OpenSource()
		{
			// OPENDS is sent to the manager with the chosen identity, and only after it succeeds
			// does the object count a source as open.
			if (!_IsDSMOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE, 
					"DSM is not open");
			if (_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE, 
					"Source already open");

			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
				TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.OPENDS, ref _SourceId);
			TWAINException(_TWCC, "DSM_Entry(MSG_OPENDS)", 0, 0);
			_IsSourceOpen = true;
		}
 
		/// <summary>
		/// CloseSource
		/// </summary>
		private void CloseSourceImpl()
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE, 
					"Source not open");

			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
				TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.CLOSEDS, ref _SourceId);
			TWAINException(_TWCC, "DSM_Entry(MSG_CLOSEDS)", 0, 0);
			_IsSourceOpen = false;
			// Clears the id so the identity no longer refers to the closed source.
			_SourceId.Id = 0;
		}
 
		/// <summary>
		/// EnableAcquisitionUI
		/// </summary>
		private void EnableAcquisitionUI(bool UIVisibility)
		{
			// Allowed only with an open source that is not yet enabled. The UI is always non-modal
			// here, and ShowUI follows the argument.
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);
			if (_IsTransferReady)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE, 
					"Transfer already in progress");

			TWCC _TWCC = TWCC.FAILURE;
			_UIData.hParent = _WindowHandle;
			_UIData.ShowUI = Convert.ToUInt16(UIVisibility);
			_UIData.ModalUI = Convert.ToUInt16(false);
			try
			{
				//Send MSG_ENABLEDS to the Source
				_TWCC = DSM_Entry(ref _AppId, ref _SourceId, TWDG.CONTROL,
					TWDAT.USERINTERFACE, TWMSG.ENABLEDS, ref _UIData);
				TWAINException(_TWCC, "DSM_Entry(MSG_ENABLEDS)", 0, 0);
				// This flag keeps MessageLoop running until DisableAcquisitionUI clears it.
				_IsTransferReady = true;
			}
			catch(Exception exception)
			{
				//Disable Data Source for transfer mode and close UI 
				_TWCC = DSM_Entry(ref _AppId, ref _SourceId, TWDG.CONTROL,
					TWDAT.USERINTERFACE, TWMSG.DISABLEDS, ref _UIData);
				throw exception;
			}
		}
		 
		/// <summary>
		/// DisableAcquisitionUI
		/// </summary>
		private void DisableAcquisitionUI()
		{
			if (!_IsTransferReady)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Transfer was not previously enabled");

			// The flag is cleared before the result is checked, so MessageLoop stops even when
			// DISABLEDS fails and this throws.
			TWCC _TWCC = DSM_Entry(ref _AppId, ref _SourceId, TWDG.CONTROL,
				TWDAT.USERINTERFACE, TWMSG.DISABLEDS, ref _UIData);
			_IsTransferReady = false;
			TWAINException(_TWCC, "DSM_Entry(MSG_DISABLEDS)", 0, 0);
		}
	
		/// <summary>
		/// EnableAcquisitionUIMode
		/// </summary>
		private void EnableAcquisitionUIMode()
		{
			if (!_IsSourceOpen)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					ImGearAPIMessages.ENGINE_NOT_INSTALLED);
			if (_IsTransferReady)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE, 
					"Transfer already in progress");

			TWCC _TWCC = TWCC.FAILURE;
			// Modal UI with ENABLEDSUIONLY shows only the settings dialog; ShowUI keeps whatever
			// value the last enable left in _UIData.
			_UIData.hParent = _WindowHandle;
			_UIData.ModalUI = Convert.ToUInt16(true);
			_TWCC = DSM_Entry(ref _AppId, ref _SourceId, TWDG.CONTROL,
				TWDAT.USERINTERFACE, TWMSG.ENABLEDSUIONLY, ref _UIData);
			TWAINException(_TWCC, "DSM_Entry(MSG_ENABLEDSUIONLY)", 0, 0);
			_IsTransferReady = true;
		}
 
		/// <summary>
		/// SelectSourceUI
		/// </summary>
		private void SelectSourceUI()
		{
			// USERSELECT shows the manager's selection dialog and writes the chosen identity; a
			// cancel becomes a UI-cancel exception rather than a generic failure.
			_SourceId.Id = 0;
			TWCC _TWCC = DSM_Entry(ref _AppId, IntPtr.Zero,
				TWDG.CONTROL, TWDAT.IDENTITY, TWMSG.USERSELECT, ref _SourceId);
			if (_TWCC == TWCC.CANCEL)
			{
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_UICANCEL, 
					"User input interface canceled");
			}
			else
			{
				TWAINException(_TWCC, "DSM_Entry(MSG_USERSELECT)", 0, 0);
			}
		}

		/// <summary>
		/// GetCapabilityImpl
		/// </summary>
		/// <param name="id"></param>
		/// <returns></returns>
		private object GetCapabilityImpl(ImGearCapabilities id)
		{
			// Reduces any container to its current value: the single value, the first array item,
			// the enumeration item at CurrentValueIndex, or the range's current value. Callers in
			// this class unbox the result as long before casting to int.
			object retVal = null;

			ImGearCap cap = GetCapability(id, ImGearMessages.GETCURRENT);
			switch(cap.ContainerType)
			{
				case ImGearContainerType.ONEVALUE:
							retVal = ((ImGearCapOneValue)cap).Value;
							break;
				case ImGearContainerType.ARRAY:
							retVal = ((ImGearCapArray)cap)[0];
							break;
				case ImGearContainerType.ENUMERATION:
							retVal = ((ImGearCapEnumeration)cap)
								[((ImGearCapEnumeration)cap).CurrentValueIndex];
							break;
				case ImGearContainerType.RANGE:
							retVal = ((ImGearCapRange)cap).CurrentValue;
							break;
			}
			return retVal;
		}

		/// <summary>
		/// TransferImage
		/// </summary>
		/// <param name="pageNumber"></param>  
		private ImGearPage TransferImage(ushort pageNumber)
		{
			ImGearPage page = null;

			// The current ICAP_XFERMECH decides how the page arrives. Native and memory transfers
			// return a page, while a file transfer writes to disk and returns a null page.
			ImGearXferType xferMech = (ImGearXferType)(int)(long)GetCapabilityImpl(
				ImGearCapabilities.ICAP_XFERMECH);
			switch (xferMech)
			{
				case ImGearXferType.NATIVE:
					page = ScanToMemory();
					break;
				case ImGearXferType.FILE:
					string realFileName;
					TWSX fileFormat;
					// During AcquireToFile the requested name and format are used, but the
					// source's current ICAP_IMAGEFILEFORMAT replaces a format the source does not
					// list. The file name was computed first, so its extension still follows the
					// requested format.
					if (_TWParams.imageFileName != string.Empty)
					{
						realFileName = GetActualFileName(
							_TWParams.imageFileName, 
							_TWParams.imageFileFormat, 
							pageNumber, true);
						fileFormat = ToTWSX(_TWParams.imageFileFormat);
						if (!IsSupportedFileFormat(fileFormat))
							fileFormat = (TWSX)(int)(long)GetCapabilityImpl(
								ImGearCapabilities.ICAP_IMAGEFILEFORMAT);
					}
					else
					{
						// Otherwise the source's current format picks both the transfer format and
						// the extension; with the default ImageFileName, page 2 of a BMP transfer
						// goes to 2.bmp in the temp folder.
						fileFormat = (TWSX)(int)(long)GetCapabilityImpl(
							ImGearCapabilities.ICAP_IMAGEFILEFORMAT);
						realFileName = GetActualFileName(
							_ImageFileName, FromTWSX(fileFormat), pageNumber, true);
					}
					ScanToFile(realFileName, fileFormat);
					break;
				case ImGearXferType.MEMORY:
					page = ScanToMemoryBlock();
					break;
				default:
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE,
						"Transfer mechanism ({0}) not supported",
						(int)xferMech);
					break;
			}

			return page;
		}
 
		/// <summary>
		/// ScanToMemory
		/// </summary>
		private ImGearPage ScanToMemory()
		{
			ImGearPage page = null;

			// Image info is read before the transfer because its resolution is applied to the
			// loaded page afterwards.
			TW_IMAGEINFO imageInfo = new TW_IMAGEINFO();
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.IMAGE, 
				TWDAT.IMAGEINFO, TWMSG.GET, ref imageInfo);
			TWAINException(_TWCC, "DSM_Entry(DAT_IMAGEINFO)", 0, 0);

			IntPtr hDIBMemory = IntPtr.Zero;
			try 
			{
				// NATIVEXFER returns a global handle to the image in hDIBMemory, and XFERDONE
				// means a whole image is there.
				_TWCC = DSM_Entry(
					ref _AppId, ref _SourceId, TWDG.IMAGE, 
					TWDAT.IMAGENATIVEXFER, TWMSG.GET, ref hDIBMemory);
				switch((TWCC)_TWCC)
				{
					case TWCC.XFERDONE:
						{
							// Two TIFF filter parameters are changed only while this image loads
							// and are restored afterwards. Ignore is set true, and the second is
							// zeroed unless the source's product name starts with one of two
							// prefixes.
							ImGearFilterTIFF filter = 
								(ImGearFilterTIFF)ImGearFileFormats.Filters.Get(ImGearFormats.TIF);
							ImGearControlParameter ignore = filter.Parameters.GetByName("Ignore");
							ImGearControlParameter ttlimsKS = filter.Parameters.GetByName("TtlimsKodakSupport");
							bool oldIgnore = (bool)ignore.Value;
							int oldTtlimsKS = (int)ttlimsKS.Value;
							ignore.Value = true;
							if (string.Compare(_SourceId.ProductName, 0, "KODAK ", 0, 9, false) != 0 &&
								string.Compare(_SourceId.ProductName, 0, "SOURCE_PREFIX", 0, 13, false) != 0)
							{
								ttlimsKS.Value = 0;
							}

							// GlobalSize gives the size of the whole block, which is copied into a
							// managed array and loaded through the format filters as an in-memory
							// file.
							int bufSize = GlobalSize(hDIBMemory);
							byte[] buffArr = new byte[bufSize];
							IntPtr moveFromBuff = GlobalLock(hDIBMemory);
							Marshal.Copy(moveFromBuff, buffArr, 0, bufSize);
							GlobalUnlock(hDIBMemory); 
							ImGearFile file = ImGearFile.CreateFileImpl(buffArr, 0, bufSize, 
								FileAccessMode.READ);
							page = ImGearFileFormats.Load(file, 0);
							page.DIB.ImageResolution = UnpackResolution(imageInfo);

							ignore.Value = oldIgnore;
							ttlimsKS.Value = oldTtlimsKS;
						}
						break;
					case TWCC.CANCEL:
						ImGearException.ThrowError(
							ImGearErrorCodes.COMMON_UICANCEL,
							"Transfer canceled by user",
							0);
						break;
					default:
						TWAINException(_TWCC, "DSM_Entry(DAT_IMAGENATIVEXFER)", 0, 0);
						break;
				}
			}
			finally
			{
				// The handle is released even when loading throws or the transfer was cancelled.
				if (hDIBMemory != IntPtr.Zero)
					Marshal.FreeHGlobal(hDIBMemory);						
			}

			return page;
		}

		/// <summary>
		/// ScanToFile
		/// </summary>
		private void ScanToFile(string imageFileName, TWSX fileFormat)
		{
			// A file transfer takes three calls in order: SETUPFILEXFER names the file and format,
			// IMAGEINFO is read, then IMAGEFILEXFER makes the source write the file. XFERDONE
			// means the file is complete, and CANCEL becomes a UI-cancel exception.
			TW_SETUPFILEXFER _TWSFXferSetup = new TW_SETUPFILEXFER();
			_TWSFXferSetup.FileName = imageFileName;
			_TWSFXferSetup.Format = (ushort)fileFormat;

			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, TWDAT.SETUPFILEXFER, 
				TWMSG.SET, ref _TWSFXferSetup);
			TWAINException(_TWCC, "Setup file transfer", 0, 0);

			TW_IMAGEINFO imageInfo = new TW_IMAGEINFO();
			_TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.IMAGE, TWDAT.IMAGEINFO, 
				TWMSG.GET, ref imageInfo);
			TWAINException(_TWCC, "DSM_Entry(DAT_IMAGEINFO)", 1, 0);

			IntPtr fileXfer = IntPtr.Zero;
			_TWCC = DSM_Entry(ref _AppId, ref _SourceId, TWDG.IMAGE, TWDAT.IMAGEFILEXFER, 
				TWMSG.GET, ref fileXfer);
			switch((TWCC)_TWCC)
			{
				case TWCC.XFERDONE:
					break;
				case TWCC.CANCEL:
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_UICANCEL,
						"Transfer canceled by user",
						1);
					break;
				default:
					TWAINException(_TWCC, "DSM_Entry(DAT_IMAGENATIVEXFER)", 1, 0);
					break;
			}
		}

		/// <summary>
		/// ResetPendingTransfers
		/// </summary>
		private void ResetPendingTransfers()
		{
			// RESET drops every remaining transfer at the source, and the flag makes MessageLoop
			// report the stop as an aborted scan once the loop ends.
			TW_PENDINGXFERS pendingXfers = new TW_PENDINGXFERS();
			pendingXfers.Count = 0;
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL,
				TWDAT.PENDINGXFERS, TWMSG.RESET, ref pendingXfers);
			TWAINException(_TWCC, "DSM_Entry(DAT_PENDINGXFERS)", 0, 0);
			_IsTransferCanceled = true;
		}

		/// <summary>
		/// BuildDocument
		/// </summary>
		/// <param name="doc"></param>
		private void BuildDocument(ImGearDocument doc)
		{
			// Transfers pages until the source reports none pending. Each pass raises BeforePage,
			// transfers one image, then sends ENDXFER, which writes the remaining count into
			// pendingXfers, and finally raises AfterPage. pageNumber starts at 1 and feeds both
			// events and the file names.
			TW_PENDINGXFERS pendingXfers = new TW_PENDINGXFERS();
			pendingXfers.Count = 0;
			ushort pageNumber = 1;
			try
			{
				_IsTransferCanceled = false;
				do
				{
					if (BeforePage != null)
					{
						ImGearTWAINBeforePageEventArgs beforeArgs = new ImGearTWAINBeforePageEventArgs(pageNumber);
						BeforePage(this, beforeArgs);
						// Cancelling before a page discards all pending transfers without
						// transferring this one.
						if (beforeArgs.CancelScanning)
						{
							ResetPendingTransfers();
							break;
						}
					}

					ImGearPage page = TransferImage(pageNumber);
					if (doc != null)
						doc.Pages.Add(page);

					// ENDXFER must follow every transfer; it updates Count, which also drives the
					// loop condition.
					TWCC _TWCC = DSM_Entry(
						ref _AppId, ref _SourceId, TWDG.CONTROL,
						TWDAT.PENDINGXFERS, TWMSG.ENDXFER, ref pendingXfers);
					TWAINException(_TWCC, "DSM_Entry(DAT_PENDINGXFERS)", 0, 0);

					if (AfterPage != null)
					{
						int pendingCount = pendingXfers.Count;
						// 65535 is the unsigned form of -1 and is passed to handlers as -1, the
						// count a source gives when it cannot tell how many pages remain.
						if (pendingCount == 65535)
							pendingCount = -1;
						ImGearTWAINAfterPageEventArgs afterArgs = 
							new ImGearTWAINAfterPageEventArgs(pageNumber, pendingCount, page);
						AfterPage(this, afterArgs);
						// A cancel request after the last page is ignored because nothing is
						// pending; otherwise the rest is reset and the loop ends.
						if (afterArgs.CancelScanning && pendingCount != 0)
						{
							ResetPendingTransfers();
							break;
						}
					}
					pageNumber++;
				} while (pendingXfers.Count != 0);
			}
			catch (Exception exception)
			{
				// On any failure the transfer is ended and the pending list reset, with their
				// results ignored. The source is then disabled so MessageLoop stops, and the
				// exception is rethrown.
				DSM_Entry(ref _AppId, ref _SourceId, TWDG.CONTROL,
					TWDAT.PENDINGXFERS, TWMSG.ENDXFER, ref pendingXfers);
				DSM_Entry(ref _AppId, ref _SourceId, TWDG.CONTROL,
					TWDAT.PENDINGXFERS, TWMSG.RESET, ref pendingXfers);
				DisableAcquisitionUI();
				throw exception;
			}
		}

		/// <summary>
		/// Message Loop
		/// </summary>
		private void MessageLoop(ImGearDocument doc)
		{
			// The buffer is sized for TW_MSGSTRUCT and shared between GetMessage and the TW_EVENT,
			// so each window message is offered to the source before normal dispatch.
			IntPtr msg = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TW_MSGSTRUCT)));
			TW_EVENT _TWEvent = new TW_EVENT();
			_TWEvent.pEvent = msg;
			try
			{
				// Runs until DisableAcquisitionUI clears _IsTransferReady; a GetMessage result of
				// 0 skips processing but does not end the loop.
				while (_IsTransferReady)
				{
					if (GetMessage(msg, IntPtr.Zero, 0, 0) != 0)
					{
						// TWMessage is reset before every call so an event left from the previous
						// message is not handled twice.
						_TWEvent.TWMessage = (ushort)TWMSG.NULL;
						TWCC res = DSM_Entry(
							ref _AppId, ref _SourceId, TWDG.CONTROL,
							TWDAT.EVENT, TWMSG.PROCESSEVENT, ref _TWEvent);
						// DSEVENT means the message belonged to the source and must not be
						// dispatched; the event inside decides the next step.
						if (res == TWCC.DSEVENT)
						{
							switch(_TWEvent.TWMessage)
							{
								case (ushort)TWMSG.NULL:
									break;

								// Pages are transferred and then the source is disabled, which
								// ends the loop after this message.
								case (ushort)TWMSG.XFERREADY:
									BuildDocument(doc);
									DisableAcquisitionUI();
									break;

								// The source asked to be closed; the loop ends normally with
								// whatever pages were collected.
								case (ushort)TWMSG.CLOSEDSREQ:
									DisableAcquisitionUI();
									break;

								// The source is disabled and the call ends with a UI-cancel
								// exception.
								case (ushort)TWMSG.CLOSEDSOK:
									DisableAcquisitionUI();
									ImGearException.ThrowError(
										ImGearErrorCodes.COMMON_UICANCEL,
										"User created dialog canceled");
									break;
							}
						}
						else
						{
							// Messages the source does not claim go through the normal Windows
							// translate and dispatch.
							TranslateMessage(msg);
							DispatchMessage(msg);
						}
					}
				}
			}
			finally
			{
				// Freed in finally so an exception from an event handler or a transfer does not
				// leak the buffer.
				Marshal.FreeHGlobal(msg);
			}

			// Set by ResetPendingTransfers when a handler cancelled. The flag is cleared first so
			// the next acquisition starts fresh, then the stop is reported as an aborted
			// operation.
			if (_IsTransferCanceled)
			{
				_IsTransferCanceled = false;
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_ABORTED,
					"ImGear object disposed before scanning is complete");
			}
		}
 
		/// <summary>
		/// IsSupportedFileFormat
		/// </summary>
		/// <param name="imgFormat"></param>
		/// <returns></returns>
		private bool IsSupportedFileFormat(TWSX imgFormat)
		{
			// Uses GET rather than GETCURRENT so the container lists every format the source
			// allows. A single value is compared directly and an enumeration is searched; array
			// and range containers count as unsupported.
			bool retVal = false;

			ImGearCap cap = GetCapability(
				ImGearCapabilities.ICAP_IMAGEFILEFORMAT, ImGearMessages.GET);
			switch(cap.ContainerType)
			{
				case ImGearContainerType.ONEVALUE:
					ImGearCapOneValue c1 = (ImGearCapOneValue)cap;
					if (imgFormat == (TWSX)(int)(long)c1.Value)
						retVal = true;
					break;
				case ImGearContainerType.ENUMERATION:
					ImGearCapEnumeration c2 = (ImGearCapEnumeration)cap;
					for (int i=0; i<c2.Count; i++)
						if (imgFormat == (TWSX)(int)(long)c2[i]) 
						{
							retVal = true;
							break;
						}
					break;
			}

			return retVal;
		}

		/// <summary>
		/// GetCapabilityBool
		/// </summary>
		/// <param name="id"></param>
		private bool GetCapabilityBool(ImGearCapabilities id)
		{
			// Throws unless the capability's item type is BOOL. Only a one-value container yields
			// its value, and any other container counts as false.
			if (ImGearCap.GetItemType(id) != TWTY.BOOL)
				ImGearException.ThrowError(
					ImGearErrorCodes.COMMON_FAILURE,
					"Wrong item type for bool capability " + id.ToString() + ", bool expected");
			bool retVal = false;
			ImGearCap cap = GetCapability(id, ImGearMessages.GET);
			ImGearContainerType type = cap.ContainerType;
			switch(type)
			{
				case ImGearContainerType.ONEVALUE:
					retVal = (bool)(cap as ImGearCapOneValue).Value;
					break;
				default:
					retVal = false;
					break;
			}
			return retVal;
		}

		/// <summary>
		/// GetActualFileName
		/// </summary>
		/// <param name="fileName"></param>
		/// <param name="fileFormat"></param>
		/// <param name="pageNumber"></param>
		/// <param name="savePagesSeparately"></param>
		/// <returns></returns>
		private string GetActualFileName(string fileName, ImGearFormats fileFormat, int pageNumber, 
			bool savePagesSeparately)
		{
			string realFileName = string.Empty;
			string extension = string.Empty;

			// A name ending in a backslash is a directory, and the file becomes the page number
			// plus the format's default extension. Page 3 as TIF in C:\scans\ gives
			// C:\scans\3.tif, and any existing file of that name is deleted first.
			if (fileName.EndsWith("\\"))
			{
				try
				{
					extension = ImGearFileFormats.Filters.Get(fileFormat).DefaultExtension;
				}
				catch {}
				if (extension != string.Empty)
				{
					// The default extension is a filter pattern: the part before the first ';' is
					// kept and its first two characters are dropped, so a value such as
					// '*.tif;*.tiff' becomes 'tif'.
					int index = extension.IndexOf(';');
					if (index > 0) extension = extension.Substring(0, index);
					extension = extension.Substring(2);
				}
				else
				{
					// A format with no filter or an empty default extension falls back to a fixed
					// temporary extension.
					extension = ".tmp";
				}
				realFileName = string.Format("{0}{1}.{2}", fileName, pageNumber, extension);
				File.Delete(realFileName);
			}
			else
			{
				// TIFF variants, DCX and PDF can hold several pages in one file.
				bool multiPageFormat = false;
				if (fileFormat == ImGearFormats.TIF ||
					fileFormat == ImGearFormats.TIF_G4 ||
					fileFormat == ImGearFormats.TIF_G31DEOL ||
					fileFormat == ImGearFormats.TIF_G31DNOEOL ||
					fileFormat == ImGearFormats.TIF_G32D ||
					fileFormat == ImGearFormats.DCX ||
					fileFormat == ImGearFormats.PDF)
				{
					multiPageFormat = true;
				}
				// The name is used as given when a multi-page format is not to be split, or when
				// no split is active in _TWParams. Otherwise the page number goes before the
				// extension, so page 2 of C:\out\scan.jpg becomes C:\out\scan2.jpg, and any
				// existing file of that name is deleted.
				if ((multiPageFormat && !savePagesSeparately) ||
					!_TWParams.savePagesSeparately)
				{
					realFileName = string.Copy(fileName);
				}
				else
				{
					extension = Path.GetExtension(fileName);
					string strippedFileName = Path.GetFileNameWithoutExtension(fileName);
					string path = Path.GetDirectoryName(fileName);
					realFileName = Path.Combine(path, strippedFileName + 
						Convert.ToString(pageNumber) + extension); 
					File.Delete(realFileName);
				}
			}

			return realFileName;
		}

		/// <summary>
		/// UnpackPalette
		/// </summary>
		/// <param name="bitsPerPixel"></param>
		/// <returns></returns>
		private ImGearRGBQuad[] UnpackPalette(int bitsPerPixel)
		{
			// Builds a palette for the source's current pixel type and flavor. Any failure in the
			// try block, including the explicit checks below, is caught and replaced by a binary
			// palette for bitsPerPixel. The RGB case leaves the result null because no palette
			// applies.
			ImGearRGBQuad[] retIndexing = null;

			try
			{
				ImGearPixelType pixelType = (ImGearPixelType)(int)(long)GetCapabilityImpl(
					ImGearCapabilities.ICAP_PIXELTYPE);
				ImGearPixelFlavor pixelFlavor = (ImGearPixelFlavor)(int)(long)GetCapabilityImpl(
					ImGearCapabilities.ICAP_PIXELFLAVOR);

				switch(pixelType)
				{
					case ImGearPixelType.BW:
						if (bitsPerPixel != 1)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								INGR_PARSER.INGR_IMG_INFO_FAILED_IMAGE_UNSUPPORTED,
								(int)pixelType,
								bitsPerPixel);
						}

						// The VANILLA flavor takes the grayscale palette, and any other flavor
						// takes the binary palette.
						if (pixelFlavor == ImGearPixelFlavor.VANILLA)
							retIndexing = ImGearPalette.GetGrayscale16PaletteClone(bitsPerPixel);
						else
							retIndexing = ImGearPalette.GetBinaryPaletteClone(bitsPerPixel);
						break;

					case ImGearPixelType.GRAY:
						if (bitsPerPixel == 24)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								INGR_PARSER.INGR_IMG_INFO_FAILED_IMAGE_UNSUPPORTED,
								(int)pixelType,
								bitsPerPixel);
						}

						if (pixelFlavor == ImGearPixelFlavor.VANILLA)
							retIndexing = ImGearPalette.GetGrayscale16PaletteClone(bitsPerPixel);
						else
							retIndexing = ImGearPalette.GetBinaryPaletteClone(bitsPerPixel);
						break;

					case ImGearPixelType.PALETTE:
						if (bitsPerPixel == 24)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								INGR_PARSER.INGR_IMG_INFO_FAILED_IMAGE_UNSUPPORTED,
								(int)pixelType,
								bitsPerPixel);
						}

						// For palette images the source's own 8-bit palette is fetched, and it
						// must be RGB with exactly the color count that GetTWAINPaletteSize gives
						// for bitsPerPixel.
						TW_PALETTE8 pal = new TW_PALETTE8();
						TWCC _TWCC = DSM_Entry(
							ref _AppId, ref _SourceId, TWDG.IMAGE, 
							TWDAT.PALETTE8, TWMSG.GET, ref pal);
						TWAINException(_TWCC, "DSM_Entry(MSG_GET)", 0, 0);
						if (pal.PaletteType != (short)TWPT.RGB)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								"Unsupported palette type are supplied with current pixel "+
								"flavor:  PaletteType = {0}  Required type = RGB (0)",
								(int)pal.PaletteType);
						}
						
						int indexesCount = ImGearPalette.GetTWAINPaletteSize(bitsPerPixel);
						if (indexesCount == 0)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								"Reurned palette type {0} is wrong for bpp {1}",
								(int)pal.PaletteType, bitsPerPixel);
						}
						if (pal.NumColors != indexesCount)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								"Wrong number of colors in palette are supplied with current " +
								"pixel flavor: Required  PaletteColors = {0}  "+
								"TWAIN lib supplied  PaletteColors = {1}",
								indexesCount, (int)pal.NumColors);
						}

						retIndexing = new ImGearRGBQuad[indexesCount];
						for (int i = 0; i < indexesCount; i++)
						{
							// Each entry is stored at the index its color carries, not in array
							// order.
							retIndexing[pal.Colors[i].Index].Red = pal.Colors[i].Channel1;
							retIndexing[pal.Colors[i].Index].Green = pal.Colors[i].Channel2;
							retIndexing[pal.Colors[i].Index].Blue = pal.Colors[i].Channel3;
						}
						break;

					case ImGearPixelType.RGB:
						if (bitsPerPixel != 24)
						{
							ImGearException.ThrowError(
								ImGearErrorCodes.COMMON_FAILURE,
								INGR_PARSER.INGR_IMG_INFO_FAILED_IMAGE_UNSUPPORTED,
								(int)pixelType,
								bitsPerPixel);
						}
						break;

					default:
						ImGearException.ThrowError(
							ImGearErrorCodes.COMMON_FAILURE,
							"Unsupported pixel type {0}",
							(int)pixelType);
						break;
				}
			}
			catch
			{
				retIndexing = ImGearPalette.GetBinaryPaletteClone(bitsPerPixel);
			}

			return retIndexing;
		}

		/// <summary>
		/// UnpackColorSpace
		/// </summary>
		/// <param name="pixelType"></param>
		/// <returns></returns>
		private ImGearColorSpace UnpackColorSpace(ImGearPixelType pixelType)
		{
			// Maps the TWAIN pixel type to a color space id; unknown types throw.
			ImGearColorSpace retColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.NONE);

			switch(pixelType)
			{
				case ImGearPixelType.BW:
					retColorSpace.Value = ImGearColorSpaceIDs.BITONAL1;
					break;

				case ImGearPixelType.GRAY:
					retColorSpace.Value = ImGearColorSpaceIDs.GRAY;
					break;

				case ImGearPixelType.RGB:
					retColorSpace.Value = ImGearColorSpaceIDs.SRGB;
					break;

				case ImGearPixelType.PALETTE:
					retColorSpace.Value = ImGearColorSpaceIDs.BITONAL1;
					break;

				case ImGearPixelType.CMY:
					retColorSpace.Value = ImGearColorSpaceIDs.CMY;
					break;

				case ImGearPixelType.CMYK:
					retColorSpace.Value = ImGearColorSpaceIDs.CMYK;
					break;

				case ImGearPixelType.YUV:
					retColorSpace.Value = ImGearColorSpaceIDs.YUV;
					break;

				case ImGearPixelType.CIEXYZ:
					retColorSpace.Value = ImGearColorSpaceIDs.CIEXYZ;
					break;

				default:
					ImGearException.ThrowError(
						ImGearErrorCodes.COMMON_FAILURE,
						"Unsupported pixel type {0}",
						(int)pixelType);
					break;
			}

			return retColorSpace;
		}

		/// <summary>
		/// UnpackResolution
		/// </summary>
		/// <param name="imgInfo"></param>
		private ImGearResolution UnpackResolution(TW_IMAGEINFO imgInfo)
		{
			// Each resolution becomes a fraction through UnpackFix32, and the current ICAP_UNITS
			// decides the unit.
			ImGearResolution resolution = new ImGearResolution();

			int num, denom;
			UnpackFix32(imgInfo.XResolution, out num, out denom);
			resolution.XNumerator = num;
			resolution.XDenominator = denom;
			UnpackFix32(imgInfo.YResolution, out num, out denom);
			resolution.YNumerator = num;
			resolution.YDenominator = denom;

			ImGearUnits unit = (ImGearUnits)(int)(long)GetCapabilityImpl(
				ImGearCapabilities.ICAP_UNITS);
			switch(unit)
			{
				case ImGearUnits.INCHES:
					resolution.Units = ImGearResolutionUnits.INCHES;
					break;
            
				case ImGearUnits.CENTIMETERS:
					resolution.Units = ImGearResolutionUnits.CENTIMETERS;
					break;
            
				// Picas, points and twips are reported as inches by multiplying both denominators
				// by 6, 72 or 1440; for example 300/1 in points becomes 300/72. Unit values not
				// listed leave Units at its initial value.
				case ImGearUnits.PICAS:
					resolution.XDenominator *= 6;
					resolution.YDenominator *= 6;
					resolution.Units = ImGearResolutionUnits.INCHES;
					break;

				case ImGearUnits.POINTS:
					resolution.XDenominator *= 72;
					resolution.YDenominator *= 72;
					resolution.Units = ImGearResolutionUnits.INCHES;
					break;

				case ImGearUnits.TWIPS:
					resolution.XDenominator *= 1440;
					resolution.YDenominator *= 1440;
					resolution.Units = ImGearResolutionUnits.INCHES;
					break;

				case ImGearUnits.PIXELS:
					resolution.Units = ImGearResolutionUnits.PIXELS;
					break;
			}

			return resolution;
		}

		/// <summary>
		/// UnpackFix32
		/// </summary>
		/// <param name="src"></param>
		/// <param name="num"></param>
		/// <param name="denom"></param>
		private void UnpackFix32(TW_FIX32 src, out int num, out int denom)
		{
			// A whole value gives whole/1; otherwise the 16.16 value becomes a numerator over
			// 65536, so Whole 1 with Frac 32768 gives 98304/65536, which is 1.5.
			if (src.Frac == 0)
			{
				num = src.Whole;
				denom = 1;
			}
			else
			{
				num = (src.Whole<<16) + src.Frac;
				denom = 65536;
			}
		}

		/// <summary>
		/// TWAINException
		/// </summary>
		/// <param name="_TWCC"></param>
		/// <param name="failed_operation"></param>
		/// <param name="value"></param>
		/// <param name="param"></param>
		private void TWAINException(TWCC _TWCC, string failed_operation, int value, int param)
		{
			// Success returns at once. Otherwise the source's status is read. With no condition
			// reported the failure is ignored; otherwise a failure naming the operation is thrown,
			// with the reason added when the condition code has a known message.
			if (_TWCC == TWCC.SUCCESS) return;

			bool haveAccompaningInfo;
			string errDescr = GetStatus(out haveAccompaningInfo);
			if (!haveAccompaningInfo) return;
			if (errDescr != null)
			{
				failed_operation += " because " + errDescr;
			}
			ImGearException.ThrowError(
				ImGearErrorCodes.COMMON_FAILURE,
				failed_operation, value, param);
		}

		/// <summary>
		/// GetStatus
		/// </summary>
		/// <returns></returns>
		private string GetStatus(out bool haveAccompaningInfo)
		{
			// haveAccompaningInfo starts true so that a failed status query still counts as having
			// information, letting TWAINException throw without a reason; only a condition code of
			// SUCCESS sets it false.
			haveAccompaningInfo = true;
			string retVal = null;

			TW_STATUS status = new TW_STATUS();
			TWCC _TWCC = DSM_Entry(
				ref _AppId, ref _SourceId, TWDG.CONTROL, 
				TWDAT.STATUS, TWMSG.GET, ref status);
			if (_TWCC == TWCC.SUCCESS)
			{
				switch((TWCC)status.ConditionCode)
				{
					case TWCC.SUCCESS:
						haveAccompaningInfo = false;
						break;
					default:
						retVal = ConditionCodeToString((TWRC)status.ConditionCode);
						break;
				}
			}
			return retVal;
		}

		/// <summary>
		/// ConditionCodeToString
		/// </summary>
		/// <param name="conditionCode"></param>
		/// <returns></returns>
		private string ConditionCodeToString(TWRC conditionCode)
		{
			// Known condition codes map to message texts; any other code returns null, and the
			// caller then leaves out the reason.
			string retMessage = null;

			switch(conditionCode)
			{
				case (TWRC.BUMMER):
					retMessage = ImGearAPIMessages.ERR_TWRC_BUMMER;
					break;

				case TWRC.LOWMEMORY:
					retMessage = ImGearAPIMessages.ERR_TWRC_LOWMEMORY;
					break;

				case TWRC.NODS:
					retMessage = ImGearAPIMessages.ERR_TWRC_NODS;
					break;

				case TWRC.MAXCONNECTIONS:
					retMessage = ImGearAPIMessages.ERR_TWRC_MAXCONNECTIONS;
					break;

				case TWRC.OPERATIONERROR:
					retMessage = ImGearAPIMessages.ERR_TWRC_OPERATIONERROR;
					break;

				case TWRC.BADCAP:
					retMessage = ImGearAPIMessages.ERR_TWRC_BADCAP;
					break;

				case TWRC.BADPROTOCOL:
					retMessage = ImGearAPIMessages.ERR_TWRC_BADPROTOCOL;
					break;

				case TWRC.BADVALUE:
					retMessage = ImGearAPIMessages.ERR_TWRC_BADVALUE;
					break;

				case TWRC.SEQERROR:
					retMessage = ImGearAPIMessages.ERR_TWRC_SEQERROR;
					break;

				case TWRC.BADDEST:
					retMessage = ImGearAPIMessages.ERR_TWRC_BADDEST;
					break;

				case TWRC.CAPUNSUPPORTED:
					retMessage = ImGearAPIMessages.ERR_TWRC_CAPUNSUPPORTED;
					break;

				case TWRC.CAPBADOPERATION:
					retMessage = ImGearAPIMessages.ERR_TWRC_CAPBADOPERATION;
					break;

				case TWRC.CAPSEQERROR:
					retMessage = ImGearAPIMessages.ERR_TWRC_CAPSEQERROR;
					break;

				case TWRC.DENIED:
					retMessage = ImGearAPIMessages.ERR_TWRC_DENIED;
					break;

				case TWRC.FILEEXISTS:
					retMessage = ImGearAPIMessages.ERR_TWRC_FILEEXISTS;
					break;

				case TWRC.FILENOTFOUND:
					retMessage = ImGearAPIMessages.ERR_TWRC_FILENOTFOUND;
					break;

				case TWRC.NOTEMPTY:
					retMessage = ImGearAPIMessages.ERR_TWRC_NOTEMPTY;
					break;

				case TWRC.PAPERJAM:
					retMessage = ImGearAPIMessages.ERR_TWRC_PAPERJAM;
					break;

				case TWRC.PAPERDOUBLEFEED:
					retMessage = ImGearAPIMessages.ERR_TWRC_PAPERDOUBLEFEED;
					break;

				case TWRC.FILEWRITEERROR:
					retMessage = ImGearAPIMessages.ERR_TWRC_FILEWRITEERROR;
					break;

				case TWRC.CHECKDEVICEONLINE:
					retMessage = ImGearAPIMessages.ERR_TWRC_CHECKDEVICEONLINE;
					break;
			}
			return retMessage;
		}

		#endregion

		#region Events

		/// <summary>
		/// BeforePage
		/// </summary>
		public event ImGearTWAINBeforePageEventHandler BeforePage;

		/// <summary>
		/// AfterPage
		/// </summary>
		public event ImGearTWAINAfterPageEventHandler AfterPage;

		#endregion
	}
}
