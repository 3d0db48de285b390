/*
 * Rewrites a text file in place, putting each map value where its key appears.
 */
using System.Collections.Generic;
using System.IO;

namespace GalraNo.Interfaces.Installation.Config
{
    public class TokenReplacer
    {
        //Replace tokens with values in specified file
        public static void ReplaceFileTokens(string filename, Dictionary<string, string> tokenMap)
        {
            string conf = File.ReadAllText(filename);

            // Keys are replaced one after another, so a value that contains a later key is itself
            // replaced by that later pass.
            foreach (var token in tokenMap.Keys)
            {
                conf = conf.Replace(token, tokenMap[token]);
            }

            File.WriteAllText(filename, conf);
        }
    }
}
