/*
 * Turns a partial date typed as month/day/year, such as "1/2" or "12/5/20", into a SQL Server
 * WHERE fragment made of DATEPART tests on one datetime column. A row matches when its date could
 * begin with what was typed. The constructor and each property setter store their value and then
 * call ReCreateWhereStatement. That method clears the previous results, splits the search text
 * into month, day and year tokens, reduces each token to digits, builds one fragment per part and
 * joins the non-empty fragments with AND. WhereStatement is read-only and is empty when no part
 * yields any digits.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors
{
    public class DateTimeWildcardSQLConstructor
    {
        /// <summary>
        /// Together with dateTimeFieldTableName, this supplies the column reference that
        /// GetFieldString places inside every DATEPART call.
        /// </summary>
        private string dateTimeFieldColumnName = string.Empty;

        private string dateTimeFieldTableName = string.Empty;

        private string dateSearchString = string.Empty;

        /// <summary>
        /// The three tokens first hold raw pieces of the search text after parsing. The Create
        /// methods then overwrite them in place with their digits-only, length-limited form.
        /// </summary>
        private string monthSearchToken = string.Empty;

        private string daySearchToken = string.Empty;

        private string yearSearchToken = string.Empty;

        /// <summary>
        /// These are the per-part fragments. Each stays empty when its token has no digits, and
        /// CreateWhereStatement skips empty ones.
        /// </summary>
        private string monthWhereStatement = string.Empty;

        private string dayWhereStatement = string.Empty;

        private string yearWhereStatement = string.Empty;

        private string whereStatement = string.Empty;

        public DateTimeWildcardSQLConstructor(string theDateTimeTableName, string theDateTimeFieldName, string theDateSearchString)
        {
            this.dateTimeFieldTableName = theDateTimeTableName;
            this.dateTimeFieldColumnName = theDateTimeFieldName;
            this.dateSearchString = theDateSearchString;

            // The statement is built once, after all three values are set, so WhereStatement can
            // be read right after construction.
            this.ReCreateWhereStatement();
        }

        private void ReCreateWhereStatement()
        {
            // Clearing first matters: a new search text with fewer parts, such as "3" after
            // "3/14/2020", would otherwise keep the old day and year tokens and fragments.
            this.ClearAll();
            this.ParseDateSearchString(this.dateSearchString);
            // The three Create calls must run before CreateWhereStatement, which only reads the
            // fragments they leave behind.
            this.CreateMonthWhereStatement();
            this.CreateDayWhereStatement();
            this.CreateYearWhereStatement();
            this.CreateWhereStatement();
        }

        public string DateTimeFieldColumnName
        {
            set
            {
                this.dateTimeFieldColumnName = value;
                // Changing any one of the three inputs rebuilds the whole statement from the
                // current values of all of them.
                this.ReCreateWhereStatement();
            }
            get
            {
                return this.dateTimeFieldColumnName;
            }
        }

        public string DateTimeFieldTableName
        {
            set
            {
                this.dateTimeFieldTableName = value;
                this.ReCreateWhereStatement();
            }
            get
            {
                return this.dateTimeFieldTableName;
            }
        }

        public string DateSearchString
        {
            set
            {
                this.dateSearchString = value;
                this.ReCreateWhereStatement();
            }
            get
            {
                return this.dateSearchString;
            }
        }

        public string WhereStatement
        {
            get
            {
                return this.whereStatement;
            }
        }

        /// <summary>
        /// Clears all.
        /// </summary>
        private void ClearAll()
        {
            this.monthSearchToken = string.Empty;
            this.daySearchToken = string.Empty;
            this.yearSearchToken = string.Empty;
            this.monthWhereStatement = string.Empty;
            this.dayWhereStatement = string.Empty;
            this.yearWhereStatement = string.Empty;
            this.whereStatement = string.Empty;
        }

        /// <summary>
        /// Parses the date search string.
        /// </summary>
        /// <param name="dateSearchString">The date search string.</param>
        private void ParseDateSearchString(string dateSearchString)
        {
            // An empty search leaves every token empty, so WhereStatement ends up empty.
            if (dateSearchString == string.Empty)
            {
                return;
            }

            // Text of one or two characters is taken as a month only, without splitting. For
            // example, "1/" becomes the month token "1/", and CleanToken later reduces it to "1".
            if (dateSearchString.Length <= 2)
            {
                this.monthSearchToken = dateSearchString;
            }
            else
            {
                // Pieces beyond the third are ignored. "5//2020" gives month "5", an empty day and
                // year "2020".
                string[] dateStrings = dateSearchString.Split('/'); // Use the "/" character to break the string
                for (int index = 0; index < dateStrings.Length; index++)
                {
                    string tempString = dateStrings[index];

                    if (index == 0)
                    {
                        this.monthSearchToken = tempString;
                    }
                    else if (index == 1)
                    {
                        this.daySearchToken = tempString;
                    }
                    else if (index == 2)
                    {
                        this.yearSearchToken = tempString;
                    }
                }
            }
        }

        /// <summary>
        /// Creates the month where statement.
        /// </summary>
        private void CreateMonthWhereStatement()
        {
            // Months keep at most two digits, so "123" is cut to "12".
            this.monthSearchToken = this.CleanToken(this.monthSearchToken, 2);

            if (this.monthSearchToken == string.Empty)
            {
                return;
            }

            // A single typed digit is read as the first digit of the month as written. That is why
            // "0" and "1" become ranges instead of equality tests.
            if (this.monthSearchToken.Length == 1)
            {
                // Months written 01 to 09 start with 0, so "0" matches every month below 10.
                if (this.monthSearchToken == "0")
                {
                    this.monthWhereStatement = "(DATEPART(mm, " + this.GetFieldString() + ") < 10)";
                }
                else if (this.monthSearchToken == "1")
                {
                    // A leading 1 can be month 1 itself or months 10, 11 and 12. Both cases are
                    // joined with OR inside an extra pair of parentheses, so the later AND applies
                    // to the whole group.
                    this.monthWhereStatement = "((DATEPART(mm, " + this.GetFieldString() + ") = 1)";
                    this.monthWhereStatement += " OR ";
                    this.monthWhereStatement += "(DATEPART(mm, " + this.GetFieldString() + ") >= 10))";
                }
                else
                {
                    // Each digit from 2 to 9 can only begin one month, so an equality test is
                    // enough. For example, "7" gives (DATEPART(mm, field) = 7).
                    this.monthWhereStatement = "(DATEPART(mm, " + this.GetFieldString() + ") = " + this.monthSearchToken + ")";
                }
            }
            else //// Greater than or equal to 2
            {
                // Two digits are compared as a number, so "07" and "7" produce the same match.
                this.monthWhereStatement = "(DATEPART(mm, " + this.GetFieldString() + ") = " + this.monthSearchToken + ")";
            }
        }

        /// <summary>
        /// Creates the day where statement.
        /// </summary>
        private void CreateDayWhereStatement()
        {
            this.daySearchToken = this.CleanToken(this.daySearchToken, 2);

            if (this.daySearchToken == string.Empty)
            {
                return;
            }

            // Single-digit days follow the same prefix idea as months, with 1 to 3 as the possible
            // leading digits of a two-digit day.
            if (this.daySearchToken.Length == 1)
            {
                if (this.daySearchToken == "0")
                {
                    // "0" stands for days 01 to 09, so it matches every day below 10.
                    this.dayWhereStatement = "(DATEPART(dd, " + this.GetFieldString() + ") < 10)";
                }
                else if (this.daySearchToken == "1" || this.daySearchToken == "2" || this.daySearchToken == "3")
                {
                    // For a digit d from 1 to 3, the test is day = d or day between d0 and d9. For
                    // example, "2" matches day 2 or days 20 to 29, and "3" matches day 3 or days
                    // 30 to 39, of which only 30 and 31 occur.
                    this.dayWhereStatement = "((DATEPART(dd, " + this.GetFieldString() + ") = " + this.daySearchToken + ")";
                    this.dayWhereStatement += " OR (";
                    this.dayWhereStatement += "(DATEPART(dd, " + this.GetFieldString() + ") >= " + this.daySearchToken
                                              + "0) AND ";
                    this.dayWhereStatement += "(DATEPART(dd, " + this.GetFieldString() + ") <= " + this.daySearchToken
                                              + "9)";
                    this.dayWhereStatement += "))";
                }
                else ////The day token is 4 -9.
                {
                    // Digits 4 to 9 cannot begin a two-digit day, so only that single day is
                    // matched.
                    this.dayWhereStatement = "(DATEPART(dd, " + this.GetFieldString() + ") = " + this.daySearchToken + ")";
                }
            }
            else ////The day token is >= to 2
            {
                // Two-digit days are compared as numbers, so "05" and "5" give the same test.
                this.dayWhereStatement = "(DATEPART(dd, " + this.GetFieldString() + ") = " + this.daySearchToken + ")";
            }
        }

        /// <summary>
        /// Creates the year where statement.
        /// </summary>
        private void CreateYearWhereStatement()
        {
            // Years keep up to four digits.
            this.yearSearchToken = this.CleanToken(this.yearSearchToken, 4);

            if (this.yearSearchToken == string.Empty)
            {
                return;
            }

            if (this.yearSearchToken.Length == 4)
            {
                // A full four-digit year is matched exactly.
                this.yearWhereStatement = "(DATEPART(yyyy, " + this.GetFieldString() + ") = " + this.yearSearchToken + ")";
            }
            else
            {
                // A shorter year is treated as a prefix and widened to the lowest and highest
                // four-digit year it could begin. For example, "20" gives 2000 to 2099, "2" gives
                // 2000 to 2999, and "198" gives 1980 to 1989.
                string lowestPossibleSuffix = this.yearSearchToken.PadRight(4, '0');
                string highestPossibleSuffix = this.yearSearchToken.PadRight(4, '9');
                this.yearWhereStatement = "((DATEPART(yyyy, " + this.GetFieldString() + ") >= " + lowestPossibleSuffix
                                          + ") AND ";
                this.yearWhereStatement += "(DATEPART(yyyy, " + this.GetFieldString() + ") <= " + highestPossibleSuffix + "))";
            }
        }

        /// <summary>
        /// Creates the where statement.
        /// </summary>
        private void CreateWhereStatement()
        {
            // Month, day and year fragments are chained with AND in that order, skipping empty
            // ones. For example, month "1" plus year "2" gives the month OR-group, then AND, then
            // the year range.
            this.whereStatement = this.monthWhereStatement;

            if (this.dayWhereStatement != string.Empty)
            {
                if (this.whereStatement == string.Empty)
                {
                    this.whereStatement = this.dayWhereStatement;
                }
                else
                {
                    this.whereStatement = this.whereStatement + " AND " + this.dayWhereStatement;
                }
            }

            if (this.yearWhereStatement != string.Empty)
            {
                if (this.whereStatement == string.Empty)
                {
                    this.whereStatement = this.yearWhereStatement;
                    return;
                }

                this.whereStatement = this.whereStatement + " AND " + this.yearWhereStatement;
            }
        }

        /// <summary>
        /// Cleans the token.
        /// </summary>
        /// <param name="originalString">The original string.</param>
        /// <param name="maxLength">The max length.</param>
        /// <returns>A cleaned string.</returns>
        private string CleanToken(string originalString, int maxLength)
        {
            string resultString = string.Empty;
            // Only characters that pass char.IsDigit are kept, so slashes, spaces and letters are
            // dropped and the tokens placed in the SQL text consist of digits alone.
            foreach (char resultChar in originalString)
            {
                if (char.IsDigit(resultChar))
                {
                    resultString = resultString + resultChar;
                }
            }

            // Truncation keeps the leftmost digits, which fits the prefix reading of the search.
            if (resultString.Length > maxLength)
            {
                resultString = resultString.Substring(0, maxLength);
            }

            return resultString;
        }

        /// <summary>
        /// Gets the field string.
        /// </summary>
        /// <returns>The field string.</returns>
        private string GetFieldString()
        {
            // With no table name, the bare column name is used; otherwise the result is
            // table.column, so table "q" and column "d" give "q.d".
            if (this.dateTimeFieldTableName == string.Empty)
            {
                return this.dateTimeFieldColumnName;
            }
            
            return this.dateTimeFieldTableName + "." + this.dateTimeFieldColumnName;
        }
    }
}
