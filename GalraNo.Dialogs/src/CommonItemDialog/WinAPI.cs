using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace GalraNo.Dialogs.CommonItemDialog
{
    /// <summary>Window's Structure</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto, Pack = 4)]
    public struct COMDLG_FILTERSPEC
    {
        /// <summary>COMDLG_FILTERSPEC.Name</summary> 
        [MarshalAs(UnmanagedType.LPWStr)]
        public string pszName; // LPCWSTR 
        /// <summary>COMDLG_FILTERSPEC.Spec</summary> 
        [MarshalAs(UnmanagedType.LPWStr)]
        public string pszSpec; // LPCWSTR 
        /// <summary/>
        /// <param name="name">filter Name</param>
        /// <param name="spec">filter Wild Card</param>
        /// <example>COMDLG_FILTERSPEC(<paramref name="name"/> = "Text File", <paramref name="spec"/> = "*.txt;*.xml")</example>
        public COMDLG_FILTERSPEC(string name, string spec)
        {
            // The name is the label shown in the type list. The spec holds semicolon-separated
            // wildcards, for example "*.txt;*.xml".
            this.pszName = name;
            this.pszSpec = spec;
        }
    }

    /// <summary>
    /// Windows API 
    /// </summary>
    public class WinAPI
    {
        /// <summary>
        ///  SHCreateItemFromParsingName
        /// http://msdn.microsoft.com/ja-jp/library/bb762203%28v=vs.85%29.aspx
        /// </summary>
        /// <param name="pszPath">Path string to the file or item folder</param>
        /// <param name="pbc">A pointer to an IBindCtx interface</param>
        /// <param name="riid">A reference to the GUID ID for the interface</param>
        /// <param name="ppv">When this method returns, contains a pointer to the item interface. This is the specified interface if successful; otherwise, NULL.</param>
        [DllImport("shell32.dll", CharSet = CharSet.Unicode, PreserveSig = false)]
        public static extern void SHCreateItemFromParsingName(
            [In] [MarshalAs(UnmanagedType.LPWStr)] string pszPath,
            [In] IntPtr pbc,
            [In] [MarshalAs(UnmanagedType.LPStruct)] Guid riid,
            [Out] [MarshalAs(UnmanagedType.Interface, IidParameterIndex = 2)] out IShellItem ppv);
    }
}
