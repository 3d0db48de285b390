/*
 * Maps service credentials to the account name and password handed to the service installer, and
 * grants an account the Windows "Log on as a service" right through the Local Security Authority
 * API. AddLogonAsAService looks up the account's SID with LookupAccountName, opens the local
 * policy with LsaOpenPolicy, then calls LsaAddAccountRights. Each NTSTATUS result is turned into a
 * Win32 error code with LsaNtStatusToWinError. The SID buffer and the policy handle are released
 * in a finally block on every return path.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using log4net;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class WindowsCredentialsHelper
    {
        private static readonly ILog Logger = LogManager.GetLogger(typeof(WindowsCredentialsHelper));

        /// <summary>
        /// SetLastError lets Marshal.GetLastWin32Error read the failure code after a false return;
        /// CharSet.Auto selects the Unicode entry point on current Windows.
        /// </summary>
        [DllImport("advapi32.dll", SetLastError = true, PreserveSig = true, CharSet = CharSet.Auto)]
        private static extern bool LookupAccountName(
            string lpSystemName, string lpAccountName,
            IntPtr psid,
            ref int cbsid,
            StringBuilder domainName, ref int cbdomainLength, ref int use);

        /// <summary>
        /// Returns an NTSTATUS rather than a Win32 error, so the result is passed through
        /// LsaNtStatusToWinError before it is tested.
        /// </summary>
        [DllImport("advapi32.dll")]
        private static extern uint LsaOpenPolicy(
           ref LsaUnicodeString SystemName,
           ref LsaObjectAttributes ObjectAttributes,
            int DesiredAccess,
           out IntPtr PolicyHandle
           );

        /// <summary>
        /// UserRights is marshaled as an array of LsaUnicodeString whose Buffer pointers must stay
        /// valid for the duration of the call; CountOfRights tells the API how many entries to
        /// read.
        /// </summary>
        [DllImport("advapi32.dll", SetLastError = true, PreserveSig = true)]
        private static extern uint LsaAddAccountRights(
            IntPtr PolicyHandle,
            IntPtr AccountSid,
            LsaUnicodeString[] UserRights,
            uint CountOfRights
            );

        [DllImport("advapi32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern uint LsaNtStatusToWinError([In] uint status);

        /// <summary>
        /// Privileges while calling LSAOpenPolicy
        /// </summary>
        [Flags]
        private enum LsaAccessPolicy : long
        {
            /// <summary>
            /// Each member is a single bit, so OR-ing all thirteen of them gives 0x1FFF.
            /// </summary>
            PolicyViewLocalInformation = 0x00000001L,
            PolicyViewAuditInformation = 0x00000002L,
            PolicyGetPrivateInformation = 0x00000004L,
            PolicyTrustAdmin = 0x00000008L,
            PolicyCreateAccount = 0x00000010L,
            PolicyCreateSecret = 0x00000020L,
            PolicyCreatePrivilege = 0x00000040L,
            PolicySetDefaultQuotaLimits = 0x00000080L,
            PolicySetAuditRequirements = 0x00000100L,
            PolicyAuditLogAdmin = 0x00000200L,
            PolicyServerAdmin = 0x00000400L,
            PolicyLookupNames = 0x00000800L,
            PolicyNotification = 0x00001000L
        }

        //Structure containing the information passed to LSAOpenPolicy
        private struct LsaObjectAttributes
        {
            /// <summary>
            /// Fields follow the native structure's layout in sequence, so they must not be
            /// reordered.
            /// </summary>
            public int Length;
            public IntPtr RootDirectory;
            public LsaUnicodeString ObjectName;
            public uint Attributes;
            public IntPtr SecurityDescriptor;
            public IntPtr SecurityQualityOfService;
        }

        //Lsa Unicode string structure
        private struct LsaUnicodeString
        {
            /// <summary>
            /// Length and MaximumLength count bytes, not characters.
            /// </summary>
            public UInt16 Length;
            public UInt16 MaximumLength;
            public IntPtr Buffer;
        }

        [DllImport("advapi32")]
        public static extern void FreeSid(IntPtr pSid);

        [DllImport("advapi32.dll")]
        static extern bool IsValidSid(IntPtr pSid);

        [DllImport("advapi32.dll")]
        static extern long LsaClose(IntPtr objectHandle);

        /// <summary>
        /// LocalSystem accounts are reported as "LOCALSYSTEM" whatever UserName holds; any other
        /// account type returns UserName as stored.
        /// </summary>
        public static string GetUserName(WindowsCredentials credentials)
        {
            if (credentials.AccountType == WindowsServiceAccountType.LocalSystem)
            {
                return "LOCALSYSTEM";
            }
            return credentials.UserName;
        }

        /// <summary>
        /// LocalSystem gets an empty password, paired with the "LOCALSYSTEM" name from GetUserName;
        /// other account types return the stored password.
        /// </summary>
        public static string GetPassword(WindowsCredentials credentials)
        {
            if (credentials.AccountType == WindowsServiceAccountType.LocalSystem)
            {
                return string.Empty;
            }
            return credentials.Password;
        }

        /// <summary>
        /// Grant the 'Logon As A Service' right to user.
        /// </summary>
        /// <returns>
        /// Returns 0 if success. Otherwise returns the Windows error code.
        /// </returns>
        public static long AddLogonAsAService(string accountName)
        {
            // Both start at IntPtr.Zero so the finally block can tell what was acquired and
            // release only that.
            IntPtr sid = IntPtr.Zero;
            IntPtr PolicyHandle = IntPtr.Zero;

            try
            {
                long winErrorCode;

                // Get the sid for the given user. first call will return size of sid.
                int sidSize = 0;
                int domainSize = 0;
                int temp = 0; // this receives the use of name

                StringBuilder domainName = new StringBuilder();
                // This sizing call passes zero-length buffers, so it fails and writes the required
                // SID and domain sizes into sidSize and domainSize; its return value is not used.
                LookupAccountName(string.Empty, accountName, sid, ref sidSize, domainName, ref domainSize, ref temp);

                // now we allocate buffer space for the sid and domain name, and make the real call:
                domainName = new StringBuilder(domainSize);

                // Allocate buffers for the sid.
                sid = Marshal.AllocHGlobal(sidSize);
                // The second call fills the SID buffer and domainName using the sizes learned
                // above; temp receives the SID name use, which is not read afterwards.
                bool lookUpResult = LookupAccountName(string.Empty, accountName, sid, ref sidSize, domainName, ref domainSize, ref temp);
                
                // IsValidSid is called here only for the debug log; its result does not affect
                // control flow.
                Logger.Debug(string.Format("LookupAccountName result = {0}, IsValidSid = {1}, LookupAccountName domainName = {2}", lookUpResult, IsValidSid(sid), domainName));

                // Check if the call is successful
                if (!lookUpResult)
                {
                    // GetLastWin32Error returns the code saved from the last call declared with
                    // SetLastError = true, which is the second LookupAccountName; IsValidSid is
                    // declared without it and does not replace that value.
                    winErrorCode = Marshal.GetLastWin32Error();
                    Logger.Error(string.Format("LookupAccountName result = {0}", winErrorCode));
                    return winErrorCode;
                }

                // Now initilize the LsaUnicodeString for system name.
                LsaUnicodeString systemStringNameUnicodeString;
                // Left zeroed: Length 0 and a null Buffer.
                systemStringNameUnicodeString = new LsaUnicodeString();

                LsaObjectAttributes objectAttributes = new LsaObjectAttributes();
                // Every field is set to zero or null, and ObjectName stays at its default, so the
                // policy is opened with no object name or security descriptor.
                objectAttributes.Length = 0;
                objectAttributes.RootDirectory = IntPtr.Zero;
                objectAttributes.Attributes = 0;
                objectAttributes.SecurityDescriptor = IntPtr.Zero;
                objectAttributes.SecurityQualityOfService = IntPtr.Zero;

                // Policy access mask
                const int policyAccess = (int)(LsaAccessPolicy.PolicyViewLocalInformation |
                                                LsaAccessPolicy.PolicyViewAuditInformation |
                                                LsaAccessPolicy.PolicyGetPrivateInformation |
                                                LsaAccessPolicy.PolicyTrustAdmin |
                                                LsaAccessPolicy.PolicyCreateAccount |
                                                LsaAccessPolicy.PolicyCreateSecret |
                                                LsaAccessPolicy.PolicyCreatePrivilege |
                                                LsaAccessPolicy.PolicySetDefaultQuotaLimits |
                                                LsaAccessPolicy.PolicySetAuditRequirements |
                                                LsaAccessPolicy.PolicyAuditLogAdmin |
                                                LsaAccessPolicy.PolicyServerAdmin |
                                                LsaAccessPolicy.PolicyLookupNames |
                                                LsaAccessPolicy.PolicyNotification);

                // Get the policy handle.
                uint ret0 = LsaOpenPolicy(
                    ref systemStringNameUnicodeString,
                    ref objectAttributes,
                    policyAccess,
                    out PolicyHandle
                    );

                // Convert the return code to windows error.
                winErrorCode = LsaNtStatusToWinError(ret0);

                // Check if the policy handle was retreived successfully.
                if (winErrorCode != 0)
                {
                    // The requested mask combines all thirteen LsaAccessPolicy flags (0x1FFF), so
                    // opening needs broad policy access; on failure the error code is returned
                    // before any right is added.
                    Logger.Error("OpenPolicy failed: " + winErrorCode);
                    return winErrorCode;
                }

                // Now intialize LsaUnicodeString for the privilege to be added.
                LsaUnicodeString[] userRights = new LsaUnicodeString[1];
                userRights[0] = new LsaUnicodeString();
                // StringToHGlobalUni copies the text as UTF-16 into unmanaged memory, giving the
                // pointer the native structure needs.
                userRights[0].Buffer = Marshal.StringToHGlobalUni("SeServiceLogonRight");
                // Lengths are in bytes: the 19-character name gives Length 38, and MaximumLength
                // 40 also counts the two-byte terminator that StringToHGlobalUni writes.
                userRights[0].Length = (ushort)("SeServiceLogonRight".Length * 2);
                userRights[0].MaximumLength = (ushort)((("SeServiceLogonRight".Length) + 1) * 2);

                // Add the privilege to the user.
                uint ret1 = LsaAddAccountRights(
                    PolicyHandle,
                    sid,
                    userRights,
                    1
                    );

                // Convert the return code to windows error.
                winErrorCode = LsaNtStatusToWinError(ret1);

                // Check if the privilege was added successfully.
                if (winErrorCode != 0)
                {
                    Logger.Error("LsaAddAccountRights failed: " + winErrorCode);
                    return winErrorCode;
                }

                // winErrorCode is 0 here, which callers read as success.
                return winErrorCode;
            }
            finally
            {
                // Runs on every return path, including the early error returns, so the handle from
                // LsaOpenPolicy is closed and the AllocHGlobal SID buffer is freed once.
                if (PolicyHandle != IntPtr.Zero)
                {
                    LsaClose(PolicyHandle);
                }
                if (sid != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(sid);
                }
            }
        }
    }
}
