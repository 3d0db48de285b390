/*
 * Fills a Letter passed in by the caller with fixed defaults for the appointment reminder,
 * including a new random FormID and the practice ID from Helper.MISC. DefaultLetterFactory creates
 * the Letter, sets Letter_Type and then calls DefineDefaultLetter.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Shared.Letters
{

    public class AppointmentReminder : IDefaultLetter
    {
        #region IDefaultLetter Members

        public void DefineDefaultLetter(ref Letter letter)
        {
            // A null letter is rejected before any field is written, so the caller never gets a
            // half-filled letter.
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            letter.Name = "Appointment Reminder";
            letter.Description = "*Appointment Reminder";
            letter.Template = "";
            letter.DeleteIndicator = "N";
            letter.Class = "L";
            letter.FormID = Guid.NewGuid().ToString();
            letter.PracticeID = Helper.MISC.PracticeID;
            letter.ExportHeader = new List<DataRepositoryModel>();
            letter.LetterBody = "";
            letter.ReposTypeDefault = "Y";
               

        }

        #endregion
    }
}
