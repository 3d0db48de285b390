/*
 * Fills a Letter with defaults for the budget letter family, where the name and description depend
 * on the Letter_Type already set on the letter. DefineDefaultLetter stores the letter in
 * CurrentLetter, and Setup then reads it from there, so the assignment has to come first. The
 * other fields are the same for all seven budget types, and every call creates a new random
 * FormID.
 */
using System;

namespace GalraNo.Shared.Letters
{
    public class BudgetLetter : IDefaultLetter
    {

        #region IDefaultLetter Members
        public void DefineDefaultLetter(ref Letter letter)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            // Setup takes no parameter and works on CurrentLetter. This must be set before Setup
            // runs, and it stays pointing at the last letter filled.
            CurrentLetter = letter;
            Setup();
            // Template is "12" here, as for both demand letters, while the appointment reminder
            // and recall builders leave it empty.
            letter.Template = "12";
            letter.DeleteIndicator = "N";
            letter.Class = "L";
            letter.FormID = Guid.NewGuid().ToString();
            letter.PracticeID = Helper.MISC.PracticeID;
            letter.ExportHeader = new System.Collections.Generic.List<DataRepositoryModel>();
            letter.LetterBody = "";
            letter.ReposTypeDefault = "Y";

        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Maps each of the seven budget type codes to a name, and uses that name with an asterisk
        /// in front as the description. For example, "FTBDGTDFNCT" becomes "Budget Pre-List". An
        /// unknown or null Letter_Type goes to the default branch and leaves Name and Description
        /// as they were.
        /// </summary>
        private void Setup()
        {
            switch (CurrentLetter.Letter_Type)
            {
                case "FTBDGTFIRST":
                    CurrentLetter.Name = "Budget First";
                    CurrentLetter.Description = "*Budget First";
                    break;
                case "FTBDGTNORMAL":
                    CurrentLetter.Name = "Budget Normal";
                    CurrentLetter.Description = "*Budget Normal";
                    break;
                case "FTBDGTFINAL":
                    CurrentLetter.Name = "Budget Final";
                    CurrentLetter.Description = "*Budget Final";
                    break;
                case "FTBDGTDLQNT":
                    CurrentLetter.Name = "Budget Delinquent";
                    CurrentLetter.Description = "*Budget Delinquent";
                    break;
                case "FTBDGTDFNCT":
                    CurrentLetter.Name = "Budget Pre-List";
                    CurrentLetter.Description = "*Budget Pre-List";
                    break;
                case "FTBDGTMISSD":
                    CurrentLetter.Name = "Budget Missed Payment";
                    CurrentLetter.Description = "*Budget Missed Payment";
                    break;
                case "FTBDGTUNDER":
                    CurrentLetter.Name = "Budget Underpayment";
                    CurrentLetter.Description = "*Budget Underpayment";
                    break;
                default:
                    return;

            }
        }
         #endregion

        #region Private Members

        private Letter CurrentLetter { get; set; }

        #endregion
    }
}
