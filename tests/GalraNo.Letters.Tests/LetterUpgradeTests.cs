using GalraNo.Shared.Letters;
using Xunit;

namespace GalraNo.Letters.Tests
{
    // The 5.6 letter upgrade: old field codes (&H<number>&) in a letter body become the new field
    // aliases of the letter's type.
    public class LetterUpgradeTests
    {
        private static string Upgrade(string letterType, string body)
        {
            var letter = new Letter { Letter_Type = letterType, LetterBody = body };
            ConversionUtilities.CreateAliasTokenTable(ref letter);
            return letter.LetterBody;
        }

        [Fact]
        public void EachBudgetLetterGetsTheFieldsOfItsOwnType()
        {
            Assert.Equal("Signed &budget_first_contract_date&", Upgrade("FTBDGTFIRST", "Signed &H17&"));
            Assert.Equal("Signed &budget_final_contract_date& at AT&T", Upgrade("FTBDGTFINAL", "Signed &H17& at AT&T"));
        }

        [Fact]
        public void DemandAccountLetterGetsTheLastLetterDate()
        {
            Assert.Equal("Last letter &last_letter_date&", Upgrade("FTDEMANDACCT", "Last letter &H17&"));
        }
    }
}
