/*
 * Resolves, for a chosen kind of medication list, the entities that can own such a list, and reads
 * and writes the medication list stored for one of them. Each method switches on the list kind and
 * hands the work to a separate data helper for payers, the user's practices and diagnosis codes.
 * The Id put on each returned owner is the same string later passed to the save, load and who-when
 * methods. Those methods parse it as a Guid only for payer lists and pass it on as text for the
 * other two kinds.
 */
using GalraNo.DataAccess;
using GalraNo.EMR.Data.Medication;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
#pragma warning disable 1591
namespace GalraNo.EMR.Dialogs.Medications.Service
{
    public partial class TypedMedListHelper
    {
        /// <summary>
        /// Searches owners of the given list kind by phrase and maps each hit to a
        /// MedicationListOwner; the user id only narrows practice results.
        /// </summary>
        public static IEnumerable<IMedicationListOwner> GetListOfListTypeValues(MedListTypeEnum lstType, string sSearchString, int iUserId)
        {
            // A kind that matches no case, such as an integer cast outside the enum, leaves this
            // list empty rather than null.
            List<IMedicationListOwner> lstReturn = new List<IMedicationListOwner>();

            switch (lstType)
            {
                case MedListTypeEnum.Payer:
                    // Payers are matched on name only.
                    PayerDAL.SearchParameters oSearchParam = new PayerDAL.SearchParameters { payer_name = sSearchString };
                    List<GalraNo.BusinessEntity.ISearchResult> lstResults = PayerDAL.GetAllPayers(oSearchParam);
                    foreach (GalraNo.BusinessEntity.ISearchResult oRes in lstResults)
                    {
                        // Description is Address1, then Address2 only when it is non-empty, each
                        // followed by a line break, then City, State and Zip with two spaces
                        // before the Zip.
                        StringBuilder sbDesc = new StringBuilder();
                        sbDesc.Append(oRes.Address1 + System.Environment.NewLine);
                        if (!string.IsNullOrEmpty(oRes.Address2))
                        {
                            sbDesc.Append(oRes.Address2 + System.Environment.NewLine);
                        }

                        // A null Address1 still leaves a leading line break, since null
                        // concatenates as an empty string.
                        sbDesc.AppendFormat("{0}, {1}  {2}", oRes.City, oRes.State, oRes.Zip);

                        MedicationListOwner oPayer = new MedicationListOwner
                        {
                            Id = oRes.ID,
                            Name = oRes.Name,
                            Description = sbDesc.ToString()
                        };
                        lstReturn.Add(oPayer);

                    }
                    break;
                case MedListTypeEnum.PracticeInterface:
                    // Practices are limited to those the user can reach and filtered by the
                    // phrase; their descriptions follow the payer layout.
                    List<Practice> lstPracs = PracticeDbHelper.Instance.GetPracticesForUser(iUserId, sSearchString);

                    foreach (Practice pr in lstPracs)
                    {
                        StringBuilder sbDesc = new StringBuilder();
                        sbDesc.Append(pr.Address1 + System.Environment.NewLine);
                        if (!string.IsNullOrEmpty(pr.Address2))
                        {
                            sbDesc.Append(pr.Address2 + System.Environment.NewLine);
                        }

                        sbDesc.AppendFormat("{0}, {1}  {2}", pr.City, pr.State, pr.Zip);

                        MedicationListOwner oPracticeInterface = new MedicationListOwner
                        {
                            Id = pr.PracticeId,
                            Name = pr.PracticeName,
                            Description = sbDesc.ToString()
                        };
                        lstReturn.Add(oPracticeInterface);

                    }
                    break;
                case MedListTypeEnum.Problem:
                    // Diagnosis owners carry the code id as Id and the code description as Name,
                    // with an empty Description.
                    var icdCodes = ICD_DbHelper.Instance.GetIcd9Codes(sSearchString);
                    lstReturn.AddRange(icdCodes.Select(icd => new MedicationListOwner{ Id = icd.Icd9CmCodeId, Name = icd.Description, Description = string.Empty }));
                    break;

            }

            return lstReturn;

        }

