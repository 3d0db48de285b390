/*
 * Declares a COM-imported class whose members have no managed bodies. Each member is an extern
 * call that the runtime routes to the COM object, and all six string properties cross as BSTRs in
 * both directions. Callers create the object by its class GUID, read or set the string properties,
 * and call Clone for a copy.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace VERGENCECONTEXTORLib
{
	/// <summary>
	/// ComImport makes new create the COM object registered under the Guid below.
	/// ClassInterfaceType.None gives the class no interface of its own, so COM clients see only
	/// IContextItem and ContextItem.
	/// </summary>
	[ComImport]
	[Guid("AC4C0274-615A-11D3-84B5-0000861FDD4F")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class ContextItemClass : IContextItem, ContextItem
	{
		/// <summary>
		/// The copy comes back through the ContextItem interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(7)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ContextItem Clone();

		/// <summary>
		/// The property is extern, so each accessor carries its own InternalCall and marshaling
		/// attributes. The BStr marshaling sends a null string to COM as a null BSTR.
		/// </summary>
		public extern virtual string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }

		public extern virtual string Value { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }

		/// <summary>
		/// Subject, Role, Prefix and Suffix use the same accessor pattern as Name, so a new string
		/// property needs the same per-accessor attributes.
		/// </summary>
		public extern virtual string Subject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }

		public extern virtual string Role { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }

		public extern virtual string Prefix { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }

		public extern virtual string Suffix { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }
	}
}
