/*
 * Fills a Letter with the recall plan defaults: class "D", an empty template and body, an empty
 * export header list and the current practice ID.
 */
using System;

namespace GalraNo.Shared.Letters
{
    class RecallLetter : IDefaultLetter
    {
        #region IDefaultLetter Members
        

        public void DefineDefaultLetter(ref Letter letter)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            letter.Name = "Recall Plan";
            letter.Description = "*Recall Plan";
            letter.Template = "";
            letter.DeleteIndicator = "N";
            letter.Class = "D";
            // Guid.NewGuid gives each call its own FormID, so letters built by repeated calls get
            // different IDs.
            letter.FormID = Guid.NewGuid().ToString();
            letter.PracticeID = Helper.MISC.PracticeID;
            letter.ExportHeader = new System.Collections.Generic.List<DataRepositoryModel>();
            letter.LetterBody = "";
            letter.ReposTypeDefault = "Y";
        }

        #endregion
    }
}
