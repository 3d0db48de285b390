// Stand-in for the vendor PDF library's licence class (Aspose.Pdf.License). No licence is made for this stand-in and it
// accepts none: SetLicense applies nothing, so the library stays unlicensed (the state it runs in with no licence file).
namespace Aspose.Pdf
{
    public class License
    {
        public void SetLicense(string licenseName)
        {
        }
    }
}
