/*
 * Local COM declarations for part of Excel's workbook interface and the save access-mode enum.
 * TypeIdentifier with the shown GUIDs and names lets the runtime treat these as equivalent to
 * Excel's own types. Only the members declared here can be called, and each is dispatched by its
 * given DispId.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// The values are Excel's own numbers and must keep them; xlNoChange (1) is the SaveAs default.
    /// </summary>
    [TypeIdentifier("00020813-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Excel.XlSaveAsAccessMode")]
    public enum XlSaveAsAccessMode
    {
        xlExclusive = 3,
        xlNoChange = 1,
        xlShared = 2
    }

    [ComImport, TypeIdentifier, Guid("000208DA-0000-0000-C000-000000000046")]
    public interface _Workbook
    {
        object ActiveSheet { [DispId(0x133)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

        Sheets Sheets { [DispId(0x1e5)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// LCIDConversion(12) makes interop insert the locale ID as the thirteenth unmanaged
        /// argument, after Local. Each object parameter crosses as a VARIANT, so omitted optional
        /// arguments are sent as missing values.
        /// </summary>
        [DispId(0x785), LCIDConversion(12)]
        void SaveAs([In, MarshalAs(UnmanagedType.Struct), Optional] object Filename, [In, MarshalAs(UnmanagedType.Struct), Optional] object FileFormat, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Password,
                    [In, Optional, MarshalAs(UnmanagedType.Struct)] object WriteResPassword, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ReadOnlyRecommended, [In, Optional, MarshalAs(UnmanagedType.Struct)] object CreateBackup,
                    [In, Optional, DefaultParameterValue(XlSaveAsAccessMode.xlNoChange)] XlSaveAsAccessMode AccessMode, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ConflictResolution,
                    [In, Optional, MarshalAs(UnmanagedType.Struct)] object AddToMru, [In, Optional, MarshalAs(UnmanagedType.Struct)] object TextCodepage, [In, Optional, MarshalAs(UnmanagedType.Struct)] object TextVisualLayout, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Local);
    }
}
