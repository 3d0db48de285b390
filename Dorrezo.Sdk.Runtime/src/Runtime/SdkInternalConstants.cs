/*
 * Holds shared internal constants, including the code system that runtime error codes belong to.
 */
using System;

namespace Dorrezo.Sdk.Runtime
{
	/// <summary>
	/// Internal Only; Do not call
	/// </summary>
	/// <exclude />
	internal sealed class SdkInternalConstants
	{
		/// <summary>
		/// The private constructor prevents instances from being created.
		/// </summary>
		private SdkInternalConstants() {}

		/// <summary>
		/// Matches the session key that RuntimeService.BeforeInvoke reads from session scope.
		/// </summary>
		internal const String SessionIdentifier = "Dorrezo_SessionGuid";

		internal const string RuntimeErrorOid = "2.16.840.1.113883.3.37.5.9.1.2.1.9";
		internal const string RuntimeErrorVersion = "1.0.0";

		/// <summary>
		/// Built from the two constants above, with no system name.
		/// </summary>
		internal static readonly Sdk.Common.CodeSystem RuntimeErrorCodeSystem = new Sdk.Common.CodeSystem(RuntimeErrorOid, RuntimeErrorVersion);
	}
}
