/*
 * Runs a ZENREROPersonLookup in patient mode for the given user's enterprise and practice, using
 * the stored window handle as MainApphWnd. It maps the lookup's final status onto a
 * PersonInputResult. Completed or Created yields Matched with demographics copied from the chosen
 * person, and so does Cancelled when a person with a non-null PersonID remains. Every other
 * outcome is Cancelled. Exceptions become an Error result carrying the exception text.
 */
using System;
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Shared.PersonLookup;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    public class PersonFormInput : IPersonInput
    {
        /// <summary>
        /// The handle is stored as an int and passed through unchanged as MainApphWnd.
        /// </summary>
        private int parentFormHandle;
        private IUser user;

        public PersonFormInput (int formHandle, IUser user)
        {
            this.parentFormHandle = formHandle;
            this.user = user;
        }

        public PersonInputResult GetPersonInput()
        {
            try
            {
                ZENREROPersonLookup personLookup = new ZENREROPersonLookup();
                personLookup.Clear();
                personLookup.EnterpriseID = user.EnterpriseId;
                personLookup.PracticeID = user.PracticeId;
                // If the user id cannot be converted to an integer, Convert throws and the catch
                // below returns an Error result.
                personLookup.User = Convert.ToInt32(user.UserId);
                personLookup.MainApphWnd = this.parentFormHandle;
                personLookup.SourceApp = GalraNo.Epm.Components.Misc.SourceApplication.ClinicalLegacy;
                personLookup.Mode = GalraNo.Shared.PersonLookup.SearchMode.Patient;
                personLookup.AddModifyPatient = true;
                personLookup.AddModifyPerson = true;
                personLookup.ViewByDefault = ViewByDefaultValues.PatientNbr;
                personLookup.Go();

                // For Completed and Created, Person is read without a null check. A null Person
                // would throw, and the catch would return Error. The Cancelled branch checks
                // Person and PersonID first.
                if (personLookup.LookupStatus == GalraNo.Epm.Components.Misc.LookupSearchStatus.Completed ||
                    personLookup.LookupStatus == GalraNo.Epm.Components.Misc.LookupSearchStatus.Created ||
                    (personLookup.LookupStatus == GalraNo.Epm.Components.Misc.LookupSearchStatus.Cancelled && personLookup.Person != null && personLookup.Person.PersonID !=null ))
                {
                    // Only the home phone is carried into ContactInfo; no other contact numbers
                    // are mapped.
                    return new PersonInputResult()
                    {
                        Type = MatchInputType.Matched,
                        Input = new Demographics()
                        {
                            PersonId = personLookup.Person.PersonID,
                            PersonNumber = personLookup.Person.PersonNbr,
                            ContactInfo = new ContactInfo
                            {
                                Home = new Phone
                                {
                                    Number = personLookup.Person.HomePhone
                                }
                            },
                            DOB = personLookup.Person.BirthDate,
                            FirstName = personLookup.Person.FirstName,
                            MiddleName = personLookup.Person.MiddleName,
                            LastName = personLookup.Person.LastName,
                            Sex = personLookup.Person.Sex,
                            SSN = personLookup.Person.SSN
                        }
                    };
                }
                else
                {
                    return new PersonInputResult()
                    {
                    	Type = MatchInputType.Cancelled
                    };
                }

            }
            catch (Exception ex)
            {
                // The exception is not logged here, unlike in MedicationFormInput; only its text
                // reaches the caller.
                return new PersonInputResult { Type = MatchInputType.Error, Error = ex.ToString() };
            }
        }
    }
}
