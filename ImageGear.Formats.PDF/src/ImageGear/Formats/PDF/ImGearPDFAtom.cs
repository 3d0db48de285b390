using System;

using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
/// <summary>
/// Atoms are engine-owned name identifiers; this wrapper frees nothing, so copies may share one
/// handle freely.
/// </summary>
public class ImGearPDFAtom : ImGearPDFObject
    {
	/// <summary>
	/// Get string pointer of nontrivial atom object in CPDFSysAtom.
	/// </summary>
	/// <param name="pNativeObject">System font atom.</param>
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)]
	private static extern string AtomGetString(IntPtr pNativeObject);

	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll", EntryPoint = "AtomGetString")]
	private static extern IntPtr AtomGetStringPtr(IntPtr pNativeObject);

	/// <summary>
	/// Create a system font atom from character string.
	/// </summary>
	/// <param name="sNativeString">Text string.</param>
	[System.Runtime.InteropServices.DllImportAttribute("IGPDF17nu.dll")]
	private static extern IntPtr AtomFromString([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)] string sNativeString);

	public string String
		{
		get
			{
			// Empty is returned if the native lookup throws.
			string str = "";
			try
				{
				str = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(AtomGetStringPtr(this.NativeObject));
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			return str;
			}
		set
			{
			try
				{
				// Setting replaces the handle with the atom for the new text; the old atom is not
				// released.
				this.NativeObject = AtomFromString(value);
				}
			catch (Exception e)
				{
				this.OnException(e);
				}
			}
		}
	
	/// <summary>
	/// Create an managed object based on a pre-existing unmanaged object.
	/// </summary>
	/// <param name="nativeObject">A pre-existing unmanaged CAS object.</param>
	internal ImGearPDFAtom(IntPtr nativeObject)
		{
		this.NativeObject = nativeObject;
		}

	/// <summary>
	/// Create an ImGearPDFAtom with a null atom object.
	/// </summary>
	public ImGearPDFAtom()
		{
		// -1 is the engine's null atom, used wherever an atom argument is optional.
		this.NativeObject = new IntPtr(-1);
		}

	/// <summary>
	/// Create a system font atom from character string.
	/// </summary>
	/// <param name="value">Text string.</param>
	public ImGearPDFAtom(string value)
		{
		this.NativeObject = AtomFromString(value);
		}

	/// <summary>
	/// Dummy destructor for compatibility with ImGearPDFObject.
	/// </summary>
	internal override void ReleaseHandle()
		{	
		}
    }
}
