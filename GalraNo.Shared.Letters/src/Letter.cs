using System;
using System.Collections.Generic;

namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// A letter template: its row fields, body, merge-field aliases, export header and page set-up.
    /// Stored serialized in the letter row (Serializer, LetterBinder bind it back by this name).
    /// </summary>
    [Serializable]
    public class Letter
    {
        public string FormID { get; set; }
        public string PracticeID { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Letter_Type { get; set; }
        public string Class { get; set; }
        public string Template { get; set; }
        public string DeleteIndicator { get; set; }
        public string ReposTypeDefault { get; set; }
        public string LetterBody { get; set; }
        public string SourceRefID { get; set; }
        public bool ShowLetterHeader { get; set; }
        public List<Utilities.AliasToken> AliasTokenTable { get; set; }
        public List<DataRepositoryModel> ExportHeader { get; set; }
        public LetterPageSetup PageSetup { get; set; }
        public string CreatedBy { get; set; }
        public string CreatedDate { get; set; }
        public string ModifiedBy { get; set; }
        public string ModifiedDate { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string ModifiedFirstName { get; set; }
        public string ModifiedLastName { get; set; }
        public string Version { get; set; }
        public string LetterModelVersion { get; set; }

        public Letter()
        {
            PageSetup = new LetterPageSetup();
            // A new letter starts with an empty table of merge field aliases, which is saved with it; every read
            // reconciles the table (LetterRepository.ReconcileAliasFieldNumbers) without a null check.
            AliasTokenTable = new List<Utilities.AliasToken>();
        }
    }

    /// <summary>
    /// Page size and margins of a letter, in the editor's page units.
    /// </summary>
    [Serializable]
    public class LetterPageSetup
    {
        public double LeftMargin { get; set; }
        public double TopMargin { get; set; }
        public double RightMargin { get; set; }
        public double BottomMargin { get; set; }
        public double PageHeight { get; set; }
        public double PageWidth { get; set; }

        public void SetMargins(double left, double top, double right, double bottom)
        {
            LeftMargin = left;
            TopMargin = top;
            RightMargin = right;
            BottomMargin = bottom;
        }
    }
}
