using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Shared.Letters;
using Xunit;

namespace GalraNo.Letters.Tests
{
    /// <summary>A serializable type that is no part of a letter or a snapshot; it notes when it is read back.</summary>
    [Serializable]
    public class NotAStoredType
    {
        public static bool Read;

        [OnDeserialized]
        private void OnRead(StreamingContext context)
        {
            Read = true;
        }

        internal static string Base64()
        {
            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, new NotAStoredType());
                return Convert.ToBase64String(stream.ToArray());
            }
        }
    }

    /// <summary>The letter list (LetterRepository.GetAll) reads each row's stored letter_object.</summary>
    public class LetterObjectTypesTests
    {
        private static MITAREXMisc Practice(DatabaseClient db)
        {
            db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0552'");
            var misc = new MITAREXMisc { PracticeID = "0552", EnterpriseID = "00552", User = "552", SilentMode = true };
            new DataRepositoryProcess(misc);
            return misc;
        }

        [Fact]
        public void AStoredObjectOfAnotherTypeIsNotReadBack()
        {
            using (var db = SnapshotTests.Open())
            {
                var misc = Practice(db);
                db.ExecuteNonQuery("INSERT INTO forms (practice_id, form_id, letter_type, name, delete_ind, version, letter_object) VALUES ('0552', '05520000-0000-0000-0000-000000000001', 'FTBDGTFINAL', 'Budget Final', 'N', '2', @o)",
                    new SmartParam("@o", NotAStoredType.Base64(), System.Data.ParameterDirection.Input));
                NotAStoredType.Read = false;

                List<Letter> listed = new LetterRepository(misc).GetAll();

                db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0552'");
                Assert.Empty(listed);
                Assert.False(NotAStoredType.Read);
            }
        }

        [Fact]
        public void ALetterWithAliasesAndExportHeaderIsReadBack()
        {
            using (var db = SnapshotTests.Open())
            {
                var misc = Practice(db);
                Letter letter = new DefaultLetterFactory().DefaultLetter<BudgetLetter>("FTBDGTMISSD");
                letter.AliasTokenTable = new List<GalraNo.Shared.Letters.Utilities.AliasToken>
                {
                    new GalraNo.Shared.Letters.Utilities.AliasToken("3", "Patient Name", "person.last_name", "data")
                };
                letter.ExportHeader = new List<DataRepositoryModel> { new DataRepositoryModel { DisplayName = "Last Name", HeaderDefaultOrder = 2 } };
                letter.PageSetup.SetMargins(1, 2, 3, 4);
                Assert.True(new LetterRepository(misc).CreateLetter(ref letter));

                Letter listed = new LetterRepository(misc).GetAll().Single();

                db.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '0552'");
                Assert.Equal("person.last_name", listed.AliasTokenTable.Single().Token);
                Assert.Equal(2, listed.ExportHeader.Single().HeaderDefaultOrder);
                Assert.Equal(4, listed.PageSetup.BottomMargin);
            }
        }
    }
}
