/*
 * Declares COM interop types for Windows shell items. IShellItem and IModalWindow are bound to
 * their native interfaces by GUID. SIGDN, SIATTRIBFLAGS and PROPERTYKEY mirror the native
 * constants and struct those interfaces use. A caller holding an IShellItem passes a SIGDN value
 * to GetDisplayName to choose the form of the name, and a modal window is shown through
 * IModalWindow.Show.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Cryptography.X509Certificates;

namespace GalraNo.Dialogs.CommonItemDialog
{
        /// <summary>
        /// Methods are declared in native vtable order after IUnknown's, so reordering, inserting
        /// or removing one sends calls to the wrong native slot.
        /// </summary>
        [ComImport, Guid("43826d1e-e718-42ee-bc55-a1e261c37bfe"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(false)]
        public interface IShellItem
        {
            void BindToHandler(
                IntPtr pbc,
                [MarshalAs(UnmanagedType.LPStruct)] Guid bhid,
                [MarshalAs(UnmanagedType.LPStruct)] Guid riid,
                [Out] out IntPtr ppv
                );

            void GetParent(
                out IShellItem ppsi
                );

            /// <summary>
            /// The marshaler copies the returned wide string into a managed string, so callers
            /// never handle the native buffer.
            /// </summary>
            void GetDisplayName(
                SIGDN sigdnName,
                [Out, MarshalAs(UnmanagedType.LPWStr)] out string ppszName
                );

            void GetAttributes(
                UInt32 sfgaoMask,
                [Out] out UInt32 psfgaoAttribs
                );

            void Compare(
                IShellItem psi,
                UInt32 hint,
                [Out] out Int32 piOrder
                );
        }

        public enum SIATTRIBFLAGS
        {
            SIATTRIBFLAGS_AND = 0x00000001,         // if multiple items and the attirbutes together.
            SIATTRIBFLAGS_OR = 0x00000002,          // if multiple items or the attributes together.
            SIATTRIBFLAGS_APPCOMPAT = 0x00000003,   // Call GetAttributes directly on the ShellFolder for multiple attributes
        }

        /// <summary>
        /// Backed by uint because every value except NORMALDISPLAY sets the high bit. For example,
        /// 0x80058000 exceeds Int32.MaxValue and would not fit an int-backed constant.
        /// </summary>
        public enum SIGDN : uint
        {
            NORMALDISPLAY = 0,           // SHGDN_NORMAL
            PARENTRELATIVEPARSING = 0x80018001,  // SHGDN_INFOLDER | SHGDN_FORPARSING
            PARENTRELATIVEFORADDRESSBAR = 0x8007c001,  // SHGDN_INFOLDER | SHGDN_FORPARSING | SHGDN_FORADDRESSBAR
            DESKTOPABSOLUTEPARSING = 0x80028000,  // SHGDN_FORPARSING
            PARENTRELATIVEEDITING = 0x80031001,  // SHGDN_INFOLDER | SHGDN_FOREDITING
            DESKTOPABSOLUTEEDITING = 0x8004c000,  // SHGDN_FORPARSING | SHGDN_FORADDRESSBAR
            FILESYSPATH = 0x80058000,  // SHGDN_FORPARSING
            URL = 0x80068000,  // SHGDN_FORPARSING
        }

        /// <summary>
        /// Pack = 4 keeps the 16-byte Guid plus the 4-byte pid at 20 bytes, matching the native
        /// layout.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto, Pack = 4)]
        public struct PROPERTYKEY
        {
            public Guid fmtid;
            public Int32 pid;
        }

        [ComImport, Guid("b4db1657-70d7-485e-8e3e-6fcb5a5c1802"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(false)]
        public interface IModalWindow
        {
            /// <summary>
            /// PreserveSig hands back the HRESULT as an int instead of throwing, so callers must
            /// check it, for example to tell a cancelled window from success.
            /// </summary>
            [PreserveSig]
            int Show([In] IntPtr parent);
        }
}
