using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Shared.Letters;
using Xunit;

namespace GalraNo.Letters.Tests
{
    /// <summary>
    /// The letter list (LettersList binds LetterRepository.GetAll): the practice's letters, read from forms with their
    /// writers' names (T-SQL table hints without WITH, "forms(NOLOCK)", as SQL Server takes them).
    /// </summary>
    public class LetterListWriterTests
    {
        [Fact]
        public void ASavedLetterIsListedWithItsWriter()
        {
            using (var db = SnapshotTests.Open())
            {
                db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0471'");
                db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id = 471");
                db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, enterprise_id, last_name, first_name, mi, privacy_level, delete_ind) "
                    + "VALUES (471, 'letters471', '00471', 'Writer', 'Wendy', '', 0, 'N')");
                var misc = new MITAREXMisc { PracticeID = "0471", EnterpriseID = "00471", User = "471", SilentMode = true };
                new DataRepositoryProcess(misc);
                Letter letter = new DefaultLetterFactory().DefaultLetter<BudgetLetter>("FTBDGTMISSD");
                // As the letter editor saves it: with its (empty) table of merge field aliases.
                letter.AliasTokenTable = new List<GalraNo.Shared.Letters.Utilities.AliasToken>();
                Assert.True(new LetterRepository(misc).CreateLetter(ref letter));

                List<Letter> listed = new LetterRepository(misc).GetAll();

                db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0471'");
                db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id = 471");
                Assert.Equal(new[] { letter.FormID }, listed.Select(l => l.FormID).ToArray());
                Assert.Equal("Writer", listed[0].LastName);
            }
        }
    }
}
