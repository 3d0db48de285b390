/*
 * Checks DateOfBirthStringFormatter.Format, which turns a yyyyMMdd string into MM/dd/yyyy and
 * returns an empty string for input it cannot use.
 */
#region Namespace

using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using NUnit.Framework;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.UI
{
    [TestFixture]
    public class TestDateOfBirthStringFormatter
    {
        [Test]
        public void Test_Empty_DOB()
        {
            Assert.AreEqual(DateOfBirthStringFormatter.Format(string.Empty), string.Empty);

        
        }
        [Test]
        public void Test_Null_DOB()
        {
            // Null input yields an empty string rather than throwing, just as empty input does.
            Assert.AreEqual(DateOfBirthStringFormatter.Format(null), string.Empty);
        }
        [Test]
        public void Test_DOB_With_Seven_Characters()
        {
            // Seven characters are too short for a full date, so the result is empty.
            Assert.AreEqual(DateOfBirthStringFormatter.Format("1987090"), string.Empty);
            
        }
        [Test]
        public void Test_DOB_Formatter()
        {
            Assert.AreEqual(DateOfBirthStringFormatter.Format("19991224"), "12/24/1999");
            // Leading zeros are kept: "19000115" gives "01/15/1900".
            Assert.AreEqual(DateOfBirthStringFormatter.Format("19000115"), "01/15/1900");
        }
        [Test]
        public void Test_DOB_In_YYYYMMDDhhmm_Format()
        {
            // A twelve-character value that also carries hours and minutes keeps only the date
            // part: "198709051024" gives "09/05/1987".
            Assert.AreEqual(DateOfBirthStringFormatter.Format("198709051024"), "09/05/1987");
        }
    }
}
