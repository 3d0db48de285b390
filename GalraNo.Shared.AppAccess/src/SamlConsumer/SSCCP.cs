/*
 * Joins the AppSettings CCP string with the AccountSettings CCP string after it. Both are computed
 * once, in field initializers, when the instance is created. CCP() copies them character by
 * character, giving 24 plus 24, or 48, characters.
 */
using ICSharpCode.SharpZipLib.Zip;
using System.Text;
namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public class SSCCP
    {

        private string _ccpa = new AppSettings().CCP;
        private string _ccpb = new AccountSettings().CCP;

        public string CCP()
        {
            StringBuilder _CCP = new StringBuilder();
            string _ccpaNext = _ccpa.ToString();
            for (int i = 0; i < _ccpaNext.Length; i++)
            {
                char cha = _ccpaNext[i];
                _CCP.Append(cha);
            }
            string _ccpbNext = _ccpb.ToString();
            for (int a = 0; a < _ccpbNext.Length; a++)
            {
                char cha = _ccpbNext[a];
                _CCP.Append(cha);
            }
            return _CCP.ToString();
        }
    }

}
