/*
 * Fills a Letter with the demand encounter defaults. These match the demand account builder except
 * for the name, the description and class "L", and ExportHeader is left null.
 */
using System;

namespace GalraNo.Shared.Letters
{
    class DemandEncounter : IDefaultLetter
    {
        #region IDefaultLetter Members
        

        public void DefineDefaultLetter(ref Letter letter)
        {
            // Throws before writing anything, so a null letter is never partly filled.
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            letter.Name = "Demand Encounter";
            letter.Description = "*Demand Encounter";
            letter.Template = "12";
            letter.DeleteIndicator = "N";
            letter.Class = "L";
            letter.FormID = Guid.NewGuid().ToString();
            letter.PracticeID = Helper.MISC.PracticeID;
            letter.ExportHeader = null;
            letter.LetterBody = "";
            letter.ReposTypeDefault = "Y";
        }

        #endregion
    }
}
