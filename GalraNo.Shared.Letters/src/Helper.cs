/*
 * Holds process-wide static handles for database access, miscellaneous services, security and user
 * details, set by callers and read by the letter classes.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Security;

namespace GalraNo.Shared.Letters
{
    static class Helper
    {
        public static NGEPMCDB ODBC { get; set; }
        public static MITAREXMisc MISC { get; set; }
        public static MITAREXSecurity Security { get; set; }
        public static Dictionary<string, string> UserDetail { get; set; }
    }
}
