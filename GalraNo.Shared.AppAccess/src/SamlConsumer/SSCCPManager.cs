/*
 * Rebuilds a string from the four parts returned by TransformationEngine.GetCCP. Each part is
 * Base64-decoded and read as UTF-8, then the parts are joined in the order fourth, second, third,
 * first. The list needs at least four entries, each valid Base64, or SString throws.
 */
using System;
using System.Collections.Generic;
using ICSharpCode.SharpZipLib.Zip;
using System.Text;
namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public class SSCCPManager
    {
        public string SString()
        {
            TransformationEngine te = new TransformationEngine();
            List<string> tz = te.GetCCP();
            byte[] ccpStringA = Convert.FromBase64String(tz[0]);
            byte[] ccpStringB = Convert.FromBase64String(tz[1]);
            byte[] ccpStringC = Convert.FromBase64String(tz[2]);
            byte[] ccpStringD = Convert.FromBase64String(tz[3]);
            StringBuilder csts = new StringBuilder();
            // Each loop decodes its part again on every pass and appends one character at a time.
            // The outcome equals appending the decoded part whole.
            for (int i = 0; i < Encoding.UTF8.GetString(ccpStringD).Length; i++)
            {
                csts.Append(Convert.ToChar((Encoding.UTF8.GetString(ccpStringD))[i]));
            }
            for (int i = 0; i < Encoding.UTF8.GetString(ccpStringB).Length; i++)
            {
                csts.Append(Convert.ToChar((Encoding.UTF8.GetString(ccpStringB))[i]));
            }
            for (int i = 0; i < Encoding.UTF8.GetString(ccpStringC).Length; i++)
            {
                csts.Append(Convert.ToChar((Encoding.UTF8.GetString(ccpStringC))[i]));
            }
            for (int i = 0; i < Encoding.UTF8.GetString(ccpStringA).Length; i++)
            {
                csts.Append(Convert.ToChar((Encoding.UTF8.GetString(ccpStringA))[i]));
            }
            return csts.ToString();
        }

    }
}
