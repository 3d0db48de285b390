using System;

namespace A
{
	/// <summary>
	/// Contains methods for dynamic casting at run-time.
	/// </summary>
	/// <remarks>
	/// 	<para>There is no equivalent of the dynamic_cast operator in C# or VB.NET, so this class provides one for
	/// working with .NET objects.</para>
	/// </remarks>
	internal static class DynamicCast
	{
		/// <summary>
		/// Performs a dynamic cast on a .NET object to reference it as a specific .NET type.
		/// </summary>
		/// <remarks>
		/// 	<para>Usage in C#:</para>
		/// 	<code title="Example" description="" lang="CS">object systemObject = ...;
		/// if (DynamicCast.CastTo&lt;object, SomeType&gt;( systemObject, out referencedTo )) {
		///   // ...
		/// }</code>
		/// </remarks>
		/// <param name="from">
		/// 	<para>A referenced .NET object to attempt to dynamically cast to the
		/// specified type.</para>
		/// </param>
		/// <param name="to">
		/// 	<para>The returned reference if the operation was successful, or a null reference
		/// if it was not successful.</para>
		/// </param>
		/// <returns>
		/// Returns true if the cast was successful, otherwise false is returned.
		/// </returns>
		/// <typeparam name="From">
		/// 	<para>The type of the "from" parameter.</para>
		/// </typeparam>
		/// <typeparam name="To">
		/// 	<para>The reference type to cast to.</para>
		/// </typeparam>
		public static bool CastTo<From, To>(From from, out To to) where To : class
		{
			// A null input fails without attempting a cast and leaves to at default, which is null
			// for a reference type.
			if (from == null)
			{
				to = default(To);
				return false;
			}

			// The as operator performs only reference and boxing conversions, never user-defined
			// conversion operators. A type with an implicit operator to To therefore still yields
			// false.
			to = (from as To);

			return (to != null);
		}
	}

	/// <summary>
	/// Contains methods for dynamic casting at run-time.
	/// </summary>
	/// <remarks>
	/// 	<para>There is no equivalent of the dynamic_cast operator in C# or VB.NET, so this class provides one for
	/// working with .NET objects.</para>
	/// </remarks>
	internal static class DerivedCast
	{
		/// <summary>
		/// Performs a dynamic cast on a .NET object to reference it as a specific .NET type.
		/// </summary>
		/// <remarks>
		/// 	<para>Usage in C#:</para>
		/// 	<code title="Example" description="" lang="CS">SomeInterface baseObject = ...;
		/// if (DerivedCast.CastTo&lt;SomeInterface,SubClass&gt;( baseObject, out retSubClass )) {
		///   /* ... */
		/// }</code>
		/// </remarks>
		/// <param name="from">
		/// 	<para>A referenced .NET object to attempt to dynamically cast to the
		/// specified type.</para>
		/// </param>
		/// <param name="to">
		/// 	<para>The returned reference if the operation was successful, or a null reference
		/// if it was not successful.</para>
		/// </param>
		/// <returns>
		/// Returns true if the cast was successful, otherwise false is returned.
		/// </returns>
		/// <typeparam name="From">
		/// 	<para>A type derived from <strong>Object</strong> that must be the type for the &quot;from&quot; parameter.</para>
		/// </typeparam>
		/// <typeparam name="To">
		/// 	<para>A reference type derived from the &quot;From&quot; type to cast to.</para>
		/// </typeparam>
		public static bool CastTo<From, To>(From from, out To to) where To : class, From
		{
			// Same as DynamicCast.CastTo, except that To must derive from From. Unrelated types
			// are rejected at compile time instead of returning false.
			if (from == null)
			{
				to = default(To);
				return false;
			}

			to = (from as To);

			return (to != null);
		}
	}
}
