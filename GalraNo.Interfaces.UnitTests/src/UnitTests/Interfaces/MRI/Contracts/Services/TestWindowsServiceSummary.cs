/*
 * Checks WindowsServiceSummary.CompareTo. A null argument ranks below any instance and returns 1,
 * and an argument that is not a summary throws ArgumentException. Ordering goes by Name alone,
 * with the exact values 1, 0 and -1 expected.
 */
using System;
using GalraNo.Interfaces.MRI.Contracts.Services;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Contracts.Services
{
	[TestFixture]
	public class TestWindowsServiceSummary
	{
		[Test]
		public void Test_IComparable_With_Null()
		{
			var sut = new WindowsServiceSummary{ Name = "Aaa", Path = "Bbb" };

			Assert.AreEqual(sut.CompareTo(null), 1);
		}

		[Test]
		[ExpectedException(typeof(ArgumentException))]
		public void Test_IComparable_With_Incompatible_Type()
		{
			var sut = new WindowsServiceSummary{ Name = "Aaa", Path = "Bbb" };

			// A string argument must raise ArgumentException.
			sut.CompareTo("seven");
		}

		[Test]
		public void Test_IComparable()
		{
			var wss1 = new WindowsServiceSummary{ Name = "Bbb", Path = "111" };
			var wss2 = new WindowsServiceSummary{ Name = "Aaa", Path = "111" };
			var wss3 = new WindowsServiceSummary{ Name = "Ccc", Path = "111" };
			var wss4 = new WindowsServiceSummary{ Name = "Bbb", Path = "222" };

			Assert.AreEqual(wss1.CompareTo(wss1), 0);
			// "Bbb" against "Aaa" must give exactly 1, not merely a positive number.
			Assert.AreEqual(wss1.CompareTo(wss2), 1);
			Assert.AreEqual(wss1.CompareTo(wss3), -1);
			// Same Name with a different Path gives 0, so Path plays no part in the comparison.
			Assert.AreEqual(wss1.CompareTo(wss4), 0);
		}
	}
}
