/*
 * Exercises CommandLineParser.Parse with a range of argument arrays and checks only the
 * SupportMode flag of the CommandLineResult it returns. Each test assigns the shared args field,
 * calls Parse on the parser built in SetUp, and asserts the flag. Null, empty and unrecognised
 * input leave support mode off. A support tag in mixed case, with a '-' or '/' prefix, switches it
 * on, including when it follows other arguments.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.CommandLine
{
	using GalraNo.Interfaces.Installation.CommandLine;
	using NUnit.Framework;

	[TestFixture]
	public class TestCommandLineParser
	{
		#region Fields (2)

		private CommandLineParser sut = null;
		private string[] args;

		#endregion Fields



		#region Setup/Teardown

		[SetUp]
		public void SetUp()
		{
			// Rebuilt before every test so each case starts from a newly constructed parser.
			sut = new CommandLineParser();
		}

		#endregion Setup/Teardown

		#region Public Methods (7)

		/// <summary>
		/// Null input must not throw; Parse has to hand back a result whose SupportMode is false.
		/// </summary>
		[Test]
		public void Test_Parse_With_Null_Args()
		{
			// Setup
			args = null;

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(false, result.SupportMode);
		}

		[Test]
		public void Test_Parse_With_No_Args()
		{
			// Setup
			args = new string[] { };

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(false, result.SupportMode);
		}

		[Test]
		public void Test_Parse_With_Unknown_Argument()
		{
			// Setup
			args = new string[] { "puppet" };

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(false, result.SupportMode);
		}

		/// <summary>
		/// Mixed case '-suPPort' still sets the flag, so matching the tag after a dash ignores
		/// letter case.
		/// </summary>
		[Test]
		public void Test_Parse_With_Support_Tag1()
		{
			// Setup
			args = new string[] { "-suPPort" };

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(true, result.SupportMode);
		}

		/// <summary>
		/// The same check with the '/' prefix and a different mix of upper and lower case.
		/// </summary>
		[Test]
		public void Test_Parse_With_Support_Tag2()
		{
			// Setup
			args = new string[] { "/SUPPORt" };

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(true, result.SupportMode);
		}
		/// <summary>
		/// '/icecream' has a prefix but an unknown name, and 'skimmed' has no prefix; neither may
		/// turn support mode on.
		/// </summary>
		[Test]
		public void Test_Parse_Without_Support_Tag_And_Multiple_Arguments()
		{
			// Setup
			args = new string[] { "-hypnosis", "skimmed", "/icecream" };

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(false, result.SupportMode);
		}
		/// <summary>
		/// The tag is the last of three arguments, so Parse must look past earlier unrelated ones
		/// rather than only at the first.
		/// </summary>
		[Test]
		public void Test_Parse_With_Support_Tag_And_Multiple_Arguments()
		{
			// Setup
			args = new string[] { "-hypnosis", "skimmed", "/SUPPORt" };

			// Execute
			CommandLineResult result = sut.Parse(args);

			// Assert
			Assert.AreEqual(true, result.SupportMode);
		}
		#endregion Public Methods
	}
}
