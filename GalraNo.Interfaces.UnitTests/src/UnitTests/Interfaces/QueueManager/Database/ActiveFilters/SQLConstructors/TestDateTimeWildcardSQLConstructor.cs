/*
 * Pins down how DateTimeWildcardSQLConstructor turns a partly typed mm/dd/yyyy search string into
 * a SQL WHERE fragment built from DATEPART tests on Table.Field. The constructor takes a table
 * name, a column name and the search string. WhereStatement covers only the part typed so far, and
 * a trailing lone digit is widened to every value it could begin. Changing any of the three
 * properties after construction rebuilds WhereStatement, as the last three tests check.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters.SQLConstructors
{
    [TestFixture]
    public class TestDateTimeWildcardSQLConstructor
    {
        private const string TableName = "Table";
        private const string FieldName = "Field";

        [Test]
        public void Test_Blank_Search_String()
        {
            var constructor = new DateTimeWildcardSQLConstructor(TableName, FieldName, string.Empty);
            // An empty search yields an empty fragment, not a condition.
            Assert.AreEqual(constructor.WhereStatement, string.Empty);
        }

        [Test]
        public void Test_One_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "1");
            // A lone 1 could begin months 10 to 12, so it matches month 1 or any month >= 10. A
            // lone 9 can only be month 9, and a lone 0 is a leading zero, so any month below 10
            // matches.
            Assert.AreEqual(constructor1.WhereStatement, "((DATEPART(mm, Table.Field) = 1) OR (DATEPART(mm, Table.Field) >= 10))");

            var constructor2 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "9");
            Assert.AreEqual(constructor2.WhereStatement, "(DATEPART(mm, Table.Field) = 9)");

            var constructor3 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "0");
            Assert.AreEqual(constructor3.WhereStatement, "(DATEPART(mm, Table.Field) < 10)");

        }

        [Test]
        public void Test_Two_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "05");
            // Two digits form a complete month and are compared as typed, keeping the leading zero
            // of "05".
            Assert.AreEqual(constructor1.WhereStatement, "(DATEPART(mm, Table.Field) = 05)");
        }

        [Test]
        public void Test_Three_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "07");
            var constructor2 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "07/");
            // A trailing slash adds no condition, so "07/" builds the same fragment as "07".
            Assert.AreEqual(constructor1.WhereStatement, constructor2.WhereStatement);
        }

        [Test]
        public void Test_Four_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "03/3");
            // The day's first digit is widened like the month's: 3 matches day 3 or days 30 to 39,
            // 9 matches only day 9, and 0 matches any day below 10. The month and day conditions
            // are joined with AND.
            Assert.AreEqual(constructor1.WhereStatement, "(DATEPART(mm, Table.Field) = 03) AND ((DATEPART(dd, Table.Field) = 3) OR ((DATEPART(dd, Table.Field) >= 30) AND (DATEPART(dd, Table.Field) <= 39)))");

            var constructor2 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "03/9");
            Assert.AreEqual(constructor2.WhereStatement, "(DATEPART(mm, Table.Field) = 03) AND (DATEPART(dd, Table.Field) = 9)");

            var constructor3 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "03/0");
            Assert.AreEqual(constructor3.WhereStatement, "(DATEPART(mm, Table.Field) = 03) AND (DATEPART(dd, Table.Field) < 10)");
        }

        [Test]
        public void Test_Five_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "10/05");
            // With a complete month and day, both are compared exactly as typed, leading zeros
            // included.
            Assert.AreEqual(constructor1.WhereStatement, "(DATEPART(mm, Table.Field) = 10) AND (DATEPART(dd, Table.Field) = 05)");
        }

        [Test]
        public void Test_Six_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "11/23");
            var constructor2 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "11/23/");
            // As with the month, a slash after a complete day adds nothing, so "11/23/" equals
            // "11/23".
            Assert.AreEqual(constructor1.WhereStatement, constructor2.WhereStatement);
        }

        [Test]
        public void Test_Seven_Char_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "01/05/1");
            // A single year digit 1 is widened to the range 1000 through 1999 and ANDed after the
            // exact month and day.
            Assert.AreEqual(constructor1.WhereStatement, "(DATEPART(mm, Table.Field) = 01) AND (DATEPART(dd, Table.Field) = 05) AND ((DATEPART(yyyy, Table.Field) >= 1000) AND (DATEPART(yyyy, Table.Field) <= 1999))");
        }

        [Test]
        public void Test_Full_Search_String()
        {
            var constructor1 = new DateTimeWildcardSQLConstructor(TableName, FieldName, "12/02/1980");
            // A full date compares month, day and year exactly, with three ANDed conditions.
            Assert.AreEqual(constructor1.WhereStatement, "(DATEPART(mm, Table.Field) = 12) AND (DATEPART(dd, Table.Field) = 02) AND (DATEPART(yyyy, Table.Field) = 1980)");
        }

        [Test]
        public void Test_Column_Name_Change_Recreates_Where_Statement()
        {
            var constructor = new DateTimeWildcardSQLConstructor(TableName, FieldName, "1");
            // Setting only the column name rebuilds WhereStatement against Field2 while keeping
            // the search "1" and its >= 10 branch.
            constructor.DateTimeFieldColumnName = "Field2";
            Assert.AreEqual(constructor.WhereStatement, "((DATEPART(mm, Table.Field2) = 1) OR (DATEPART(mm, Table.Field2) >= 10))");
            Assert.AreEqual(constructor.DateTimeFieldColumnName, "Field2");
        }

        [Test]
        public void Test_Table_Name_Change_Recreates_Where_Statement()
        {
            var constructor = new DateTimeWildcardSQLConstructor(TableName, FieldName, "1");
            // Changing the table name likewise rebuilds the fragment, and the getter returns the
            // new name.
            constructor.DateTimeFieldTableName = "Table2";
            Assert.AreEqual(constructor.WhereStatement, "((DATEPART(mm, Table2.Field) = 1) OR (DATEPART(mm, Table2.Field) >= 10))");
            Assert.AreEqual(constructor.DateTimeFieldTableName, "Table2");
        }

        [Test]
        public void Test_Date_Time_String_Change_Recreates_Where_Statement()
        {
            var constructor = new DateTimeWildcardSQLConstructor(TableName, FieldName, "1");
            // Replacing the search with "2" drops the >= 10 branch, since 2 cannot begin a
            // two-digit month.
            constructor.DateSearchString = "2";
            Assert.AreEqual(constructor.WhereStatement, "(DATEPART(mm, Table.Field) = 2)");
            Assert.AreEqual(constructor.DateSearchString, "2");
        }
    }
}
