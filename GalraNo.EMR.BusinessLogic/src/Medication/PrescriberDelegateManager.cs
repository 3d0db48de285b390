/*
 * Decides whether the signed-in user may send or print each selected medication for its
 * prescribing provider. Callers set EnterpriseId, PracticeId, UserId and AllowPrescribingDelegates
 * first, because every check reads them. ValidateDelegate reloads each medication's detail and
 * uses IsSelfProvider, ProviderRequiresDelegates and GetDelegate to handle it. A medication may be
 * dropped from the caller's list, switched to fax, or marked as not faxable, while one message is
 * built with medication names grouped under headings. The method returns true only when no message
 * was produced.
 */
using System;
using System.Text;
using System.Collections;
using System.Collections.Generic;
using GalraNo.EMR.Data.Common;
using System.Linq;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.BusinessLogic.Medication
{
    public class PrescriberDelegateManager : BaseManager
    {
        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public string UserId { get; set; }

        public bool AllowPrescribingDelegates { get; set; }

        /// <summary>
        /// True when UserId is the user behind providerId in this enterprise and practice.
        /// </summary>
        public bool IsSelfProvider(string providerId)
        {
            IProviderDataAccess providerDataAccess = new ProviderDataAccess();
            return providerDataAccess.IsUserSelfProvider(EnterpriseId, PracticeId, providerId, UserId);
        }

        /// <summary>
        /// The checks run in order: self gives false; a provider with no user record gives false; a
        /// ZeroValue preference gives false; a NotSet preference gives true; any other preference
        /// value falls through to false.
        /// </summary>
        public bool ProviderRequiresDelegates(string providerId)
        {
            // If the signed-in user is the provider, the provider does not require delegates, and can prescribe freely
            if (this.IsSelfProvider(providerId))
                return false;

            IProviderDataAccess providerDataAccess = new ProviderDataAccess();
            UserData userData = providerDataAccess.GetProviderUser(EnterpriseId, PracticeId, providerId);

            if (userData != null)
            {
                UserPreferenceDataAccess userPreferenceDataAccess = new UserPreferenceDataAccess();
                UserPreferenceValue prefRequiresDelegates = userPreferenceDataAccess.GetUserPrefRequiresDelegates(
                    EnterpriseId, PracticeId, userData.UserId);

                // If user preference is explicitly set to not to require delegates, provider we looking up does not need delegates
                if (prefRequiresDelegates == UserPreferenceValue.ZeroValue)
                    return false;

                // If Preferences has not been set, provider requires delegates by default
                if (prefRequiresDelegates == UserPreferenceValue.NotSet)
                    return true;
            }
            return false;
        }

        public UserData GetDelegate(string providerId)
        {
            IProviderDataAccess providerDataAccess = new ProviderDataAccess();
            ProviderDbHelper providerDb = new ProviderDbHelper();

            // UserId must be numeric here, or Convert.ToInt32 throws a FormatException.
            string relationship = providerDb.GetUserProviderRelationship(this.EnterpriseId, this.PracticeId,
                Convert.ToInt32(this.UserId), providerId);

            // A Self relationship returns null, so the user is never treated as their own
            // provider's delegate.
            if ("Self" != relationship)
            {
                // Picks the first delegate whose user ID, as a string, equals UserId; no match
                // gives null.
                List<UserData> delegates = providerDataAccess.GetAllProviderDelegates(providerId, this.PracticeId);
                if (delegates != null)
                    return delegates.FirstOrDefault(ud => ud.UserId.ToString() == this.UserId);
            }

            return null;
        }

        public bool ValidateDelegate(ArrayList validMeds, bool isPrint, out string errorMessage)
        {
            // Collect our error messages first
            StringBuilder sb = new StringBuilder();

            //Create a duplicate copy for the list iteration
            ArrayList duplicateMedList = new ArrayList(validMeds);

            // Keys are heading texts and values are lists of medication names, so each heading is
            // written once with every name under it.
            Dictionary<string, List<string>> dicItems = new Dictionary<string, List<string>>();

            // Check each medication's provider for delegate restrictions
            foreach (MedicationData curMedicationData in duplicateMedList)
            {
                MedicationDbHelper medDb = new MedicationDbHelper();
                // Reloads the stored detail; if it is null, the medication stays in validMeds and
                // adds no message.
                MedicationData medicationData = medDb.GetMedicationDetail(curMedicationData.PersonId, curMedicationData.Id.ToString());

                if (medicationData != null)
                {
                    // Current userid does not match providerid sent in,
                    // and practice does not allow prescribing delegates
                    if (!AllowPrescribingDelegates && !this.IsSelfProvider(medicationData.ProviderId))
                    {
                        if (isPrint)
                        {
                            // Only the first failing medication chooses the introduction, e.g. a
                            // practice-rule failure followed by a delegate failure keeps only the
                            // practice-rule text, while both names are still listed.
                            if (sb.Length == 0)
                            {
                                sb.Append("You have selected medication(s) prescribed by provider(s) other than provider who is signed in. ");
                                sb.Append("Your practice currently does not allow anyone other than prescribing provider to print or fax medication(s).\n");
                            }

                            if (!dicItems.ContainsKey("\nThe following medication(s) cannot be printed or faxed:\n\n"))
                                dicItems.Add("\nThe following medication(s) cannot be printed or faxed:\n\n", new List<string>());

                            dicItems["\nThe following medication(s) cannot be printed or faxed:\n\n"].Add(medicationData.SearchedMedName + "\n");
                        }
                        else
                        {
                            if (sb.Length == 0)
                            {
                                sb.Append("You have selected medication(s) prescribed by provider(s) other than provider who is signed in. ");
                                sb.Append("Your practice currently does not allow anyone other than prescribing provider to send medication(s).\n");
                            }
                            if (!dicItems.ContainsKey("\nThe following medication(s) cannot be sent:\n\n"))
                                dicItems.Add("\nThe following medication(s) cannot be sent:\n\n", new List<string>());

                            dicItems["\nThe following medication(s) cannot be sent:\n\n"].Add(medicationData.SearchedMedName + "\n");
                        }

                        // Removes the caller's own object, not the reloaded detail.
                        validMeds.Remove(curMedicationData);
                    }
                    // See if we can prescribe this medication
                    else if (this.ProviderRequiresDelegates(medicationData.ProviderId))
                    {
                        // Get delegation info for this provider
                        UserData delegateUser = this.GetDelegate(medicationData.ProviderId);
                        if (delegateUser != null)
                        {
                            // Delegate was found, so figure out if we can print
                            if (isPrint && !delegateUser.CanPrintFax)
                            {
                                if (sb.Length == 0)
                                {
                                    sb.Append("You have selected medication(s) prescribed by provider(s) who require prescribing delegates. ");
                                    sb.Append("Your prescribing delegate privileges do not allow you to print or fax the medication(s) on behalf of the provider(s).\n");
                                }
                                if (!dicItems.ContainsKey("\nThe following medication(s) cannot be printed or faxed:\n\n"))
                                    dicItems.Add("\nThe following medication(s) cannot be printed or faxed:\n\n", new List<string>());

                                dicItems["\nThe following medication(s) cannot be printed or faxed:\n\n"].Add(medicationData.SearchedMedName + "\n");

                                validMeds.Remove(curMedicationData);
                            }
                            else if (!isPrint && !delegateUser.CanErx)
                            {
                                if (sb.Length == 0)
                                {
                                    sb.Append("You have selected medication(s) prescribed by provider(s) who require prescribing delegates. ");
                                    sb.Append("Your prescribing delegate privileges do not allow you to send the medication(s) electronically on behalf of the provider(s).\n");
                                }

                                if (!dicItems.ContainsKey("\nThe following medication(s) will be forced to fax, if allowed:\n\n"))
                                    dicItems.Add("\nThe following medication(s) will be forced to fax, if allowed:\n\n", new List<string>());

                                dicItems["\nThe following medication(s) will be forced to fax, if allowed:\n\n"].Add(medicationData.SearchedMedName + "\n");

                                // Do not validate, but set to fax instead of erx sending
                                curMedicationData.SendMethod = SendMethodEnum.Fax;
                            }
                            else if (!isPrint && !delegateUser.CanPrintFax)
                            {
                                // Do not validate, but pass along info about fax
                                curMedicationData.CanDelegateFax = false;
                            }
                        }
                        else
                        {
                            // A provider who requires delegates and has no delegate record for
                            // this user blocks the medication for both sending and printing.
                            if (sb.Length == 0)
                            {
                                sb.Append("You have selected medication(s) prescribed by provider(s) who require prescribing delegates. ");
                                sb.Append("Only users who are selected as prescribing delegates may prescribe on behalf of the provider(s).\n");
                            }

                            if (!dicItems.ContainsKey("\nThe following medication(s) cannot be sent or printed:\n\n"))
                                dicItems.Add("\nThe following medication(s) cannot be sent or printed:\n\n", new List<string>());

                            dicItems["\nThe following medication(s) cannot be sent or printed:\n\n"].Add(medicationData.SearchedMedName + "\n");

                            validMeds.Remove(curMedicationData);
                        }
                    }
                }
            }


            // Append our dictionary items to our message
            if (sb.Length > 0)
            {
                // Writes each heading followed by its names; every name already ends with a line
                // break.
                foreach (string Key in dicItems.Keys)
                {
                    if (dicItems[Key] != null)
                    {
                        sb.Append(Key);
                        foreach (string strItem in dicItems[Key])
                        {
                            sb.Append(strItem);
                        }
                    }
                }
            }
            errorMessage = sb.ToString();

            // True means no message was built; validMeds may still have been changed by a
            // CanDelegateFax update.
            return string.IsNullOrEmpty(errorMessage);
        }
    }
}
