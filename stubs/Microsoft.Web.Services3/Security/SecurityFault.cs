// Stand-in for WSE 3.0 (Microsoft.Web.Services3.Security.SecurityFault): a WS-Security fault.
using System;

namespace Microsoft.Web.Services3.Security
{
    [Serializable]
    public class SecurityFault : Exception
    {
        public SecurityFault(string message)
            : base(message)
        {
        }
    }
}
