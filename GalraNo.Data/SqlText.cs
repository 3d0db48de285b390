using System;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.Data
{
    /// <summary>
    /// Statement text as the callers write it (@name markers, or a bare procedure name) turned into what
    /// the driver takes: for ODBC, ? markers in order of appearance and "{call proc(?,...)}".
    /// </summary>
    internal static class SqlText
    {
        /// <summary>A text without white space or parentheses is the name of a stored procedure.</summary>
        public static bool IsProcedureName(string text)
        {
            if (string.IsNullOrEmpty(text))
                return false;
            foreach (char c in text.Trim())
            {
                if (char.IsWhiteSpace(c) || c == '(' || c == '{' || c == '?')
                    return false;
            }
            return true;
        }

        /// <summary>SQL Server statement text as PostgreSQL takes it: the SQL Server stand-in's translation.</summary>
        public static string ForPostgreSql(string text)
        {
            // A procedure's bare name stays one: the command calls it with its parameters ("{call proc(?,...)}").
            return IsProcedureName(text) ? text : SqlServer.TSql.ToPostgreSql(text);
        }

        /// <summary>
        /// Replaces each @name (outside quotes; not @@name) with the marker, listing the names in order.
        /// Names not in <paramref name="known"/> are left as they are.
        /// </summary>
        public static string ReplaceNamedMarkers(string text, Func<string, bool> known, Func<string, string> marker, List<string> order)
        {
            return ReplaceNamedMarkers(text, known, n => false, marker, order);
        }

        /// <summary>
        /// As above; a parameter given without a marker (SmartParam("p1", ...), <paramref name="bare"/>)
        /// also stands in the text as that whole word of the same case, e.g. "WHERE person_id = p1".
        /// </summary>
        public static string ReplaceNamedMarkers(string text, Func<string, bool> known, Func<string, bool> bare, Func<string, string> marker, List<string> order)
        {
            var sb = new StringBuilder(text.Length);
            int i = 0;
            while (i < text.Length)
            {
                char c = text[i];
                if (c == '\'' || c == '"')
                {
                    int j = text.IndexOf(c, i + 1);
                    while (j >= 0 && j + 1 < text.Length && text[j + 1] == c)
                        j = text.IndexOf(c, j + 2);
                    j = j < 0 ? text.Length - 1 : j;
                    sb.Append(text, i, j - i + 1);
                    i = j + 1;
                    continue;
                }
                if (c == '-' && i + 1 < text.Length && text[i + 1] == '-')
                {
                    int j = text.IndexOf('\n', i);
                    j = j < 0 ? text.Length : j;
                    sb.Append(text, i, j - i);
                    i = j;
                    continue;
                }
                if (c == '@' && i + 1 < text.Length && (char.IsLetterOrDigit(text[i + 1]) || text[i + 1] == '_')
                    && (i == 0 || text[i - 1] != '@'))
                {
                    int j = i + 1;
                    while (j < text.Length && (char.IsLetterOrDigit(text[j]) || text[j] == '_' || text[j] == '#' || text[j] == '$'))
                        j++;
                    string name = text.Substring(i + 1, j - i - 1);
                    if (known(name))
                    {
                        order.Add(name);
                        sb.Append(marker(name));
                        i = j;
                        continue;
                    }
                }
                if ((char.IsLetter(c) || c == '_') && (i == 0 || !(IsWordChar(text[i - 1]) || text[i - 1] == '@' || text[i - 1] == '.' || text[i - 1] == ':')))
                {
                    int j = i + 1;
                    while (j < text.Length && IsWordChar(text[j]))
                        j++;
                    string word = text.Substring(i, j - i);
                    if (bare(word) && known(word))
                    {
                        order.Add(word);
                        sb.Append(marker(word));
                    }
                    else
                    {
                        sb.Append(word);
                    }
                    i = j;
                    continue;
                }
                sb.Append(c);
                i++;
            }
            return sb.ToString();
        }

        private static bool IsWordChar(char c)
        {
            return char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$';
        }
    }
}
