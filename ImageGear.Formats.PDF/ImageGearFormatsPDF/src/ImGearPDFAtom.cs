using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFAtom.
	/// </summary>
	public class ImGearPDFAtom : ImGearPDFObject
	{
		[DllImport("igPDF20nu.dll")]
		[return: MarshalAs(UnmanagedType.LPStr)]
		private static extern String AtomGetString(IntPtr anAtom);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr AtomFromString([MarshalAs(UnmanagedType.LPStr)]String st);


		//Constructors
		//Internal Constructors

		internal ImGearPDFAtom(IntPtr peer)
		{
			this.peer = peer;
		}
		//Public Constructors
        /// <summary>
        /// Initializes a new instance of the T.
        /// </summary>
		public ImGearPDFAtom()
		{
			// A peer of -1 marks an atom that has no string yet, and it is distinct from a zero
			// handle.
			this.peer = new IntPtr(-1);
		}

		public ImGearPDFAtom(String value)
		{
			this.peer = AtomFromString(value);
		}
	

		//Properties
		//Public Properties

		public String String
		{
			get
			{
				// An empty string is returned when the native lookup fails.
				String result = "";
				try
				{
					result = AtomGetString(peer);
				}
				catch(Exception e)
				{
					HandleException(e);
				}
				return result;
			}
			set
			{
				try
				{
					// Atoms are native handles, so setting the string swaps the peer instead of
					// changing the existing atom.
					this.peer = AtomFromString(value);
				}
				catch(Exception e)
				{
					HandleException(e);
				}
			}
		}


		//Derived Classes Access
		
		internal override void InternalDesoryImpl()
		{
		}
	}
}
