/*
 * Declares the managed class for a COM contextor object. Every method and property accessor is an
 * extern stub that the runtime forwards to the COM class with this Guid, so none of the contextor
 * logic runs in managed code. The interfaces it implements group its calls: running, suspending
 * and resuming; privilege lookup; starting and ending a context change; context-participant calls;
 * and response-context-change handling. ComSourceInterfaces lists two event interfaces, so the
 * class implements both _IContextChangesSink_Event and IContextChangesSink_Event. The
 * event-provider classes in this document implement the same two interfaces over connection
 * points.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace VERGENCECONTEXTORLib
{
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("D5C9CC98-5FDB-11D3-8727-0060B0B5E137")]
	[ComSourceInterfaces("VERGENCECONTEXTORLib._IContextChangesSink\0VERGENCECONTEXTORLib.IContextChangesSink\0\0")]
	public partial class ContextorClass : IContextor, Contextor, _IContextChangesSink_Event, IContextParticipant, IResponseContextChange, IResponseDialogAccessor, IContextChangesSink_Event
	{
		/// <summary>
		/// Omitted arguments take the declared defaults: an empty passcode, survey set to true and
		/// an initial notification filter of "*".
		/// </summary>
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Run([In] [MarshalAs(UnmanagedType.BStr)] string applicationLabel, [Optional] [DefaultParameterValue("")] [MarshalAs(UnmanagedType.BStr)] [In] string passcode, [Optional] [DefaultParameterValue(true)] [In] bool survey, [Optional] [MarshalAs(UnmanagedType.BStr)] [In] [DefaultParameterValue("*")] string initialNotificationFilter);

		[DispId(2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Suspend();

		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Resume();

		/// <summary>
		/// The COM return is an integer, and ComAliasName ties it to AccessPrivilege. Because that
		/// enum starts counting at 1, ApNone is 1, ApGet is 2 and ApSet is 3.
		/// </summary>
		[return: ComAliasName("VERGENCECONTEXTORLib.AccessPrivilege")]
		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual AccessPrivilege GetPrivilege([In] [MarshalAs(UnmanagedType.BStr)] string subj);

		[DispId(7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void StartContextChange();

		/// <summary>
		/// EndContextChange takes a commit flag and the items as a ContextItemCollection, and
		/// returns the UserResponse value from the COM side.
		/// </summary>
		[return: ComAliasName("VERGENCECONTEXTORLib.UserResponse")]
		[DispId(8)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual UserResponse EndContextChange([In] bool commit, [In] [MarshalAs(UnmanagedType.Interface)] ContextItemCollection aContextItemCollection);

		[DispId(9)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void SetSurveyResponse([In] [MarshalAs(UnmanagedType.BStr)] string reason);

		/// <summary>
		/// None of the members from here on carry a DispId. reason is passed in and out as a BSTR,
		/// so the COM side can replace the caller's string as well as return a string of its own.
		/// </summary>
		[return: MarshalAs(UnmanagedType.BStr)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual string ContextChangesPending([In] int contextCoupon, [MarshalAs(UnmanagedType.BStr)] [Out] [In] ref string reason);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void ContextChangesAccepted([In] int contextCoupon);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void ContextChangesCanceled([In] int contextCoupon);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void CommonContextTerminated();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Ping();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void StartResponseContextChange();

		/// <summary>
		/// noContinue is also passed in and out. The result comes back as a VARIANT, so the COM
		/// side decides its runtime type.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Struct)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual object EndResponseContextChange([In] bool commit, [In] [MarshalAs(UnmanagedType.Interface)] ContextItemCollection aContextItemCollection, [Out] [In] ref bool noContinue);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void CommitContextChange();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void CancelContextChange();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Reset();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Set([In] [MarshalAs(UnmanagedType.Interface)] ResponseDialog aResponseDialog);

		/// <summary>
		/// The properties are extern as well. Name, State and CurrentContext have only getters,
		/// while NotificationFilter can also be set.
		/// </summary>
		public extern virtual string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		public extern virtual string NotificationFilter { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }

		public extern virtual ContextorState State { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

		public extern virtual ContextItemCollection CurrentContext { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
	}
}
