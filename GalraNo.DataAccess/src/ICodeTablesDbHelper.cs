/*
 * Declares a lookup that returns string-to-string pairs for one given code type.
 */
using System.Collections.Generic;

namespace GalraNo.DataAccess
{
    public interface ICodeTablesDbHelper
    {
        Dictionary<string, string> GetCodeTables(string codeType);
    }
}
