/*
 * A prerequisite check that reads the Release value under the .NET Framework v4 Full setup
 * registry key. It passes when that value equals or exceeds FourFiveTwoReleaseValue. A read error,
 * a lower or non-numeric value, or any exception gives Failure, and the exception case adds the
 * exception text to the error.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.PreRequisites;
using GalraNo.Interfaces.Installation.Contracts.Registry;

namespace GalraNo.Interfaces.Installation.PreRequisites
{
    public class DotNetFourChecker : IPreRequisiteChecker
    {
        public static readonly string DotNetSubKey = @"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\"; 
        private static readonly string FourFiveTwoReleaseValue = "379893";
        public static readonly string DotNetErrorMessage = ".NET Framework 4.5.2 Not Installed";

        public DotNetFourChecker(IRegistryHelper registryHelper)
        {
            if (registryHelper == null)
            {
                throw new ArgumentNullException("RegistryHelper");
            }

            RegistryHelper = registryHelper;
        }

        private IRegistryHelper RegistryHelper { get; set; }

        public OperationResult CheckPreRequisites()
        {
            try
            {
                RegistryResult registryResult = RegistryHelper.ReadStringFromKey(DotNetSubKey, "Release", string.Empty);

                if (registryResult.Status == RegistryResultStatus.Error)
                {
                    return new OperationResult { Status = OperationStatus.Failure, Error = DotNetErrorMessage };
                }

                int releaseValue;
                // The exact string match is tried first. Otherwise the value must parse as an
                // integer and be at least as large, so a higher release passes while text that
                // does not parse fails.
                if (registryResult.ReadValue == FourFiveTwoReleaseValue ||
                    (int.TryParse(registryResult.ReadValue, out releaseValue) && releaseValue >= int.Parse(FourFiveTwoReleaseValue)))
                {
                    return new OperationResult { Status = OperationStatus.Success };
                }

                return new OperationResult { Status = OperationStatus.Failure, Error = DotNetErrorMessage };
            }
            catch (Exception ex)
            {
                // Adding ex to the string calls Exception.ToString, so the error includes the
                // exception type, message and stack trace.
                return new OperationResult
                { Status = OperationStatus.Failure, Error = "Unable to Determine .NET Status: " + ex };
            }
        }
    }
}
