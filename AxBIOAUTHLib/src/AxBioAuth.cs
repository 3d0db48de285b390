/*
 * Wraps a COM control in a Windows Forms AxHost so that forms can set its colour and flag
 * properties, call its integer-returning methods and subscribe to its two events. AxHost first
 * calls AttachInterfaces, which stores the control's interface in ocx. Every property and method
 * then forwards to ocx, and each throws InvalidActiveXStateException while ocx is null. CreateSink
 * hands a multicaster to the control's connection point, so each callback the control fires comes
 * back through the multicaster, is packed into an argument object and is raised on the AxBioAuth
 * instance, until DetachSink closes that connection through the stored cookie.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace AxBIOAUTHLib
{
	// 
	// Outgoing interface (dispinterface) _DBioAuthEvents
	//

	public delegate void _DBioAuthEvents_OnUserEnrolledEventHandler(object sender, _DBioAuthEvents_OnUserEnrolledEvent e);

	public delegate void _DBioAuthEvents_OnUserAuthenticatedEventHandler(object sender, _DBioAuthEvents_OnUserAuthenticatedEvent e);


	/// <summary>
	/// Argument object for the enrolment callback; it holds the four values the control passed,
	/// unchanged, in public fields.
	/// </summary>
	public class _DBioAuthEvents_OnUserEnrolledEvent
	{
		public string szUserId;
		public string szGUID;
		public int lEnrolledFingers;
		public int lResult;

		public _DBioAuthEvents_OnUserEnrolledEvent(string szUserId, string szGUID, int lEnrolledFingers, int lResult)
		{
			this.szUserId = szUserId;
			this.szGUID = szGUID;
			this.lEnrolledFingers = lEnrolledFingers;
			this.lResult = lResult;
		}
	}

	/// <summary>
	/// Argument object for the authentication callback, built the same way as the enrolment one but
	/// carrying lFinger where that one carries lEnrolledFingers.
	/// </summary>
	public class _DBioAuthEvents_OnUserAuthenticatedEvent
	{
		public string szUserId;
		public string szGUID;
		public int lFinger;
		public int lResult;

		public _DBioAuthEvents_OnUserAuthenticatedEvent(string szUserId, string szGUID, int lFinger, int lResult)
		{
			this.szUserId = szUserId;
			this.szGUID = szGUID;
			this.lFinger = lFinger;
			this.lResult = lResult;
		}
	}

	/// <summary>
	/// ClassInterfaceType.None means COM sees this class only through the event interface it
	/// implements, which is the interface CreateSink connects it under.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public class AxBioAuthEventMulticaster : BIOAUTHLib._DBioAuthEvents
	{

		/// <summary>
		/// The wrapper whose events are raised; it is set once in the constructor and never
		/// replaced.
		/// </summary>
		private AxBioAuth parent;

		public AxBioAuthEventMulticaster(AxBioAuth parent)
		{
			this.parent = parent;
		}

		
		/// <summary>
		/// Called by the control through the connection point; the arguments are copied into an
		/// event object and passed on to the parent.
		/// </summary>
		public virtual void OnUserEnrolled(String szUserId, String szGUID, int lEnrolledFingers, int lResult)
		{
			_DBioAuthEvents_OnUserEnrolledEvent e = new _DBioAuthEvents_OnUserEnrolledEvent(szUserId, szGUID, lEnrolledFingers, lResult);
			// The parent is passed as sender, so handlers receive the AxBioAuth control rather
			// than this multicaster.
			parent.RaiseOnOnUserEnrolled(parent, e);
		}

		/// <summary>
		/// Same relay as OnUserEnrolled, for the authentication callback.
		/// </summary>
		public virtual void OnUserAuthenticated(String szUserId, String szGUID, int lFinger, int lResult)
		{
			_DBioAuthEvents_OnUserAuthenticatedEvent e = new _DBioAuthEvents_OnUserAuthenticatedEvent(szUserId, szGUID, lFinger, lResult);
			parent.RaiseOnOnUserAuthenticated(parent, e);
		}
	}

	/// <summary>
	/// OnUserEnrolled is the designer's default event, and the class id is the one AxHost uses to
	/// create the COM control.
	/// </summary>
	[DefaultEvent("OnUserEnrolled")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{cc3ed0de-1e77-4c47-8343-193ef28bf270}")]
    [System.ComponentModel.DesignTimeVisible(true)]
    public class AxBioAuth : System.Windows.Forms.AxHost
    {
		
		/// <summary>
		/// Typed interface on the hosted control; it is null until AttachInterfaces succeeds, and
		/// every member below checks it first.
		/// </summary>
		private BIOAUTHLib._DBioAuth ocx = null;
		private AxBioAuthEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Handle for the connection made in CreateSink; DetachSink uses it to disconnect.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie;
		
		
		/// <summary>
		/// Passes the same class id as the ClsidAttribute to AxHost, which creates the control from
		/// it.
		/// </summary>
		public AxBioAuth() : base("cc3ed0de-1e77-4c47-8343-193ef28bf270")
		{
			// Registers AboutBox with AxHost so that the host's about-box request reaches the
			// control.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}
		
		/// <summary>
		/// Hidden keeps the designer from writing this property into generated code, where reading
		/// it before ocx exists would throw.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(1)]
		public virtual int lLoadedFlag
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("lLoadedFlag", AxHost.ActiveXInvokeKind.PropertyGet);
				return ocx.lLoadedFlag;
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("lLoadedFlag", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.lLoadedFlag = value;
			}
		}
		
		/// <summary>
		/// Colour properties cross COM as a 32-bit OLE colour; the getter converts it to a Color
		/// and the setter converts back. For example, an OLE value of 0x000000FF has red in its low
		/// byte and comes back as a Color with R = 255.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(17)]
		[ComAliasName("System.UInt32")]
		public virtual Color BackgroundColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("BackgroundColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return AxHost.GetColorFromOleColor(ocx.BackgroundColor);
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("BackgroundColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.BackgroundColor = AxHost.GetOleColorFromColor(value);
			}
		}

		/// <summary>
		/// Same OLE colour conversion and null check as BackgroundColor.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(18)]
		[ComAliasName("System.UInt32")]
		public virtual Color TextColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TextColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return AxHost.GetColorFromOleColor(ocx.TextColor);
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TextColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TextColor = AxHost.GetOleColorFromColor(value);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(19)]
		[ComAliasName("System.UInt32")]
		public virtual Color TextBgColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TextBgColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return AxHost.GetColorFromOleColor(ocx.TextBgColor);
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("TextBgColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.TextBgColor = AxHost.GetOleColorFromColor(value);
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(20)]
		[ComAliasName("System.UInt32")]
	    public virtual Color FingerColor
		{
			get
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FingerColor", AxHost.ActiveXInvokeKind.PropertyGet);
				return AxHost.GetColorFromOleColor(ocx.FingerColor);
			}
			set
			{
				if (ocx == null)
					throw new AxHost.InvalidActiveXStateException("FingerColor", AxHost.ActiveXInvokeKind.PropertySet);
				ocx.FingerColor = AxHost.GetOleColorFromColor(value);
			}
		}
		
		
		
		/// <summary>
		/// Raised only when the control calls back through the multicaster; with no subscriber, the
		/// callback is dropped.
		/// </summary>
		public event _DBioAuthEvents_OnUserEnrolledEventHandler OnUserEnrolled;
	    public event _DBioAuthEvents_OnUserAuthenticatedEventHandler OnUserAuthenticated;
	    
		/// <summary>
		/// Each method below follows one pattern: throw if ocx is null, otherwise call the
		/// same-named method on the control and return its integer result unchanged, since the
		/// wrapper does not interpret that value.
		/// </summary>
		public virtual int Disconnect()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Disconnect", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.Disconnect();
			return _ret_val;
		}

		public virtual int Connect()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Connect", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.Connect();
			return _ret_val;
		}

		/// <summary>
		/// szGUID is passed by ref, so whatever the control writes to it is visible in the caller's
		/// variable after the call.
		/// </summary>
		public virtual int EnrollUser(String szUsername, String szUserId, ref String szGUID)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("EnrollUser", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.EnrollUser(szUsername, szUserId, ref szGUID);
			return _ret_val;
		}

		public virtual int RemoveEnrollment(String szUserId, String szGUID)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("RemoveEnrollment", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.RemoveEnrollment(szUserId, szGUID);
			return _ret_val;
		}

		public virtual int IsEnrolled(String szUserId, String szGUID)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IsEnrolled", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.IsEnrolled(szUserId, szGUID);
			return _ret_val;
		}

		/// <summary>
		/// Both arguments are by ref; the caller reads the values the control leaves in them after
		/// the call.
		/// </summary>
		public virtual int AuthenticateAgainstAllUsers(ref String szUserId, ref String szGUID)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AuthenticateAgainstAllUsers", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.AuthenticateAgainstAllUsers(ref szUserId, ref szGUID);
			return _ret_val;
		}

		/// <summary>
		/// Passes iVisual through as a short, while THDauthenticateUser takes its visual argument
		/// as an int.
		/// </summary>
		public virtual int AuthenticateUser(String szUsername, String szUserId, ref String szGUID, short iVisual)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AuthenticateUser", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.AuthenticateUser(szUsername, szUserId, ref szGUID, iVisual);
			return _ret_val;
		}

		/// <summary>
		/// Unlike AuthenticateAgainstAllUsers, this returns nothing but the integer; no ref
		/// argument carries values back.
		/// </summary>
		public virtual int THDauthenticateAgainstAllUsers()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("THDauthenticateAgainstAllUsers", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.THDauthenticateAgainstAllUsers();
			return _ret_val;
		}

		public virtual int THDauthenticateUser(String szUsername, String szUserId, int lVisual)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("THDauthenticateUser", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.THDauthenticateUser(szUsername, szUserId, lVisual);
			return _ret_val;
		}

		public virtual int THDenrollUser(String szUsername, String szUserId)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("THDenrollUser", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.THDenrollUser(szUsername, szUserId);
			return _ret_val;
		}

		public virtual int Unload()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Unload", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.Unload();
			return _ret_val;
		}

		public virtual int GetEnrollmentCount()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetEnrollmentCount", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.GetEnrollmentCount();
			return _ret_val;
		}

		public virtual int GetAuthMode(String szGroupId)
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("GetAuthMode", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.GetAuthMode(szGroupId);
			return _ret_val;
		}

		public virtual int IsBioAuthEnabled()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("IsBioAuthEnabled", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.IsBioAuthEnabled();
			return _ret_val;
		}

		public virtual int Initialize()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("Initialize", AxHost.ActiveXInvokeKind.MethodInvoke);
			int _ret_val = ocx.Initialize();
			return _ret_val;
		}
		
		/// <summary>
		/// Also the target of the delegate registered in the constructor; unlike the other
		/// forwarders, it returns no value.
		/// </summary>
		public virtual void AboutBox()
		{
			if (ocx == null)
				throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
			ocx.AboutBox();
		}
		

		/// <summary>
		/// Reads ocx, so it relies on AttachInterfaces having run first; if building the
		/// multicaster or connecting it throws, the exception is caught and no callbacks reach the
		/// handlers, because nothing is connected.
		/// </summary>
		protected override void CreateSink()
		{
			// Create a new instance of our event multicaster.
			try
			{
				eventMulticaster = new AxBioAuthEventMulticaster(this);
				// Wire up the event handler.
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(BIOAUTHLib._DBioAuthEvents));
			}
			catch (Exception)
			{
			}
		}
		
		
		/// <summary>
		/// Undoes the connection made in CreateSink; any exception from the call, including one
		/// from a cookie that was never set, is caught here.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				cookie.Disconnect();
			}
			catch (Exception)
			{
			}
		}
		
		
		protected override void AttachInterfaces()
		{
			try
			{
				// GetOcx returns the control's object; if that object does not support _DBioAuth
				// the cast fails, and ocx then stays null.
				ocx = (BIOAUTHLib._DBioAuth) GetOcx();
			}
			catch (Exception)
			{
			}
		}
		
		
		/// <summary>
		/// Invoked by the multicaster; it checks for subscribers first, since calling a null
		/// delegate would throw.
		/// </summary>
		internal void RaiseOnOnUserEnrolled(object sender, _DBioAuthEvents_OnUserEnrolledEvent e)
		{
			if (OnUserEnrolled != null)
				OnUserEnrolled(sender, e);
		}

        
        /// <summary>
        /// Same check-then-invoke as RaiseOnOnUserEnrolled, for the authentication event.
        /// </summary>
        internal void RaiseOnOnUserAuthenticated(object sender, _DBioAuthEvents_OnUserAuthenticatedEvent e)
		{
			if (OnUserAuthenticated != null)
				OnUserAuthenticated(sender, e);
	    }
    }
}
