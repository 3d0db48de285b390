using System;
using System.Runtime.InteropServices;

namespace DORDEREX.Stress
{
    /// <summary>
    /// Serial-port access through the Win32 communications API (kernel32): the ECG acquisition, treadmill and blood
    /// pressure threads open, set up, read and write their COM ports with these.
    /// </summary>
    internal static class Win32Com
    {
        public const int INVALID_HANDLE_VALUE = -1;
        public const uint GENERIC_READ = 0x80000000;
        public const uint GENERIC_WRITE = 0x40000000;
        public const uint OPEN_EXISTING = 3;
        public const uint FILE_FLAG_OVERLAPPED = 0x40000000;
        public const int ERROR_IO_PENDING = 997;

        public const uint EV_RXCHAR = 0x0001;

        public const uint PURGE_TXCLEAR = 0x0004;
        public const uint PURGE_RXCLEAR = 0x0008;
        public const uint PurgeTxClear = PURGE_TXCLEAR;
        public const uint PurgeRxClear = PURGE_RXCLEAR;

        public const uint SETRTS = 3;
        public const uint CLRRTS = 4;
        public const uint SETDTR = 5;
        public const uint CLRDTR = 6;

        public const int CBR_115200 = 115200;
        public const int NOPARITY = 0;
        public const int ONESTOPBIT = 0;

        public enum Parity : byte
        {
            none = 0,
            odd = 1,
            even = 2,
            mark = 3,
            space = 4
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct OVERLAPPED
        {
            public UIntPtr Internal;
            public UIntPtr InternalHigh;
            public uint Offset;
            public uint OffsetHigh;
            public IntPtr hEvent;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct COMMTIMEOUTS
        {
            public int ReadIntervalTimeout;
            public int ReadTotalTimeoutMultiplier;
            public int ReadTotalTimeoutConstant;
            public int WriteTotalTimeoutMultiplier;
            public int WriteTotalTimeoutConstant;
        }

        /// <summary>The device control block; Flags holds the packed bit fields (binary mode 0x1, DTR enable 0x10, RTS enable 0x1000).</summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct DCB
        {
            public int DCBlength;
            public int BaudRate;
            public uint Flags;
            public ushort wReserved;
            public ushort XonLim;
            public ushort XoffLim;
            public byte ByteSize;
            public byte Parity;
            public byte StopBits;
            public byte XonChar;
            public byte XoffChar;
            public byte ErrorChar;
            public byte EofChar;
            public byte EvtChar;
            public ushort wReserved1;
        }

        [DllImport("kernel32.dll", SetLastError = true, CharSet = CharSet.Auto)]
        public static extern IntPtr CreateFile(string lpFileName, uint dwDesiredAccess, int dwShareMode, IntPtr lpSecurityAttributes,
            uint dwCreationDisposition, uint dwFlagsAndAttributes, IntPtr hTemplateFile);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool CloseHandle(IntPtr hObject);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool ReadFile(IntPtr hFile, byte[] lpBuffer, uint nNumberOfBytesToRead, out uint lpNumberOfBytesRead, IntPtr lpOverlapped);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool WriteFile(IntPtr hFile, byte[] lpBuffer, uint nNumberOfBytesToWrite, out uint lpNumberOfBytesWritten, IntPtr lpOverlapped);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool GetOverlappedResult(IntPtr hFile, IntPtr lpOverlapped, out uint nNumberOfBytesTransferred, bool bWait);

        /// <summary>The raw wait result: false (0) is WAIT_OBJECT_0, the object was signalled.</summary>
        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool WaitForSingleObject(IntPtr hHandle, uint dwMilliseconds);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool SetCommMask(IntPtr hFile, uint dwEvtMask);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool SetupComm(IntPtr hFile, uint dwInQueue, uint dwOutQueue);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool SetCommTimeouts(IntPtr hFile, ref COMMTIMEOUTS lpCommTimeouts);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool GetCommState(IntPtr hFile, ref DCB lpDCB);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool SetCommState(IntPtr hFile, ref DCB lpDCB);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool PurgeComm(IntPtr hFile, uint dwFlags);

        [DllImport("kernel32.dll", SetLastError = true)]
        public static extern bool EscapeCommFunction(IntPtr hFile, uint dwFunc);

        /// <summary>The device name of COM port n (\\.\COMn, which also reaches ports above 9).</summary>
        public static string GetComPortName(int comPort)
        {
            return @"\\.\COM" + comPort;
        }

        /// <summary>
        /// Opens COM port n for plain (not overlapped) reading and writing at that speed, 8 data bits, one stop bit and
        /// that parity, with DTR and RTS on or off and reads that wait at most readTimeout ms. Gives the handle, or
        /// INVALID_HANDLE_VALUE where the port can't be opened or set up.
        /// </summary>
        public static IntPtr OpenSimpleConnection(int comPort, int baudRate, bool dtrEnable, bool rtsEnable, Parity parity, int readTimeout)
        {
            IntPtr handle = CreateFile(GetComPortName(comPort), GENERIC_READ | GENERIC_WRITE, 0, IntPtr.Zero, OPEN_EXISTING, 0, IntPtr.Zero);
            if (handle == (IntPtr)INVALID_HANDLE_VALUE)
                return handle;
            var timeouts = new COMMTIMEOUTS
            {
                ReadIntervalTimeout = -1,
                ReadTotalTimeoutMultiplier = -1,
                ReadTotalTimeoutConstant = readTimeout
            };
            var dcb = new DCB { DCBlength = Marshal.SizeOf(typeof(DCB)) };
            if (!SetCommTimeouts(handle, ref timeouts) || !GetCommState(handle, ref dcb))
            {
                CloseHandle(handle);
                return (IntPtr)INVALID_HANDLE_VALUE;
            }
            dcb.BaudRate = baudRate;
            dcb.ByteSize = 8;
            dcb.Parity = (byte)parity;
            dcb.StopBits = ONESTOPBIT;
            dcb.Flags = 0x1 | (dtrEnable ? 0x10u : 0) | (rtsEnable ? 0x1000u : 0);
            if (!SetCommState(handle, ref dcb))
            {
                CloseHandle(handle);
                return (IntPtr)INVALID_HANDLE_VALUE;
            }
            PurgeComm(handle, PURGE_RXCLEAR | PURGE_TXCLEAR);
            return handle;
        }
    }
}
