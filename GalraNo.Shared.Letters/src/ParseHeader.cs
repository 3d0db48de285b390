using System;
using System.Collections.Generic;
using System.Linq;


namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// Class will look at the export header and it will strip out the token name into a column list. This list is not editable.
    /// </summary>
    static class ParseHeader
    {
        /// <summary>
        /// Class will look at the export header and it will strip out the token name into a column list. This list is not editable.
        /// </summary>
        /// <param name="ExportHeader">String </param>
        internal static Dictionary<int, string> CreateHeaderList(string ExportHeader)
        {
            Dictionary<int, string> HeaderList = new Dictionary<int, string>();
            int TokenStartPos = 0;
            int TokenEndPos = 0;
            string strWorker = ExportHeader;
            string strIndex = "";
            string strTokenName = "";
            // If there are still ampersands in the header, there are more tokens to find.
            while (strWorker.Contains('&'))
            {
                // The start and end of the token will be surrounded by brackets
                TokenStartPos = strWorker.IndexOf("[");
                TokenEndPos = strWorker.IndexOf("]", TokenStartPos);
                // strip out the token name
                strTokenName = strWorker.Substring(TokenStartPos + 1, TokenEndPos - (TokenStartPos + 1));
                // Everything up to and including the closing bracket is dropped, so the next
                // search starts after this token's name.
                strWorker = strWorker.Substring(TokenEndPos + 1);

                //strip out the index number that follows token found.
                TokenStartPos = strWorker.IndexOf("&");
                TokenEndPos = strWorker.IndexOf("&", TokenStartPos + 1);
                // Two characters are skipped after the opening ampersand, so one character between
                // the ampersand and the number is assumed to be there.
                strIndex = strWorker.Substring(TokenStartPos + 2, TokenEndPos - (TokenStartPos + 2));
                // The remainder begins after the closing ampersand, ready for the next bracketed
                // token.
                strWorker = strWorker.Substring(TokenEndPos + 1);

                // Parsing and adding sit inside the try block. An index that is not numeric, or an
                // index already in the map, drops only that token, and parsing continues.
                try
                {
                    // A token with an empty name, such as [], is skipped even when its index is
                    // valid.
                    if (!string.IsNullOrEmpty(strTokenName))
                    {
                        // Names are stored in lower case, so lookups against them must lower-case
                        // the name too.
                        HeaderList.Add(int.Parse(strIndex), strTokenName.ToLower());
                    }
                }
                catch (Exception)
                {
                    //do nothing.  We don't need the next token
                }

            }//end of while loop for the header string

            return HeaderList;
        }//end of Create headerlist
    }
}
