/*
 * Browser kinds numbered consecutively from zero, with Chrome as the zero value.
 */
namespace GalraNo.PatientPortal.Common
{
	public enum UserAgentBrowser
	{
		Chrome=0,
		ChromeMobile=1,
		Firefox=2,
		InternetExplorer=3,
		InternetExplorerMobile=4,
		Opera=5,
		OperaMiniOrMobile=6,
		Safari=7
	}
}
