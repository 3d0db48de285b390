using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Minimal COM view of the spreadsheet application: its workbooks, visibility and Quit. Creating
    /// one activates the registered Excel.Application class (CLSID 00024500-...), so it works only
    /// where that class is installed.
    /// </summary>
    [ComImport, Guid("000208D5-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), CoClass(typeof(ApplicationClass))]
    public interface Application
    {
        Workbooks Workbooks { [DispId(0x23c)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        bool Visible { [DispId(0x22e)] get; [DispId(0x22e)] set; }

        [DispId(0x12e)]
        void Quit();
    }

    /// <summary>
    /// The registered Excel.Application class.
    /// </summary>
    [ComImport, Guid("00024500-0000-0000-C000-000000000046")]
    public class ApplicationClass
    {
    }

    /// <summary>
    /// A workbook as the workbook collection hands it out: the _Workbook view.
    /// </summary>
    [ComImport, TypeIdentifier, Guid("000208DA-0000-0000-C000-000000000046")]
    public interface Workbook : _Workbook
    {
    }

    /// <summary>
    /// Minimal COM view of a worksheet: its name and its cells.
    /// </summary>
    [ComImport, TypeIdentifier, Guid("000208D8-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Worksheet
    {
        string Name { [DispId(0x6e)] get; [DispId(0x6e)] set; }

        Range Cells { [DispId(0xee)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    /// <summary>
    /// Minimal COM view of a range: one cell's value by row and column (1-based).
    /// </summary>
    [ComImport, TypeIdentifier, Guid("00020846-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface Range
    {
        [IndexerName("_Default")]
        object this[[In, Optional, MarshalAs(UnmanagedType.Struct)] object RowIndex, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ColumnIndex]
        {
            [DispId(0)] [return: MarshalAs(UnmanagedType.Struct)] get;
            [DispId(0)] [param: In, Optional, MarshalAs(UnmanagedType.Struct)] set;
        }
    }
}
