/*
 * Builds a SQL WHERE fragment that matches a partial date of birth, typed as month/day/year,
 * against a field. The constructor runs the whole pipeline once. The search text is split into
 * month, day and year tokens, and each token is cut down to digits and capped in length. Each
 * non-empty token then becomes a LIKE condition, and these are joined with AND into
 * WhereStatement. The patterns treat the field as a digit string with the year first, the month in
 * the fifth and sixth characters and the day at the end.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors
{
    public class DOBWildcardSQLConstructor
    {
        public DOBWildcardSQLConstructor(string fieldName, string dobSearchString)
        {
            WhereStatement = string.Empty;
            MonthSearchString = string.Empty;
            DaySearchString = string.Empty;
            YearSearchString = string.Empty;

            // On null or empty input, WhereStatement stays empty and FieldName is never set, so no
            // condition is produced.
            if (dobSearchString == null || dobSearchString.Length == 0)
            {
                return;
            }

            FieldName = fieldName;
            CreateWhereStatement(dobSearchString);
        }

        private string FieldName { get; set; }
        private string MonthSearchString { get; set; }
        private string DaySearchString { get; set; }
        private string YearSearchString { get; set; }
        public string WhereStatement { get; private set; }

        private void CreateWhereStatement(string dobSearchString)
        {
            ParseSearchString(dobSearchString);
            CleanTokens();
            SetWhereString();
        }

        private void ParseSearchString(string dobSearchString)
        {
            if (dobSearchString == string.Empty)
            {
                return;
            }

            // Input of one or two characters is taken whole as a month, so "3" and "3/" both end
            // up as month "3" after cleaning.
            if (dobSearchString.Length < 3)
            {
                MonthSearchString = dobSearchString;
                return;
            }
        
            // Longer input is split on '/', so "12/05/1980" gives month "12", day "05" and year
            // "1980". Parts after the third are ignored, and a missing part stays empty.
            string[] splitDob = dobSearchString.Split('/');

            if (splitDob.Length > 0)
            {
                MonthSearchString = splitDob[0];
            }

            if (splitDob.Length > 1)
            {
                DaySearchString = splitDob[1];
            }

            if (splitDob.Length > 2)
            {
                YearSearchString = splitDob[2];
            }
        }

        private void CleanTokens()
        {
            CleanMonthToken();
            CleanDayToken();
            CleanYearToken();
        }

        private void CleanMonthToken()
        {
            MonthSearchString = CleanToken(MonthSearchString, 2);
        }

        private void CleanDayToken()
        {
            DaySearchString = CleanToken(DaySearchString, 2);
        }

        private void CleanYearToken()
        {
            YearSearchString = CleanToken(YearSearchString, 4);
        }

        /// <summary>
        /// Keeps only digit characters, then truncates to maxLength: "1a9x" with maxLength 2
        /// becomes "19", and "19805" with maxLength 4 becomes "1980". A token with no digits
        /// becomes empty and adds no condition.
        /// </summary>
        private string CleanToken(string originalString, int maxLength)
        {
            string cleanMonth = string.Empty;

            foreach (char inspectedChar in originalString)
            {
                if (char.IsDigit(inspectedChar))
                {
                    cleanMonth += inspectedChar;
                }
            }

            if (cleanMonth.Length > maxLength)
            {
                cleanMonth = cleanMonth.Substring(0, maxLength);
            }

            return cleanMonth;
        }

        private void SetWhereString()
        {
            // If no token kept a digit after cleaning, the result is empty.
            if (   MonthSearchString == string.Empty
                && DaySearchString == string.Empty
                && YearSearchString == string.Empty)
            {
                WhereStatement = string.Empty;
                return;
            }

            string monthWhere = GetMonthWhere();
            string dayWhere = GetDayWhere();
            string yearWhere = GetYearWhere();

            WhereStatement = string.Empty;

            // Fragments are appended in month, day, year order, with " AND " only between
            // non-empty ones.
            if (monthWhere != string.Empty)
            {
                WhereStatement += monthWhere;
            }

            if (dayWhere != string.Empty)
            {
                if (WhereStatement != string.Empty)
                {
                    WhereStatement += " AND ";
                }

                WhereStatement += dayWhere;
            }

            if (yearWhere != string.Empty)
            {
                if (WhereStatement != string.Empty)
                {
                    WhereStatement += " AND ";
                }

                WhereStatement += yearWhere;
            }
        }

        private string GetMonthWhere()
        {
            if (MonthSearchString.Length == 0)
            {
                return string.Empty;
            }

            // A single month digit may be the first or the only digit of the month. "0" matches
            // any month starting with 0, and "1" matches months starting with 1 (10 to 12) or
            // ending with 1 (01, 11). Any other digit d can only mean month 0d.
            if (MonthSearchString.Length == 1)
            {
                if (MonthSearchString == "0")
                {
                    return string.Format("({0} LIKE '____0___') ", FieldName);
                }

                if (MonthSearchString == "1")
                {
                    return string.Format("(({0} LIKE '____1___') OR ({0} LIKE '_____1__')) ", FieldName);
                }
                        
                return string.Format("({0} LIKE '____0{1}__') ", FieldName, MonthSearchString);
            }

            // Two month digits must match characters five and six exactly.
            return string.Format("({0} LIKE '____{1}__') ", FieldName, MonthSearchString);
        }

        private string GetDayWhere()
        {
            if (DaySearchString.Length == 0)
            {
                return string.Empty;
            }

            // A single day digit from 0 to 3 may be the first or the last digit of the day, so
            // both positions are tried. A digit from 4 to 9 can only be the last digit.
            if (DaySearchString.Length == 1)
            {
                if (DaySearchString == "0" || DaySearchString == "1" || DaySearchString == "2" || DaySearchString == "3")
                {
                    return string.Format("(({0} LIKE '%{1}_') OR ({0} LIKE '%{1}')) ", FieldName, DaySearchString);
                }

                return string.Format("({0} LIKE '%{1}') ", FieldName, DaySearchString);
            }

            // Two day digits must be the final two characters of the field.
            return string.Format("({0} LIKE '%{1}') ", FieldName, DaySearchString);
        }

        private string GetYearWhere()
        {
            if (YearSearchString.Length == 0)
            {
                return string.Empty;
            }
            // The year matches as a prefix, so "19" matches any year starting with 19.
            return string.Format("({0} LIKE '{1}%') ", FieldName, YearSearchString);
        }
    }
}
