/*
 * Declares the .NET side of a COM type library for joining and changing a shared context. It holds
 * enums for states, user responses and access levels, the interfaces the COM objects expose or
 * call back on, and three creatable classes whose members are all extern calls forwarded to COM.
 * Context data travels as ContextItem objects in a ContextItemCollection, which is handed to
 * EndContextChange or EndResponseContextChange and read back through CurrentContext. Change
 * notices reach .NET through the two sink interfaces, and participant callbacks go through
 * IContextParticipant. Nothing here keeps .NET-side state, so member order, DispIds and marshaling
 * attributes must match the COM library exactly.
 */
namespace VERGENCECONTEXTORLib {
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The three __MIDL enums carry the same numbers as ContextorState and UserResponse but are
    /// separate types, so moving a value between them needs an explicit cast; for example, casting
    /// the second one's CsSuspended (3) to ContextorState gives ContextorState.CsSuspended.
    /// </summary>
    public enum __MIDL___MIDL_itf_VergenceContextor_0000_0001 {
        
        /// <summary>
        /// Numbering starts at 1, so a default-initialized value of any enum in this file is 0,
        /// which matches no named member.
        /// </summary>
        ApNone = 1,
        
        ApGet = 2,
        
        ApSet = 3,
    }

    public enum __MIDL___MIDL_itf_VergenceContextor_0000_0002 {
        
        CsNotRunning = 1,
        
        CsParticipating = 2,
        
        CsSuspended = 3,
    }

    public enum __MIDL___MIDL_itf_VergenceContextor_0000_0003 {
        
        UrCommit = 1,
        
        UrCancel = 2,
        
        UrBreak = 3,
    }

    /// <summary>
    /// The alias members share values with the Cs names, so a switch can hold only one case label
    /// per value (a second is a compile error), and ToString on such a value returns one of its
    /// names without a guarantee of which. A test such as state == ContextorState.eactive behaves
    /// exactly like one against CsParticipating.
    /// </summary>
    [GuidAttribute("B56BDBC6-5C01-11D3-8727-0060B0B5E137")]
    public enum ContextorState {
        
        CsNotRunning = 1,
        
        CsParticipating = 2,
        
        CsSuspended = 3,

        /// <summary>
        /// The names another version of the library gives the same states (GalraNo.Ccow uses them).
        /// </summary>
        ebroken = CsNotRunning,

        eactive = CsParticipating,

        csParticipating = CsParticipating,

        esuspended = CsSuspended,
    }

    /// <summary>
    /// The same alias rules hold here: ContextCommit equals UrCommit (1), so code written against
    /// either set of names compiles and compares alike, including results of EndContextChange and
    /// ProcessSurveyResults.
    /// </summary>
    [GuidAttribute("D2579684-7831-11D3-872D-0060B0B5E137")]
    public enum UserResponse {
        
        UrCommit = 1,
        
        UrCancel = 2,
        
        UrBreak = 3,

        /// <summary>
        /// The names another version of the library gives the same responses (GalraNo.Ccow uses them).
        /// </summary>
        ContextCommit = UrCommit,

        ContextCancel = UrCancel,

        ContextBreak = UrBreak,
    }
    
    /// <summary>
    /// FHidden keeps this interface out of type-library browsers; ContextorControlClass implements
    /// it, which is where its Reset and Set calls land.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("86592071-F3BA-11D3-8181-005004A0F801")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden)]
    public interface IResponseDialogAccessor {
        
        [DispId(1)]
        void Reset();
        
        [DispId(2)]
        void Set([MarshalAs(UnmanagedType.Interface)] [In()] ResponseDialog aResponseDialog);
    }

    /// <summary>
    /// InterfaceIsDual means COM reaches these members both by vtable slot, taken from declaration
    /// order, and by DispId; inserting or reordering members shifts the slots and sends early-bound
    /// calls to the wrong native method.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("8D879F5D-5FE6-11D3-8727-0060B0B5E137")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IContextor {
        
        /// <summary>
        /// C# copies optional defaults into each call site from the declared type, so Run("Lab")
        /// sends passcode "", survey true and initialNotificationFilter "*".
        /// ContextorControlClass.Run declares its own copy of these defaults, and the two must
        /// change together for callers through either type to behave alike.
        /// </summary>
        [DispId(1)]
        void Run([MarshalAs(UnmanagedType.BStr)] [In()] string applicationLabel, [MarshalAs(UnmanagedType.BStr)] [In()] string passcode = "", [In()] bool survey = true, [MarshalAs(UnmanagedType.BStr)] [In()] string initialNotificationFilter = "*");

