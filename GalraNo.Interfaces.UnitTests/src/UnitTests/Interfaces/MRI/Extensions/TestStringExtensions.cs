/*
 * Checks two string extensions. GetIndexOfNthOccurenceOfChar returns the zero-based index of the
 * n-th match, with n starting at 1, or -1 when there are fewer than n matches. CountOccurences
 * counts every match, including those at the first and last positions.
 */
using NUnit.Framework;
using GalraNo.Interfaces.MRI.Extensions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Extensions
{
	[TestFixture]
	public class TestStringExtensions 
	{
		[Test]
		public void Test_Get_Index_Of_Nth_Occurence_Of_Char()
		{
			Assert.AreEqual(-1, "ABCDEFG".GetIndexOfNthOccurenceOfChar('h', 1));
			// "ABCDEFGE" holds only two 'E's, so asking for the third gives -1.
			Assert.AreEqual(-1, "ABCDEFGE".GetIndexOfNthOccurenceOfChar('E', 3));
			Assert.AreEqual(0, "ABCDEFGE".GetIndexOfNthOccurenceOfChar('A', 1));
			Assert.AreEqual(6, "ABCDEFG".GetIndexOfNthOccurenceOfChar('G', 1));
			Assert.AreEqual(7, "ABCDEFGA".GetIndexOfNthOccurenceOfChar('A', 2));
			// 'E' sits at indices 4, 5, 9, 10 and 13, so the fourth is 10.
			Assert.AreEqual(10, "ABCDEEFGHEEIJE".GetIndexOfNthOccurenceOfChar('E', 4));
		}

		[Test]
		public void Test_Count_Occurences()
		{
			Assert.AreEqual(0, "abcdef".CountOccurences('g'));
			Assert.AreEqual(1, "abcdef".CountOccurences('a'));
			Assert.AreEqual(1, "abcdef".CountOccurences('f'));
			Assert.AreEqual(2, "abcdefedcba".CountOccurences('a'));
			Assert.AreEqual(5, "abcedefeeedcba".CountOccurences('e'));
			// 'g' at 1, 3, 5, 7 and 8 gives 5, so adjacent matches are each counted.
			Assert.AreEqual(5, "bgbgbgbgg".CountOccurences('g'));
		}
	}
}
