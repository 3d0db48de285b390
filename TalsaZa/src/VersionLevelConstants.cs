/*
 * Two levels: VERSIONLEVEL_EXP is 0 and VERSIONLEVEL_PRO is 1.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum VersionLevelConstants
	{
		VERSIONLEVEL_EXP,
		VERSIONLEVEL_PRO
	}
}
