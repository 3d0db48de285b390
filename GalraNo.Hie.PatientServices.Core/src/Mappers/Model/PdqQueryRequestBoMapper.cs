/*
 * Turns an HL7 v3 PRPA_IN201305UV02 patient query request into a PdqQueryRequestBo. MapInternal
 * copies the message header, query id, initial quantity and match criteria, then passes the
 * parameter list to a chain of static setters. All the setters share the one result object: each
 * fills part of SearchPatient and appends MatchingField entries that name the Entity and Property
 * a supplied value applies to. Missing pieces at any level end that step early, leaving defaults
 * on the result rather than throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    /// <summary>
    /// Declares no fields of its own; every helper is static and writes only into the result passed
    /// to it.
    /// </summary>
    public class PdqQueryRequestBoMapper : NullAwareMapper<PrpaIn201305Uv02Request, PdqQueryRequestBo>
    {
        #region Methods (14) 

        // Protected Methods (1) 

        protected override PdqQueryRequestBo MapInternal(PrpaIn201305Uv02Request source)
        {
            // Created before any check, so a request without a payload still maps to an empty
            // object rather than to null.
            var result = new PdqQueryRequestBo();

            if (source.PRPA_IN201305UV02 == null)
            {
                return result;
            }

            // Header data is copied before the controlAct checks, so message id and system ids
            // survive even when the query body is missing; the check above guarantees
            // PRPA_IN201305UV02 is not null here.
            SetStandardHeaderData(source, result);

            var interactionControlAct = source.PRPA_IN201305UV02.controlActProcess;
            // A missing parameterList also drops the query id, initial quantity and match
            // criteria, even when those are present.
            if (interactionControlAct == null ||
                interactionControlAct.queryByParameter == null ||
                interactionControlAct.queryByParameter.parameterList == null)
            {
                return result;
            }

            // Both setters dereference queryByParameter without a null check and rely on the guard
            // above.
            SetQueryId(result, interactionControlAct.queryByParameter);
            SetInitialQuantity(result, interactionControlAct.queryByParameter);

            //Keep original query parameters object
            result.OriginalSerializedQueryParameters = interactionControlAct.queryByParameter;

            // matchCriterionList may be null; both setters below return early in that case.
            var matchCriterion = interactionControlAct.queryByParameter.matchCriterionList;
            SetMatchingAlg(result, matchCriterion);
            SetMatchingDegree(result, matchCriterion);

            //Parameter list
            var parameterList = interactionControlAct.queryByParameter.parameterList;

            //Save information for specific properties which will be used by submitted search criteria
            result.SearchPatient = new Patient();
            // Both objects must exist before the setters run, because they write into
            // SearchPatient and call SearchCriteria.MatchingFields.Add without creating either.
            result.SearchCriteria = new MatchingCriteria();

            // The setters are independent of each other apart from writing the same result.
            // SetSearchIdenity runs last and sets the source on PatientIdentities.First(), so it
            // relies on that list holding no earlier entries.
            SetSearchGender(result, parameterList);
            SetSearchDob(result, parameterList);
            SetSearchName(result, parameterList);
            SetDeceased(result, parameterList);
            SetSearchAddress(result, parameterList);
            SetSearchTelecom(result, parameterList);
            SetAssigningAuthorities(result, parameterList);
            SetSearchIdenity(result, parameterList);

            return result;
        }

        // Private Methods (13) 

        private static void SetAssigningAuthorities(PdqQueryRequestBo result,
                                                    PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            // An empty or null organization list leaves AssigningAuthorities as it was.
            if (parameterList.otherIDsScopingOrganization.IsNullOrEmpty())
            {
                return;
            }

            // Each scoping organization yields at most one authority, from the root of its first
            // value; later values are ignored. Entries with no value or an empty root are skipped.
            // For example, three organizations where the second has no root give two authorities.
            // If every entry is skipped, the property is still set, to an empty list. No
            // MatchingField is added here.
            result.AssigningAuthorities = parameterList.otherIDsScopingOrganization
                                                       .Where(domain =>
                                                              domain.value.IsNullOrEmpty() == false &&
                                                              domain.value[0].root.IsNullOrEmpty() == false)
                                                       .Select(domain => new AssigningAuthorityBo(domain.value[0].root))
                                                       .ToList();
        }

        private static void SetSearchTelecom(PdqQueryRequestBo result,
                                             PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            if (parameterList.patientTelecom.IsNullOrEmpty())
            {
                return;
            }

            var phoneMapper = new PhoneMapper();
            // Flattens every value of every patientTelecom entry into one sequence, so two telecom
            // entries with two values each give four phones.
            foreach (var phone in parameterList.patientTelecom
                                               .Where(phone => phone.value != null)
                                               .Where(phone => phone.value.Length > 0)
                                               .SelectMany(phone => phone.value,
                                                           (phone, phoneMbr) => phoneMbr))
            {
                // The list is created lazily on the first phone, so Phones stays null when nothing
                // is mapped.
                if (result.SearchPatient.Phones == null)
                {
                    result.SearchPatient.Phones = new List<Phone>();
                }

                result.SearchPatient.Phones.Add(phoneMapper.Map(phone));
            }

            // Covers both a null list and an empty one when no values were found.
            if (result.SearchPatient.Phones.IsNullOrEmpty())
            {
                return;
            }

            var firstPhone = result.SearchPatient.Phones.FirstOrDefault();
            if (firstPhone == null)
            {
                return;
            }

            // Only the first phone decides whether a Phones/Number field is added. At most one
            // such field is added, however many phones were given.
            if (string.IsNullOrEmpty(firstPhone.Number) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Phones", Property = "Number"});
            }
        }

        private static void SetDeceased(PdqQueryRequestBo result,
                                        PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            if (parameterList.livingSubjectDeceasedTime.IsNullOrEmpty())
            {
                return;
            }

            // Only the first deceased-time entry and its first value are read.
            if (parameterList.livingSubjectDeceasedTime[0].value.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectDeceasedTime[0].value[0] == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(parameterList.livingSubjectDeceasedTime[0].value[0].value))
            {
                return;
            }

            // Text is tried in the "yyyyMMddHHmmss" and "yyyyMMdd" formats. Text that yields null
            // becomes DateTime.MinValue, which is still stored as DeceasedDate.
            result.SearchPatient.DeceasedDate = parameterList.livingSubjectDeceasedTime[0].value[0].value
                                                             .ParseToDateOrNull("yyyyMMddHHmmss", "yyyyMMdd") ??
                                                DateTime.MinValue;
            // MinValue doubles as the no-date marker, so an unparseable time gives Deceased false
            // rather than leaving it null.
            result.SearchPatient.Deceased = result.SearchPatient.DeceasedDate != DateTime.MinValue;

            // Deceased was assigned just above, so .Value always has a value here. Both fields are
            // added only for a parsed date.
            if (result.SearchPatient.Deceased.Value)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "Patient",
                                                             Property = "DeceasedDate"
                                                         });

                result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Patient", Property = "Deceased"});
            }
        }

        private static void SetSearchAddress(PdqQueryRequestBo result,
                                             PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            if (parameterList.patientAddress.IsNullOrEmpty())
            {
                return;
            }

            var addressMapper = new AddressMapper();

            // Same flattening as for telecoms: every value of every patientAddress entry is mapped
            // and appended in order.
            foreach (var address in parameterList.patientAddress.Where(addr => addr.value != null)
                                                 .Where(addr => addr.value.Length > 0)
                                                 .SelectMany(addr => addr.value, (addr, addrMbr) => addrMbr))
            {
                // Created lazily, so Addresses stays null when there are no address values.
                if (result.SearchPatient.Addresses == null)
                {
                    result.SearchPatient.Addresses =
                        new List<Address>();
                }

                var addr = addressMapper.Map(address);

                result.SearchPatient.Addresses.Add(addr);
            }

            if (result.SearchPatient.Addresses.IsNullOrEmpty())
            {
                return;
            }

            // Only the first address decides which address fields become matching fields. For
            // example, if it has City and PostalCode but no street lines, exactly two fields are
            // added, whatever later addresses hold.
            var firstSearchedAddress = result.SearchPatient.Addresses.FirstOrDefault();
            if (firstSearchedAddress == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(firstSearchedAddress.City) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "Addresses",
                                                             Property = "City"
                                                         });
            }

            if (string.IsNullOrEmpty(firstSearchedAddress.PostalCode) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "Addresses",
                                                             Property = "PostalCode"
                                                         });
            }

            if (string.IsNullOrEmpty(firstSearchedAddress.StreetAddress1) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "Addresses",
                                                             Property = "StreetAddress1"
                                                         });
            }

            if (string.IsNullOrEmpty(firstSearchedAddress.StreetAddress2) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "Addresses",
                                                             Property = "StreetAddress2"
                                                         });
            }
        }

        private static void SetSearchName(PdqQueryRequestBo result, PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            if (parameterList.livingSubjectName.IsNullOrEmpty())
            {
                return;
            }

            // Only the first name of the first livingSubjectName entry is used.
            if (parameterList.livingSubjectName[0].value.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectName[0].value[0] == null)
            {
                return;
            }

            var source = parameterList.livingSubjectName[0].value[0];
            // Exact matching is the default; it is switched off only when the name's use codes
            // include "SRCH". For example, uses ["L", "SRCH"] give false, and null or empty uses
            // give true. ExactMatch is set only when a name is supplied, so otherwise it keeps its
            // default.
            result.ExactMatch =
                source.use.IsNullOrEmpty() ||
                source.use.Any(use => use == "SRCH") == false;

            result.SearchPatient.Name = new PersonName();
            // Replaces the PersonName created on the previous line, so every Name value read below
            // comes from the mapper's output.
            result.SearchPatient.Name = new PersonNameMapper().Map(source);

            // First, Last and Middle are each added as a matching field only when the mapper
            // produced a non-empty value.
            if (string.IsNullOrEmpty(result.SearchPatient.Name.First) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Name", Property = "First"});
            }

            if (string.IsNullOrEmpty(result.SearchPatient.Name.Last) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Name", Property = "Last"});
            }

            if (string.IsNullOrEmpty(result.SearchPatient.Name.Middle) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Name", Property = "Middle"});
            }

            // Mother's maiden name is read only when a living subject name was given, because the
            // earlier returns skip this part.
            if (parameterList.mothersMaidenName.IsNullOrEmpty())
            {
                return;
            }
            if (parameterList.mothersMaidenName[0].value.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.mothersMaidenName[0].value[0].Text.IsNullOrEmpty())
            {
                return;
            }

            // Only the first text of the first value is taken.
            if (string.IsNullOrEmpty(parameterList.mothersMaidenName[0].value[0].Text[0]) == false)
            {
                result.SearchPatient.Name.MothersMaiden =
                    parameterList.mothersMaidenName[0].value[0].Text[0];
            }

            // Adds the field whenever the name ends up with a maiden name after the assignment
            // above.
            if (string.IsNullOrEmpty(result.SearchPatient.Name.MothersMaiden) == false)
            {
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "Name",
                                                             Property = "MothersMaiden"
                                                         });
            }
        }

        private static void SetSearchDob(PdqQueryRequestBo result, PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            if (parameterList.livingSubjectBirthTime.IsNullOrEmpty())
            {
                return;
            }

            // Only the first birth-time entry and its first value are read.
            if (parameterList.livingSubjectBirthTime[0].value.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectBirthTime[0].value[0] == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(parameterList.livingSubjectBirthTime[0].value[0].value))
            {
                return;
            }

            // Uses the same two formats as the deceased time, with DateTime.MinValue when parsing
            // yields null.
            result.SearchPatient.Birthday = parameterList.livingSubjectBirthTime[0].value[0].value
                                                         .ParseToDateOrNull("yyyyMMddHHmmss", "yyyyMMdd") ??
                                            DateTime.MinValue;

            // Unlike SetDeceased, this field is added even when parsing failed and Birthday holds
            // DateTime.MinValue.
            result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Patient", Property = "Birthday"});
        }

        private static void SetInitialQuantity(PdqQueryRequestBo result, PRPA_MT201306UV02QueryByParameter queryByParameter)
        {
            if (queryByParameter.initialQuantity == null)
            {
                return;
            }

            int initQuan;
            // A non-numeric value, or one outside the int range, leaves InitialQuantity unchanged.
            // For example, "10" sets 10 and "ten" sets nothing.
            if (int.TryParse(queryByParameter.initialQuantity.value, out initQuan))
            {
                result.InitialQuantity = initQuan;
            }
        }

        private static void SetQueryId(PdqQueryRequestBo result, PRPA_MT201306UV02QueryByParameter queryByParameter)
        {
            // The id is skipped only when both root and extension are empty; if just one is
            // present, the missing part becomes "".
            if (queryByParameter.queryId == null ||
                (queryByParameter.queryId.root.IsNullOrEmpty() &&
                 queryByParameter.queryId.extension.IsNullOrEmpty()))
            {
                return;
            }

            // The nested initializer without new sets Oid on the AssigningAuthority instance that
            // DomainPatientIdBo already holds, so that property must be non-null after
            // construction.
            result.QueryId = new DomainPatientIdBo
                             {
                                 PatientId = queryByParameter.queryId.extension ?? "",
                                 AssigningAuthority =
                                     {
                                         Oid = queryByParameter.queryId.root ?? ""
                                     }
                             };
        }

        private static void SetSearchIdenity(PdqQueryRequestBo result, PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            // Only the first livingSubjectId entry and its first value are read, and only when
            // that value has an extension.
            if (parameterList.livingSubjectId.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectId[0] == null)
            {
                return;
            }

            if (parameterList.livingSubjectId[0].value.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectId[0].value[0] == null)
            {
                return;
            }

            if (string.IsNullOrEmpty(parameterList.livingSubjectId[0].value[0].extension))
            {
                return;
            }

            // When the root equals Hl7Constants.SsnRootOid, the extension is stored as the SSN.
            // Every other root, including an empty one, makes the extension a patient identity.
            if (string.IsNullOrEmpty(parameterList.livingSubjectId[0].value[0].root) == false &&
                Hl7Constants.SsnRootOid == parameterList.livingSubjectId[0].value[0].root)
            {
                result.SearchPatient.Ssn = parameterList.livingSubjectId[0].value[0].extension;

                result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Patient", Property = "Ssn"});
            }
            else
            {
                // For example, an extension "123" with no root adds only the
                // PatientIdentities/ExternalId field. With a non-SSN root, the IdentitySource/Oid
                // field is also added.
                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "PatientIdentities",
                                                             Property = "ExternalId"
                                                         });

                result.SearchPatient.PatientIdentities.Add(new PatientIdentity
                                                           {
                                                               ExternalId =
                                                                   parameterList.livingSubjectId[0].value[0].extension
                                                           });

                // With no root, the identity keeps no source and no Oid field is added.
                if (string.IsNullOrEmpty(parameterList.livingSubjectId[0].value[0].root))
                {
                    return;
                }

                result.SearchCriteria.MatchingFields.Add(new MatchingField
                                                         {
                                                             Entity = "IdentitySource",
                                                             Property = "Oid"
                                                         });

                // First() is expected to be the identity added just above.
                result.SearchPatient
                      .PatientIdentities.First()
                      .IdentitySource = new IdentitySource {Oid = parameterList.livingSubjectId[0].value[0].root};
            }
        }

        private static void SetSearchGender(PdqQueryRequestBo result,
                                            PRPA_MT201306UV02ParameterList parameterList)
        {
            if (parameterList == null)
            {
                return;
            }

            if (parameterList.livingSubjectAdministrativeGender.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectAdministrativeGender[0].value.IsNullOrEmpty())
            {
                return;
            }

            if (parameterList.livingSubjectAdministrativeGender[0].value[0] == null)
            {
                return;
            }

            // Only the code of the first gender value is used; an empty code adds nothing.
            if (string.IsNullOrEmpty(parameterList.livingSubjectAdministrativeGender[0].value[0].code))
            {
                return;
            }

            result.SearchPatient.Gender =
                new Gender(parameterList.livingSubjectAdministrativeGender[0].value[0].code);

            result.SearchCriteria.MatchingFields.Add(new MatchingField {Entity = "Gender", Property = "Code"});
        }

        private static void SetMatchingAlg(PdqQueryRequestBo result, PRPA_MT201306UV02MatchCriterionList matchCriterionList)
        {
            if (matchCriterionList == null)
            {
                return;
            }

            //Manage Matching Alg
            if (matchCriterionList.matchAlgorithm == null ||
                matchCriterionList.matchAlgorithm.value == null ||
                matchCriterionList.matchAlgorithm.value is ST == false)
            {
                return;
            }

            // Only the first text of the ST is kept.
            result.MatchingAlg = ((ST) matchCriterionList.matchAlgorithm.value).Text[0];
        }

        private static void SetMatchingDegree(PdqQueryRequestBo result, PRPA_MT201306UV02MatchCriterionList matchCriterionList)
        {
            if (matchCriterionList == null)
            {
                return;
            }

            //Manage Degree Match
            if (matchCriterionList.minimumDegreeMatch == null ||
                matchCriterionList.minimumDegreeMatch.value == null ||
                matchCriterionList.minimumDegreeMatch.value is INT == false)
            {
                return;
            }

            int degreeMatch;
            // The INT carries its number as a string. Text that does not parse as an int leaves
            // MinimumDegreeMatch unchanged.
            if (int.TryParse(((INT) matchCriterionList.minimumDegreeMatch.value).value, out degreeMatch))
            {
                result.MinimumDegreeMatch = degreeMatch;
            }
        }

        private static void SetStandardHeaderData(PrpaIn201305Uv02Request source, PdqQueryRequestBo result)
        {
            // MapInternal calls this only after checking that PRPA_IN201305UV02 is not null.
            var request = source.PRPA_IN201305UV02;

            if (request.id != null)
            {
                // Only the root of the message id is kept.
                result.MessageId = request.id.root;
            }

            if (!request.receiver.IsNullOrEmpty())
            {
                // Only the first receiver is read when several are present.
                result.ReceivingSystemId =
                    request.receiver[0].device.GetDeviceOid();
            }

            if (request.sender != null)
            {
                result.SendingSystemId = request.sender.device.GetDeviceOid();
            }
        }

        #endregion Methods 
    }
}
