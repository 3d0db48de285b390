using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Shared.Letters;
using Xunit;

namespace GalraNo.Letters.Tests
{
    /// <summary>
    /// The letter list (LettersList binds LetterRepository.GetAll) after letters are made as the letter setup makes them
    /// (a letter type's default letter, saved as it is): each is listed, read back with its table of merge field aliases.
    /// </summary>
    public class LetterListDefaultLettersTests
    {
        private static MITAREXMisc Practice(DatabaseClient db)
        {
            db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0551'");
            var misc = new MITAREXMisc { PracticeID = "0551", EnterpriseID = "00551", User = "551", SilentMode = true };
            new DataRepositoryProcess(misc);
            return misc;
        }

        [Fact]
        public void TwoLettersOfTheSetupAreListed()
        {
            using (var db = SnapshotTests.Open())
            {
                var misc = Practice(db);
                var made = new List<string>();
                foreach (string type in new[] { "FTBDGTFIRST", "FTBDGTMISSD" })
                {
                    Letter letter = new DefaultLetterFactory().DefaultLetter<BudgetLetter>(type);
                    Assert.True(new LetterRepository(misc).CreateLetter(ref letter));
                    made.Add(letter.FormID);
                }

                List<Letter> listed = new LetterRepository(misc).GetAll();

                db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0551'");
                Assert.Equal(new[] { "Budget First 1", "Budget Missed Payment 1" }, listed.Select(l => l.Name).ToArray());
                Assert.Equal(made.OrderBy(f => f), listed.Select(l => l.FormID).OrderBy(f => f));
                Assert.All(listed, l => Assert.Empty(l.AliasTokenTable));
            }
        }

        [Fact]
        public void ARowWithoutItsLetterIsListedAsAnEmptyLetter()
        {
            using (var db = SnapshotTests.Open())
            {
                var misc = Practice(db);
                db.ExecuteNonQuery("INSERT INTO forms (practice_id, form_id, letter_type, name, delete_ind, version) VALUES ('0551', '05510000-0000-0000-0000-000000000001', 'FTBDGTFINAL', 'Budget Final', 'N', '2')");

                List<Letter> listed = new LetterRepository(misc).GetAll();

                db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0551'");
                Assert.Equal("2", listed.Single().Version);
                Assert.Null(listed.Single().FormID);
            }
        }
    }
}
