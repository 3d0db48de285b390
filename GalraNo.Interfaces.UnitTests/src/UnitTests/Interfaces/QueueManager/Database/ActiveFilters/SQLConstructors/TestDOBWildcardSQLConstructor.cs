/*
 * Checks the SQL that DOBWildcardSQLConstructor builds from a partly typed date of birth in
 * month/day/year form. Each test compares WhereStatement with a literal. The expected patterns
 * treat the column as eight characters: the year comes first, the month sits in characters five
 * and six, and the day is last. Month, day and year clauses are joined with '  AND ', and each
 * clause ends in a space.
 */
using NUnit.Framework;

using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors;


namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Database.ActiveFilters.SQLConstructors
{
  [TestFixture]
  public class TestDOBWildcardSQLConstructor
  {
    /// <summary>
    /// Column name passed to every constructor; it appears verbatim in each expected LIKE clause.
    /// </summary>
    private const string FieldName = "Field";

    [Test]
    public void Test_Blank_Search_String()
    {
      // An empty search string must give an empty WhereStatement, not an empty pair of brackets.
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "");

      Assert.AreEqual(sqlConstructor.WhereStatement, string.Empty);
    }

    [Test]
    public void Test_One_Char_Search_String()
    {
      // A lone month digit can be ambiguous. '1' could start 10 to 12 or be the second digit of
      // 01, so both positions are ORed. '9' can only mean 09, so it is padded. '0' fixes only the
      // first month digit.
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "1");
      Assert.AreEqual(sqlConstructor.WhereStatement, "((Field LIKE '____1___') OR (Field LIKE '_____1__')) ");

      DOBWildcardSQLConstructor sqlConstructor2 = new DOBWildcardSQLConstructor(FieldName, "9");
      Assert.AreEqual(sqlConstructor2.WhereStatement, "(Field LIKE '____09__') ");

      DOBWildcardSQLConstructor sqlConstructor3 = new DOBWildcardSQLConstructor(FieldName, "0");
      Assert.AreEqual(sqlConstructor3.WhereStatement, "(Field LIKE '____0___') ");
    }

    [Test]
    public void Test_Two_Char_Search_String()
    {
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "01");
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '____01__') ");
    }

    [Test]
    public void Test_Three_Char_Search_String()
    {
      // A trailing slash after a complete month must not change the result.
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "06");
      DOBWildcardSQLConstructor sqlConstructor2 = new DOBWildcardSQLConstructor(FieldName, "06/");
      Assert.AreEqual(sqlConstructor.WhereStatement, sqlConstructor2.WhereStatement);
    }

    [Test]
    public void Test_Four_Char_Search_String()
    {
      // A single day digit of 1 could start a day such as 1x or end one such as x1, so '%1_' and
      // '%1' are ORed. A 5 cannot start a valid day, so only '%5' is kept.
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "01/1");
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '____01__')  AND ((Field LIKE '%1_') OR (Field LIKE '%1')) ");

      DOBWildcardSQLConstructor sqlConstructor2 = new DOBWildcardSQLConstructor(FieldName, "01/5");
      Assert.AreEqual(sqlConstructor2.WhereStatement, "(Field LIKE '____01__')  AND (Field LIKE '%5') ");
    }

    [Test]
    public void Test_Five_Char_Search_String()
    {
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "08/21");
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '____08__')  AND (Field LIKE '%21') ");
    }

    [Test]
    public void Test_Six_Char_Search_String()
    {
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "05/15");
      DOBWildcardSQLConstructor sqlConstructor2 = new DOBWildcardSQLConstructor(FieldName, "05/15/");
      Assert.AreEqual(sqlConstructor.WhereStatement, sqlConstructor2.WhereStatement);
    }

    [Test]
    public void Test_Seven_Char_Search_String()
    {
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "02/10/1");
      // A partial year becomes a prefix match on the leading characters.
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '____02__')  AND (Field LIKE '%10')  AND (Field LIKE '1%') ");
    }

    [Test]
    public void Test_Full_Search_String()
    {
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "12/25/1975");
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '____12__')  AND (Field LIKE '%25')  AND (Field LIKE '1975%') ");
    }

    [Test]
    public void Test_Search_String_With_Empty_Month()
    {
      // With nothing before the first slash, the month clause is left out and the result starts
      // with the day clause.
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "/25/1975");
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '%25')  AND (Field LIKE '1975%') ");
    }

    [Test]
    public void Test_Extra_Characters_Are_Removed_From_Search_String()
    {
      // Each part is cut to its width: month 123 becomes 12, day 257 becomes 25 and year 19759
      // becomes 1975.
      DOBWildcardSQLConstructor sqlConstructor = new DOBWildcardSQLConstructor(FieldName, "123/257/19759");
      Assert.AreEqual(sqlConstructor.WhereStatement, "(Field LIKE '____12__')  AND (Field LIKE '%25')  AND (Field LIKE '1975%') ");
    }
  }
}
