using System;
using System.Runtime.InteropServices;

namespace GalraNo.EMR.Dialogs.ERx
{
    /// <summary>Sends bytes to a Windows printer as a raw print job (the spooler's raw data type), bypassing the print renderer.</summary>
    public static class RawPrinterHelper
    {
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        private class DOCINFO
        {
            [MarshalAs(UnmanagedType.LPWStr)] public string pDocName;
            [MarshalAs(UnmanagedType.LPWStr)] public string pOutputFile;
            [MarshalAs(UnmanagedType.LPWStr)] public string pDataType;
        }

        [DllImport("winspool.Drv", EntryPoint = "OpenPrinterW", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern bool OpenPrinter(string printerName, out IntPtr printer, IntPtr defaults);

        [DllImport("winspool.Drv", SetLastError = true)]
        private static extern bool ClosePrinter(IntPtr printer);

        [DllImport("winspool.Drv", EntryPoint = "StartDocPrinterW", SetLastError = true, CharSet = CharSet.Unicode)]
        private static extern bool StartDocPrinter(IntPtr printer, int level, [In] DOCINFO docInfo);

        [DllImport("winspool.Drv", SetLastError = true)]
        private static extern bool EndDocPrinter(IntPtr printer);

        [DllImport("winspool.Drv", SetLastError = true)]
        private static extern bool StartPagePrinter(IntPtr printer);

        [DllImport("winspool.Drv", SetLastError = true)]
        private static extern bool EndPagePrinter(IntPtr printer);

        [DllImport("winspool.Drv", SetLastError = true)]
        private static extern bool WritePrinter(IntPtr printer, IntPtr bytes, int count, out int written);

        /// <summary>True when the printer took all the bytes as one document of one page.</summary>
        public static bool SendBytesToPrinter(string printerName, IntPtr bytes, int count)
        {
            IntPtr printer;
            bool sent = false;
            if (!OpenPrinter(printerName, out printer, IntPtr.Zero))
                return false;
            try
            {
                if (StartDocPrinter(printer, 1, new DOCINFO { pDocName = "Printable document", pDataType = "RAW" }))
                {
                    if (StartPagePrinter(printer))
                    {
                        int written;
                        sent = WritePrinter(printer, bytes, count, out written) && written == count;
                        EndPagePrinter(printer);
                    }
                    EndDocPrinter(printer);
                }
            }
            finally
            {
                ClosePrinter(printer);
            }
            return sent;
        }
    }
}
