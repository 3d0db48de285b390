/*
 * Fills a Letter with the demand account defaults: class "A", template "12", an empty body, a new
 * random FormID and the current practice ID. ExportHeader is left null, while the appointment
 * reminder, budget and recall builders set an empty list.
 */
using System;

namespace GalraNo.Shared.Letters
{
    internal class DemandAccount : IDefaultLetter
    {
        #region IDefaultLetter Members

        public void DefineDefaultLetter(ref Letter letter)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            letter.Name = "Demand Account";
            letter.Description = "*Demand Account";
            letter.Template = "12";
            letter.DeleteIndicator = "N";
            letter.Class = "A";
            letter.FormID = Guid.NewGuid().ToString();
            letter.PracticeID = Helper.MISC.PracticeID;
            letter.ExportHeader = null;
            letter.LetterBody = "";
            letter.ReposTypeDefault = "Y";

        }

        #endregion
    }
}
