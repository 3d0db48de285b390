/*
 * Platform kinds numbered consecutively from zero, with Android as the zero value.
 */
namespace GalraNo.PatientPortal.Common
{
	public enum UserAgentPlatform
	{
		Android=0,
		Chrome=1,
		iPad=2,
		iPhone=3,
		iPod=4,
		Linux=5,
		Macintosh=6,
		Windows=7,
		WindowsMobile=8
	}
}