        [DispId(2)]
        void Suspend();
        
        [DispId(3)]
        void Resume();
        
        /// <summary>
        /// DispIds 4 and 6 are skipped; late-bound callers resolve by id rather than position, so
        /// the gaps must stay as they are.
        /// </summary>
        [DispId(5)]
        [return: ComAliasName("VERGENCECONTEXTORLib.AccessPrivilege")]
        AccessPrivilege GetPrivilege([MarshalAs(UnmanagedType.BStr)] [In()] string subj);
        
        [DispId(7)]
        void StartContextChange();
        
        [DispId(8)]
        [return: ComAliasName("VERGENCECONTEXTORLib.UserResponse")]
        UserResponse EndContextChange([In()] bool commit, [MarshalAs(UnmanagedType.Interface)] [In()] ContextItemCollection aContextItemCollection);
        
        [DispId(9)]
        void SetSurveyResponse([MarshalAs(UnmanagedType.BStr)] [In()] string reason);

        /// <summary>
        /// The properties the library's callers read and set (GalraNo.Ccow): the joined name, the
        /// subjects the application is told about, its state and the context as it now stands.
        /// They follow the methods, so the slots above keep their order.
        /// </summary>
        string Name { [return: MarshalAs(UnmanagedType.BStr)] get; }

        string NotificationFilter { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// .NET does not range-check enums, so a value the COM object returns outside 1 to 3 still
        /// arrives as a ContextorState without error.
        /// </summary>
        ContextorState State { get; }

        ContextItemCollection CurrentContext { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Pending receives the collection only as an IDispatch object, so a handler must cast it to
    /// the collection type first; a cast on a COM object queries the interface and throws
    /// InvalidCastException if the object lacks it.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("0B437E31-620E-11D3-84B6-0000861FDD4F")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IContextChangesSink {
        
        [DispId(1)]
        void Pending([MarshalAs(UnmanagedType.IDispatch)] [In()] object aContextItemCollection);

        [DispId(2)]
        void Committed();
        
        [DispId(3)]
        void Canceled();
    }

    /// <summary>
    /// Handlers must match these signatures exactly; ComVisible(false) keeps the delegates off the
    /// COM side of the library.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void IContextChangesSink_PendingEventHandler([MarshalAs(UnmanagedType.IDispatch)] [In()] object aContextItemCollection);

    [ComVisibleAttribute(false)]
    public delegate void IContextChangesSink_CommittedEventHandler();

    [ComVisibleAttribute(false)]
    public delegate void IContextChangesSink_CanceledEventHandler();

    /// <summary>
    /// This is dispatch-only, so calls arrive solely by DispIds 1 to 3, not by slot; PreserveSig
    /// stops the runtime from turning a failure HRESULT into an exception for these calls.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("6BED8971-B3DD-11D3-8736-0060B0B5E137")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable)]
    public interface _IContextChangesSink {
        
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void Pending([MarshalAs(UnmanagedType.IDispatch)] object aContextItemCollection);

        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void Committed();
        
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Canceled();
    }

    /// <summary>
    /// These delegates have the same shapes as the IContextChangesSink ones but are distinct types,
    /// so a handler bound to one needs a new delegate instance to be used with the other.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _IContextChangesSink_PendingEventHandler([MarshalAs(UnmanagedType.IDispatch)] object aContextItemCollection);

    [ComVisibleAttribute(false)]
    public delegate void _IContextChangesSink_CommittedEventHandler();

    [ComVisibleAttribute(false)]
    public delegate void _IContextChangesSink_CanceledEventHandler();

    [ComImportAttribute()]
    [GuidAttribute("AC4C0273-615A-11D3-84B5-0000861FDD4F")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IContextItem {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ContextItem Clone();

        /// <summary>
        /// The item's name ("subject.role.prefix" and the suffix where one is given), its value and
        /// the parts its name is built from, as the library's callers read and set them.
        /// </summary>
        string Name { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

        string Value { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

        string Subject { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

        string Role { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

        string Prefix { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }

        string Suffix { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
    }
    
    /// <summary>
    /// DefaultMember("Item") together with Item's DispId 0 makes Item the member late-bound clients
    /// call when none is named. Count is a method, not a property, so C# callers write Count().
    /// </summary>
    [DefaultMemberAttribute("Item")]
    [ComImportAttribute()]
    [GuidAttribute("AC4C0271-615A-11D3-84B5-0000861FDD4F")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IContextItemCollection : System.Collections.IEnumerable {
        
        [DispId(1)]
        int Count();

        [DispId(2)]
        void Add([MarshalAs(UnmanagedType.Interface)] [In()] ContextItem aContextItem);

        [DispId(3)]
        void Remove([MarshalAs(UnmanagedType.BStr)] [In()] string contextItemName);

        [DispId(4)]
        void RemoveAll();
        
        /// <summary>
        /// The key is marshaled as a VARIANT (UnmanagedType.Struct), so a string or a number both
        /// pass through; which kinds the collection accepts, and what comes back for an absent key,
        /// is decided by the COM object.
        /// </summary>
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ContextItem Present([MarshalAs(UnmanagedType.Struct)] [In()] object key);

        /// <summary>
        /// DispId -4 is the standard COM enumerator id; the custom marshaler wraps the IEnumVARIANT
        /// the object returns as an IEnumerator, which is what lets foreach walk the collection,
        /// and "new" hides the inherited IEnumerable.GetEnumerator with this marshaled one.
        /// </summary>
        [DispId(-4)]
        [TypeLibFuncAttribute(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f1" +
            "1d50a3a")]
        new System.Collections.IEnumerator GetEnumerator();

        [DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ContextItem Item([MarshalAs(UnmanagedType.Struct)] [In()] object key);
    }

    /// <summary>
    /// ProcessSurveyResults takes a VARIANT-marshaled object and a bool, the same shapes
    /// EndResponseContextChange returns and fills through its ref noContinue.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("9D33ECF1-8277-11D3-8525-0000861FDD4F")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IResponseDialog {
        
        [DispId(1)]
        [return: ComAliasName("VERGENCECONTEXTORLib.UserResponse")]
        UserResponse ProcessSurveyResults([MarshalAs(UnmanagedType.Struct)] [In()] object responses, [In()] bool noContinue);
    }

    /// <summary>
    /// EndResponseContextChange passes noContinue by ref, so the COM object reads the caller's bool
    /// and may overwrite it; its value must be read after the call, and the result comes back as a
    /// VARIANT object.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("CBC6D968-9F6D-416A-8AA7-99172E588DF0")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IResponseContextChange {
        
        [DispId(1)]
        void StartResponseContextChange();
        
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object EndResponseContextChange([In()] bool commit, [MarshalAs(UnmanagedType.Interface)] [In()] ContextItemCollection aContextItemCollection, [In(), Out()] ref bool noContinue);
        
        [DispId(3)]
        void CommitContextChange();
        
        [DispId(4)]
        void CancelContextChange();
    }
    
    /// <summary>
    /// With ComImport and FCanCreate, new ResponseDialogClass() makes the runtime create the COM
    /// object registered under this class's Guid, throwing COMException if none is registered.
    /// ClassInterfaceType.None means only the listed interfaces are exposed.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("9D33ECF2-8277-11D3-8525-0000861FDD4F")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FCanCreate)]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class ResponseDialogClass : IResponseDialog, ResponseDialog {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1)]
        [return: ComAliasName("VERGENCECONTEXTORLib.UserResponse")]
        public virtual extern UserResponse ProcessSurveyResults([MarshalAs(UnmanagedType.Struct)] [In()] object responses, [In()] bool noContinue);
    }
    
    /// <summary>
    /// Every extern marked InternalCall is forwarded by the runtime to the matching interface
    /// method on the COM object; SetParticipant, from ISetHook, lets a caller hand this object
    /// another IContextParticipant.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("4BA034A2-D0FA-11D3-818B-0050049598B2")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FCanCreate)]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class ContextorParticipantClass : IContextParticipant, ContextorParticipant, ISetHook {
        
        /// <summary>
        /// Two values come back: the returned string and the reason string, which is passed in and
        /// may be replaced on return.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string ContextChangesPending([In()] int contextCoupon, [MarshalAs(UnmanagedType.BStr)] [In(), Out()] ref string reason);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        public virtual extern void ContextChangesAccepted([In()] int contextCoupon);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        public virtual extern void ContextChangesCanceled([In()] int contextCoupon);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        public virtual extern void CommonContextTerminated();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1610743812)]
        public virtual extern void Ping();

        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void SetParticipant([MarshalAs(UnmanagedType.Interface)] [In()] IContextParticipant aContextParticipant);
    }
    
    [ComImportAttribute()]
    [GuidAttribute("8778ACF7-5CA9-11D3-8727-0060B0B5E137")]
    [ComSourceInterfacesAttribute("VERGENCECONTEXTORLib._IContextChangesSink\0VERGENCECONTEXTORLib.IContextChangesSink\0" +
        "\0")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FCanCreate)]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public partial class ContextorControlClass : IContextor, ContextorControl, _IContextChangesSink_Event, IResponseDialogAccessor, IResponseContextChange, IContextChangesSink_Event {
        
        /// <summary>
        /// Class instances are created the same way as ResponseDialogClass; these defaults match
        /// IContextor.Run and take effect only when the caller's reference has this class's type.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Run([MarshalAs(UnmanagedType.BStr)] [In()] string applicationLabel, [MarshalAs(UnmanagedType.BStr)] [In()] string passcode = "", [In()] bool survey = true, [MarshalAs(UnmanagedType.BStr)] [In()] string initialNotificationFilter = "*");
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Suspend();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Resume();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: ComAliasName("VERGENCECONTEXTORLib.AccessPrivilege")]
        public virtual extern AccessPrivilege GetPrivilege([MarshalAs(UnmanagedType.BStr)] [In()] string subj);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void StartContextChange();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: ComAliasName("VERGENCECONTEXTORLib.UserResponse")]
        public virtual extern UserResponse EndContextChange([In()] bool commit, [MarshalAs(UnmanagedType.Interface)] [In()] ContextItemCollection aContextItemCollection);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void SetSurveyResponse([MarshalAs(UnmanagedType.BStr)] [In()] string reason);

        /// <summary>
        /// The members from here to CancelContextChange carry no DispId of their own; they are
        /// mapped to IResponseDialogAccessor and IResponseContextChange, so slot order is fixed by
        /// those interfaces, not by their position here.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void Set([MarshalAs(UnmanagedType.Interface)] [In()] ResponseDialog aResponseDialog);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void StartResponseContextChange();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object EndResponseContextChange([In()] bool commit, [MarshalAs(UnmanagedType.Interface)] [In()] ContextItemCollection aContextItemCollection, [In(), Out()] ref bool noContinue);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void CommitContextChange();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void CancelContextChange();

        /// <summary>
        /// The property accessors are extern as well, each forwarded like the methods to the
        /// matching IContextor property.
        /// </summary>
        public virtual extern string Name { [MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        public virtual extern string NotificationFilter { [MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImplAttribute(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }

        public virtual extern ContextorState State { [MethodImplAttribute(MethodImplOptions.InternalCall)] get; }

        public virtual extern ContextItemCollection CurrentContext { [MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// The DispIds are fixed values that must match the COM object; ContextorParticipantClass
    /// carries the same ids so that dispatch through the class and through this interface agree.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("3E3DD272-998E-11D0-808D-00A0240943E4")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IContextParticipant {
        
        [DispId(1610743808)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ContextChangesPending([In()] int contextCoupon, [MarshalAs(UnmanagedType.BStr)] [In(), Out()] ref string reason);

        [DispId(1610743809)]
        void ContextChangesAccepted([In()] int contextCoupon);
        
        [DispId(1610743810)]
        void ContextChangesCanceled([In()] int contextCoupon);
        
        [DispId(1610743811)]
        void CommonContextTerminated();
        
        [DispId(1610743812)]
        void Ping();
    }

    /// <summary>
    /// FHidden keeps this single-method interface out of type-library browsers; it is reached by
    /// casting a ContextorParticipantClass instance to it.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("8D879FDD-5FE6-11D3-8727-0060B0B5E137")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)]
    public interface ISetHook {
        
        [DispId(1)]
        void SetParticipant([MarshalAs(UnmanagedType.Interface)] [In()] IContextParticipant aContextParticipant);
    }
}
