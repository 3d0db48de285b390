using System;
using System.Runtime.InteropServices;

namespace VERGENCECONTEXTORLib
{
	[Guid("A3E26FC8-5C01-11D3-8727-0060B0B5E137")]
	public enum AccessPrivilege
	{
		/// <summary>
		/// Values start at 1, so default(AccessPrivilege), which is 0, matches no named member.
		/// </summary>
		ApNone = 1,

		ApGet,

		ApSet,

		/// <summary>
		/// The names another version of the library gives the same privileges (GalraNo.Ccow uses
		/// them): Share reads the subject, Coordinate also sets it.
		/// </summary>
		Share = ApGet,

		Coordinate = ApSet
	}
}
