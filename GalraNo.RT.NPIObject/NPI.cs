using System;
using System.Runtime.InteropServices;

namespace GalraNo.RT.NPIObject
{
	/// <summary>
	/// A provider's NPI registration. The Outbox only serialises an array of these (BinaryFormatter)
	/// for the server; no caller reads or sets a member.
	/// </summary>
	[Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
	public class NPI
	{
	}
}
