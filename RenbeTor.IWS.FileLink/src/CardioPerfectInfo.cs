/*
 * Reads two entries from the COM class registration of CLSID_CARDIOPERFECT: the local server
 * executable path and the ProgID. It also finds the main window of that executable's running
 * process. PrintPDFImage and PrintTIFImage use ProgID to reach the running COM object and Window
 * to hook its window.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Diagnostics;

namespace RenbeTor.IWS.FileLink {
    [ComVisible(false)]
    internal class CardioPerfectInfo {

        #region Constants
        private const string CLSID_CARDIOPERFECT = "{C54F9C85-7759-11D3-9464-002018805EC4}";
        #endregion Constants

        #region Public Properties
        public static string FileName {
            get {
                string retVal = string.Empty;
                try {
                    // String.Format builds the subkey path. A missing key makes OpenSubKey return
                    // null, so the GetValue call throws and the catch returns the empty string.
                    // Passing string.Empty as the value name reads the key's default value.
                    RegistryKey f2RegKey = Registry.ClassesRoot.OpenSubKey(string.Format("CLSID\\{0}\\LocalServer32", CLSID_CARDIOPERFECT), false);
                    retVal = Convert.ToString(f2RegKey.GetValue(string.Empty));
                } catch {
                }
                return retVal;
            }
            set {
            }
        }
        public static string ProgID {
            get {
                string retVal = string.Empty;
                try {
                    RegistryKey f2RegKey = Registry.ClassesRoot.OpenSubKey(string.Format("CLSID\\{0}\\ProgID", CLSID_CARDIOPERFECT), false);
                    retVal = Convert.ToString(f2RegKey.GetValue(string.Empty));
                } catch {
                }
                return retVal;
            }
            set {
            }
        }
        public static WindowWrapper Window {
            get {
                // Only a process in the same Windows session as this one counts, so an instance
                // run by another session on the machine is skipped. The first match wins, and null
                // is returned when nothing matches.
                int sessionId = Process.GetCurrentProcess().SessionId;
                WindowWrapper localWindow = null;

                foreach (Process process in Process.GetProcessesByName(Path.GetFileNameWithoutExtension(FileName))) {
                    if (process.SessionId == sessionId) {
                        localWindow = new WindowWrapper(process.MainWindowHandle);
                        break;
                    }
                }
                return localWindow;
            }
        }
        #endregion Public Properties

        #region Constructors
        public CardioPerfectInfo() {
        }
        #endregion Constructors
    }
}