        /// <summary>
        /// Writes the medication list for one owner; payer ids must parse as a Guid, and the other
        /// kinds pass the id through as text.
        /// </summary>
        public static void SaveMedList(MedListTypeEnum lstType, string sListId, List<MedSearchData> lstMeds, int iUserId)
        {
            switch (lstType)
            {
                case MedListTypeEnum.Payer:
                    Guid guPayerListId;
                    // A malformed payer id throws before any write is attempted.
                    if (Guid.TryParse(sListId, out guPayerListId))
                    {
                        MedicationPayerDbHelper.Instance.WriteToDatabase(guPayerListId, lstMeds, iUserId);
                    }
                    else
                    {
                        throw new Exception(string.Format("ID is not a valid GUID string when attempting to save a Payer Medication List: [{0}]", sListId));
                    }
                    break;
                case MedListTypeEnum.PracticeInterface:
                    MedicationPracticeInterfaceDbHelper.Instance.WriteToDatabase(sListId, lstMeds, iUserId);
                    break;
                case MedListTypeEnum.Problem:
                    MedicationProblemDbHelper.Instance.WriteToDatabase(sListId, lstMeds, iUserId);
                    break;

                // An unknown kind saves nothing and reports no error.
                default:
                    break;
            }
        }

        /// <summary>
        /// Loads the stored medication list for one owner, using the same id rules as SaveMedList.
        /// </summary>
        public static List<MedSearchData> GetMedList(MedListTypeEnum lstType, string sListId)
        {
            switch (lstType)
            {
                case MedListTypeEnum.Payer:
                    Guid guPayerListId;
                    if (Guid.TryParse(sListId, out guPayerListId))
                    {
                        return MedicationPayerDbHelper.Instance.GetMedSearchDataForPayer(guPayerListId);
                    }
                    else
                    {
                        throw new Exception(string.Format("ID is not a valid GUID string when attempting to load a Payer Medication List: [{0}]", sListId));
                    }
                case MedListTypeEnum.PracticeInterface:
                    return MedicationPracticeInterfaceDbHelper.Instance.GetMedListForPractice(sListId);
                case MedListTypeEnum.Problem:
                    return MedicationProblemDbHelper.Instance.GetMedListForIcd9Code(sListId);

                default:
                    break;
            }

            // Reached only for an unmatched kind, so callers get null here, unlike the empty list
            // from GetListOfListTypeValues.
            return null;
        }

        /// <summary>
        /// Reports, through out parameters, who created and last modified the list and when; a
        /// malformed payer id throws as in the other methods.
        /// </summary>
        public static void GetMedListWhoWhen(MedListTypeEnum lstType, string sListId, out int CreatedBy, out int ModifiedBy, out DateTime CreateTimestamp, out DateTime ModifyTimestamp)
        {
            switch (lstType)
            {
                case MedListTypeEnum.Payer:
                    Guid guPayerListId;
                    if (Guid.TryParse(sListId, out guPayerListId))
                    {
                        MedicationPayerDbHelper.Instance.GetWhoWhen(guPayerListId, out CreatedBy, out ModifiedBy, out CreateTimestamp, out ModifyTimestamp);
                    }
                    else
                    {
                        throw new Exception(string.Format("ID is not a valid GUID string when attempting to load a Payer Medication List information: [{0}]", sListId));
                    }
                    break;
                case MedListTypeEnum.PracticeInterface:
                    MedicationPracticeInterfaceDbHelper.Instance.GetWhoWhen(sListId, out CreatedBy, out ModifiedBy, out CreateTimestamp, out ModifyTimestamp);
                    break;
                case MedListTypeEnum.Problem:
                    MedicationProblemDbHelper.Instance.GetWhoWhen(sListId, out CreatedBy, out ModifiedBy, out CreateTimestamp, out ModifyTimestamp);
                    break;

                default:
                    // An unknown kind yields user id 0 and one fixed timestamp for both times, so
                    // every out parameter is still assigned.
                    CreatedBy = ModifiedBy = 0;
                    CreateTimestamp = ModifyTimestamp = new DateTime(1950, 01, 01);
                    break;
            }


        }
    }
}
