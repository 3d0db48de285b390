/*
 * Declares the managed face of a COM collection of context items. Every member is an extern stub
 * that the runtime forwards to the COM object of this class, so counting, adding, removing, lookup
 * and enumeration all run on the COM side.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace VERGENCECONTEXTORLib
{
	[ComImport]
	[DefaultMember("Item")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("AC4C0272-615A-11D3-84B5-0000861FDD4F")]
	public class ContextItemCollectionClass : IContextItemCollection, ContextItemCollection, IEnumerable
	{
		/// <summary>
		/// Count is a method rather than a property, so callers write Count().
		/// </summary>
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual int Count();

		[DispId(2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Add([In] [MarshalAs(UnmanagedType.Interface)] ContextItem aContextItem);

		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void Remove([In] [MarshalAs(UnmanagedType.BStr)] string contextItemName);

		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual void RemoveAll();

		/// <summary>
		/// The key is sent as a VARIANT, so Present and Item accept any value that converts to one;
		/// the COM object decides which keys match.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual ContextItem Present([In] [MarshalAs(UnmanagedType.Struct)] object key);

		/// <summary>
		/// DispId -4 marks the enumerator member. The custom marshaler turns the COM enumerator
		/// into an IEnumerator, and that is what lets foreach walk the collection through
		/// IEnumerable.
		/// </summary>
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		[DispId(-4)]
		[TypeLibFunc(64)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual IEnumerator GetEnumerator();

		/// <summary>
		/// DispId 0 makes Item the default member, which matches DefaultMember("Item") on the
		/// class, so late-bound callers that index the object reach this method.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		[DispId(0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public extern virtual ContextItem Item([In] [MarshalAs(UnmanagedType.Struct)] object key);
	}
}
