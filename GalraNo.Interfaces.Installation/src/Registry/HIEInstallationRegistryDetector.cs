/*
 * Decides whether an HIE gateway is installed for an environment by reading one registry value.
 * The key path is built under SOFTWARE, with Wow6432Node inserted on a 64-bit OS, and the
 * environment as the last segment. An installation counts as present only when the read succeeds
 * and returns a non-empty value.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.HIE;
using GalraNo.Interfaces.Installation.Contracts.Registry;
using GalraNo.Interfaces.Installation.Windows;

namespace GalraNo.Interfaces.Installation.Registry
{
	public class HIEInstallationRegistryDetector : IHIEInstallationDetector
	{
		public static readonly string HIEGatewayInstallKeyName = "HIEGatewayInstallDir";

		public HIEInstallationRegistryDetector(IRegistryHelper registryHelper)
		{
			if (registryHelper == null)
			{
				throw new ArgumentNullException("RegistryHelper");
			}

			RegistryHelper = registryHelper;
		}

		private IRegistryHelper RegistryHelper { get; set; }

		public bool HIEInstallationExistsFor(string environment)
		{
			return FiveEightInstallationExists(environment);
		}

		private bool FiveEightInstallationExists(string environment)
		{
			var path = FormFiveEightRegistryPath(environment);
			return RegistryKeyExistsAtPath(path);
		}

		private string FormFiveEightRegistryPath(string environment)
		{
			// Example: environment "Prod" on a 64-bit OS gives
			// HKEY_LOCAL_MACHINE\SOFTWARE\Wow6432Node\GalraNo Healthcare\HIEGateway\Prod\ with a
			// trailing backslash.
			return string.Format("HKEY_LOCAL_MACHINE\\SOFTWARE\\{0}GalraNo Healthcare\\HIEGateway\\{1}\\",
				OsVersionManager.Is64BitOperatingSystem ? "Wow6432Node\\" : string.Empty, environment);
		}

		private bool RegistryKeyExistsAtPath(string path)
		{
			// string.Empty is passed as the default, and the next line treats an empty result as
			// no installation.
			var result = RegistryHelper.ReadStringFromKey(path, HIEGatewayInstallKeyName, string.Empty);
			// Both conditions must hold; a failed read or an empty value yields false.
			return result.Status == RegistryResultStatus.Success && result.ReadValue != string.Empty;
		}
	}
}
