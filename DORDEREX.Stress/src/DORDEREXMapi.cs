/*
 * Wraps Simple MAPI calls in MAPI32.DLL to open a mail dialog with at most one file attached. The
 * intended order is Logon with a parent window handle, then set AttachFileName, then SendMail,
 * then Logoff. These calls share the session handle held in m_Session. SendMail copies one
 * MapiFileDesc into unmanaged memory when the file exists, builds a MapiMessage with no subject,
 * body or recipients, and passes MAPI_DIALOG so the user can complete the message. Any failure
 * code is turned into text and written to trace output, and the method returns only whether the
 * call succeeded.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for DORDEREXMapi.
	/// </summary>
	internal class DORDEREXMapi
	{
		public const uint MAPI_LOGON_UI		= 0x00000001;
		/// <summary>
		/// SendMail passes this flag so that MAPI shows a dialog instead of sending silently.
		/// </summary>
		public const uint MAPI_DIALOG      =  0x00000008;    // Display a user dialog

		///MAPI Error return codes
		public const uint MAPI_SUCCESS_SUCCESS = 0;
		/// <summary>
		/// Several names share one value: USER_ABORT and E_USER_ABORT are both 1, LOGON and LOGIN
		/// failure are both 3, and AMBIGUOUS_RECIPIENT and AMBIG_RECIP are both 21.
		/// </summary>
		public const uint MAPI_USER_ABORT = 1;
		public const uint MAPI_E_USER_ABORT = 1;
		public const uint MAPI_E_FAILURE = 2;
		public const uint MAPI_E_LOGON_FAILURE = 3;
		public const uint MAPI_E_LOGIN_FAILURE = 3;
		public const uint MAPI_E_DISK_FULL = 4;
		public const uint MAPI_E_INSUFFICIENT_MEMORY = 5;
		public const uint MAPI_E_ACCESS_DENIED = 6;
		public const uint MAPI_E_TOO_MANY_SESSIONS = 8;
		public const uint MAPI_E_TOO_MANY_FILES = 9;
		public const uint MAPI_E_TOO_MANY_RECIPIENTS = 10;
		public const uint MAPI_E_ATTACHMENT_NOT_FOUND = 11;
		public const uint MAPI_E_ATTACHMENT_OPEN_FAILURE = 12;
		public const uint MAPI_E_ATTACHMENT_WRITE_FAILURE = 13;
		public const uint MAPI_E_UNKNOWN_RECIPIENT = 14;
		public const uint MAPI_E_BAD_RECIPTYPE = 15;
		public const uint MAPI_E_NO_MESSAGES = 16;
		public const uint MAPI_E_INVALID_MESSAGE = 17;
		public const uint MAPI_E_TEXT_TOO_LARGE = 18;
		public const uint MAPI_E_INVALID_SESSION = 19;
		public const uint MAPI_E_TYPE_NOT_SUPPORTED = 20;
		public const uint MAPI_E_AMBIGUOUS_RECIPIENT = 21;
		public const uint MAPI_E_AMBIG_RECIP = 21;
		public const uint MAPI_E_MESSAGE_IN_USE = 22;
		public const uint MAPI_E_NETWORK_FAILURE = 23;
		public const uint MAPI_E_INVALID_EDITFIELDS = 24;
		public const uint MAPI_E_INVALID_RECIPS = 25;
		public const uint MAPI_E_NOT_SUPPORTED = 26;
		
		[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
			public class MapiFileTagExt 
		{
			public UInt32 ulReserved;       //0
			public UInt32 cbTag;
			public IntPtr lpTag = IntPtr.Zero;
			public UInt32 cbEncoding;       //0
			public IntPtr lpEncoding = IntPtr.Zero;
		}
		
		/// <summary>
		/// Because these are declared as classes with sequential layout, instances are marshaled as
		/// pointers to native structures. Field order must therefore match the native layout, and
		/// string fields are marshaled as ANSI character pointers.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
			public class MapiMessage 
		{
			public UInt32 ulReserved;       //0
			public string lpszSubject = String.Empty;
			public string lpszNoteText = String.Empty;
			public string lpszMessageType;
			/// <summary>
			/// This default is replaced with null by SendMail before the message is sent.
			/// </summary>
			public string lpszDateReceived = DateTime.Now.ToString("yyyy/MM/dd hh:mm");
			public string lpszConversationID = String.Empty;
			public UInt32 flFlags;
			public IntPtr lpOriginator = IntPtr.Zero;
			public UInt32 nRecipCount;
			public IntPtr lpRecips = IntPtr.Zero;
			public UInt32 nFileCount;
			public IntPtr lpFiles = IntPtr.Zero;
		}
		
		[ StructLayout(LayoutKind.Sequential, CharSet=CharSet.Ansi)]
			public class MapiFileDesc 
		{
			public UInt32 ulReserved;
			public UInt32 flFlags;
			/// <summary>
			/// The default has all bits set, and SendMail sets the same value again explicitly.
			/// </summary>
			public UInt32 nPosition = 0xFFFFFFFF;
			public string lpszPathName = String.Empty;
			public string lpszFileName = String.Empty;
			public IntPtr lpFileType = IntPtr.Zero;
		}
		
		/// <SUMMARY>
		/// API to login to MAPI and get the session handle
		/// </SUMMARY>
		[ DllImport("MAPI32.DLL", CharSet = CharSet.Ansi) ]
			public static extern uint MAPILogon(
			IntPtr ulUIParam,
			string lpszProfileName,
			string lpszPassword,
			uint flFlags,
			uint ulReserved,
			ref IntPtr lplhSession);
		
		/// <SUMMARY>
		/// API to logout from MAPI
		/// </SUMMARY>
		[ DllImport("MAPI32.DLL", CharSet=CharSet.Ansi)] 
		public static extern uint MAPILogoff(
			IntPtr lhSession, 
			IntPtr ulUIParam,
			uint flFlags, 
			uint ulReserved);
		
		/// <SUMMARY>
		/// API to send a mail
		/// </SUMMARY>
		[DllImport("MAPI32.DLL" , CharSet=CharSet.Ansi)] 
		public static extern uint MAPISendMail(
			IntPtr lhSession, 
			IntPtr ulUIParam,
			MapiMessage lpMessage, 
			uint flFlags, 
			uint ulReserved);
		
		/// <summary>
		/// API to send documents
		/// </summary>
		[DllImport("MAPI32.DLL" , CharSet=CharSet.Ansi)] 
		public static extern uint MAPISendDocuments( 
			IntPtr ulUIParam, 
			string lpszDelimChar, 
			string lpszFullPaths, 
			string lpszFileNames, 
			uint ulReserved);

		/// <summary>
		/// The session handle is filled in by MAPILogon and reset to zero by Logoff. Zero means no
		/// session is open.
		/// </summary>
		IntPtr m_Session = IntPtr.Zero;
		/// <summary>
		/// Logon saves the parent window here so that Logoff can pass the same window.
		/// </summary>
		IntPtr m_ParentWndHandle = IntPtr.Zero;
		/// <summary>
		/// This field is null until AttachFileName is set. A null value passes the string.Empty
		/// test in SendMail, but File.Exists returns false for null, so no file is attached.
		/// </summary>
		string m_strAttachFileName;
		
		public bool Logon (IntPtr handle)
		{
			//Attempt to logon to MAPI. If it fails, return false
			m_ParentWndHandle = handle;
			// MAPI_LOGON_UI allows MAPI to show a logon dialog, and the profile and password are
			// passed as null. Convert.ToUInt32 on a value that is already a uint leaves it
			// unchanged.
			uint ret = MAPILogon(handle, null, null,
				(Convert.ToUInt32(MAPI_LOGON_UI)), 0, ref m_Session);
			// Any nonzero MAPI code returns false.
			if (ret != MAPI_SUCCESS_SUCCESS)
				return false;
			else 
				return true;
		}
		
		public bool SendMail ( )
		{
			//Create a file descriptor to hold attachment file info
			MapiFileDesc docAttach = new MapiFileDesc();
			docAttach.ulReserved = 0;
			docAttach.flFlags    = 0;
			docAttach.nPosition  = 0xFFFFFFFF;
			docAttach.lpFileType = IntPtr.Zero;

			IntPtr ptrToDocAttach = IntPtr.Zero;
			uint numFileAttach = 0;
			int attachFileSize;
			
			//Check if to attach files and the file passed in exists. 
			//If so, initialize the file descriptor struct and get the count of attachments
			//for use in initializing the MAPIMsg structure
			if ( (m_strAttachFileName != string.Empty) && (System.IO.File.Exists(m_strAttachFileName)) )
			{
				docAttach.lpszPathName = AttachFileName;
				docAttach.lpszFileName = System.IO.Path.GetFileName(AttachFileName);
				// An unmanaged block the size of one MapiFileDesc is allocated, and the structure,
				// including ANSI copies of its strings, is copied into it. The false argument is
				// correct because the new block holds no old data to free.
				attachFileSize = Marshal.SizeOf(typeof(MapiFileDesc));
				ptrToDocAttach = Marshal.AllocHGlobal(attachFileSize);

				Marshal.StructureToPtr(docAttach, ptrToDocAttach, false);

				numFileAttach = 1;
			}
			else
			{
				// With no attachment, lpFiles stays IntPtr.Zero and nFileCount is 0.
				docAttach.lpszPathName  = null;
				docAttach.lpszFileName  = null;
				numFileAttach = 0;
			}

			//Intialize MAPI Message Struct
			MapiMessage MsgStruc = new MapiMessage();
			MsgStruc.ulReserved = 0;
			// All text fields are nulled, so the dialog opens blank apart from any attachment.
			MsgStruc.lpszSubject  = null;
			MsgStruc.lpszNoteText = null;
			MsgStruc.lpszMessageType = null;;
			MsgStruc.lpszDateReceived = null;
			MsgStruc.lpszConversationID = null;
			MsgStruc.flFlags = 0;
			MsgStruc.lpOriginator = IntPtr.Zero;
			MsgStruc.nRecipCount = 0;
			MsgStruc.lpRecips = IntPtr.Zero;
			MsgStruc.nFileCount = numFileAttach;
			MsgStruc.lpFiles = ptrToDocAttach;

			// IntPtr.Zero is passed as the parent window, not the handle saved by Logon.
			uint ret = MAPISendMail(m_Session , IntPtr.Zero , MsgStruc , (MAPI_DIALOG),0);
			if (numFileAttach > 0)
			{
				// DestroyStructure frees the unmanaged string copies made by StructureToPtr. It
				// must run while the block still exists, which is why it comes before FreeHGlobal.
				Marshal.DestroyStructure(ptrToDocAttach, typeof(MapiFileDesc));
				Marshal.FreeHGlobal(ptrToDocAttach);
			}
			string message = string.Empty;
			if (ret != MAPI_SUCCESS_SUCCESS)
			{
				// Each code appears under only one of its duplicate names, because two case labels
				// with the same value would not compile. Codes without a case, such as 4 or 19,
				// fall through to the default.
				switch (ret)
				{
					case MAPI_E_AMBIG_RECIP :
						message = ("Send mail: MAPI_E_AMBIGUOUS_RECIPIENT" + "\n");
						break;
					case MAPI_E_ATTACHMENT_NOT_FOUND :
						message = "Send mail: MAPI_E_ATTACHMENT_NOT_FOUND" + "\n";
						break;
					case MAPI_E_ATTACHMENT_OPEN_FAILURE :
						message = "Send mail: MAPI_E_ATTACHMENT_OPEN_FAILURE" + "\n";
						break;
					case MAPI_E_BAD_RECIPTYPE :
						message = "Send mail: MAPI_E_BAD_RECIPTYPE" + "\n";
						break;
					case MAPI_E_FAILURE :
						message = "Send mail: MAPI_E_FAILURE" + "\n";
						break;
					case MAPI_E_INSUFFICIENT_MEMORY :
						message = "Send mail: MAPI_E_INSUFFICIENT_MEMORY" + "\n";
						break;
					case MAPI_E_INVALID_RECIPS :
						message = "Send mail: MAPI_E_INVALID_RECIPS" + "\n";
						break;
					case MAPI_E_LOGIN_FAILURE :
						message = "Send mail: MAPI_E_LOGIN_FAILURE" + "\n";
						break;
					case MAPI_E_TEXT_TOO_LARGE :
						message = "Send mail: MAPI_E_TEXT_TOO_LARGE" + "\n";
						break;
					case MAPI_E_TOO_MANY_FILES :
						message = "Send mail: MAPI_E_TOO_MANY_FILES" + "\n";
						break;
					case MAPI_E_TOO_MANY_RECIPIENTS :
						message = "Send mail: MAPI_E_TOO_MANY_RECIPIENTS" + "\n";
						break;
					case MAPI_E_UNKNOWN_RECIPIENT :
						message = "Send mail: MAPI_E_UNKNOWN_RECIPIENT" + "\n";
						break;
					case MAPI_E_USER_ABORT :
						message = "Send mail: MAPI_E_USER_ABORT" + "\n";
						break;
					default :
						message = "Send mail: Unknown error" + "\n";
						break;
				}

				System.Diagnostics.Trace.WriteLine(message);
			}
			return (ret == MAPI_SUCCESS_SUCCESS);
		}
		
		public void Logoff ()
		{
			if (m_Session != IntPtr.Zero)
			{
				// The return code of MAPILogoff is ignored. Clearing the handle makes a second
				// call to Logoff do nothing.
				MAPILogoff(m_Session , m_ParentWndHandle , 0 , 0 );
				m_Session = IntPtr.Zero;
			}
		}
		
		public string AttachFileName
		{
			set{m_strAttachFileName = value;}
			get{return m_strAttachFileName;}

		}
	}
}
