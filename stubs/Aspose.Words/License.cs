// Stand-in for the vendor word-processing library's licence class (Aspose.Words.License). No licence is made for this
// stand-in and it accepts none: SetLicense applies nothing, so the library stays unlicensed.
namespace Aspose.Words
{
    public class License
    {
        public void SetLicense(string licenseName)
        {
        }
    }
}
