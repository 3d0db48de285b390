/*
 * Builds an HL7 V3 PRPA_IN201305UV02 patient query from a patient-search business object and PIX
 * V3 configuration. Map stores the configuration and a message builder in fields, then builds the
 * transmission wrapper, the control act and the query parameter list, in that order. The
 * parameter-list helpers read those fields, so they only work after Map has set them, and each Map
 * call overwrites them. Every filter criterion goes into its own parameterList member, and most
 * helpers leave a member unset when the input for it is empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using ADMapper=GalraNo.Hie.Gateway.PatientServices.Mappers.V3.ADMapper;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    public class PrpaIn201305Uv02RequestMapper : IMapper<MapComposite<PdqBo, PixV3>, PrpaIn201305Uv02Request>
    {
        /// <summary>
        /// Set by each Map call and read later by SetIds for the sending and external system OIDs.
        /// </summary>
        private PixV3 config;
        private readonly ADMapper addressMapper;
        /// <summary>
        /// Rebuilt on every Map call from the current config, so a new config takes effect on the
        /// next call.
        /// </summary>
        private Hl7V3MessageBuilder messageBuilder;

        public PrpaIn201305Uv02RequestMapper()
        {
            addressMapper = new ADMapper();
        }

        /// <summary>
        /// Source1 supplies the message id and patient filter, and Source2 supplies the
        /// configuration. The builder is created with the PatientFeed operation before
        /// GetTransmissionWrapper uses it.
        /// </summary>
        public PrpaIn201305Uv02Request Map(MapComposite<PdqBo, PixV3> composite)
        {
            var bo = composite.Source1;
            config = composite.Source2;
            messageBuilder = new Hl7V3MessageBuilder(config, Hl7V3MessageBuilder.V3Operation.PatientFeed);

            var request = new PrpaIn201305Uv02Request
            {
                PRPA_IN201305UV02 = GetTransmissionWrapper(bo)
            };

            return request;
        }

        private PRPA_IN201305UV02 GetTransmissionWrapper(PdqBo bo)
        {
            // The builder supplies the common wrapper fields keyed by the message id; the version
            // code and control act are added on top of that result.
            var result = messageBuilder.BuildTransmissionWrapper<PRPA_IN201305UV02>(bo.MessageId);

            result.versionCode = new CS {code = "V3PR1"};

            SetControlActWrapper(result, bo.PatientFilter);

            return result;
        }

        private void SetControlActWrapper(PRPA_IN201305UV02 result, PatientFilterBo filter)
        {
            // The control act is always created, even when every filter field is empty, so the
            // query is sent with an empty parameter list.
            result.controlActProcess = new PRPA_IN201305UV02QUQI_MT021001UV01ControlActProcess
                {
                    classCode = ActClassControlAct.CACT,
                    moodCode = x_ActMoodIntentEvent.EVN,
                    code = new CD {code = "PRPA_TE201305UV02"},
                    queryByParameter = GetQueryByParameter(filter)
                };
        }

        private PRPA_MT201306UV02QueryByParameter GetQueryByParameter(PatientFilterBo filter)
        {
            // Each call gets a fresh GUID query id, so two identical searches still carry
            // different query ids.
            var queryByParameter = new PRPA_MT201306UV02QueryByParameter
                {
                    queryId = new II {root = Guid.NewGuid().ToString()},
                    responsePriorityCode = new CS {code = "I"},
                    responseModalityCode = new CS {code = "R"},
                    statusCode = new CS {code = "new"},
                    parameterList = new PRPA_MT201306UV02ParameterList()
                };

            SetParameterList(queryByParameter.parameterList, filter);

            return queryByParameter;
        }

        /// <summary>
        /// Each helper writes a different parameterList member, so the order of these calls does
        /// not change the result.
        /// </summary>
        private void SetParameterList(PRPA_MT201306UV02ParameterList parameterList, PatientFilterBo filter)
        {
            SetGender(parameterList, filter.Sex);
            SetDateOfBirth(parameterList, filter.Birthday);
            SetName(parameterList, filter.NameInfo);
            SetIds(parameterList, filter);
            SetAddress(parameterList, filter.Address);
            SetMothersMaidenName(parameterList, filter.MothersMaidenName);
            SetPatientPhones(parameterList, filter);

        }

        /// <summary>
        /// Entries are added as email, home, second home, mobile, then work. patientTelecom is
        /// always assigned, and is an empty array when the filter has no email or phones.
        /// </summary>
        private void SetPatientPhones(PRPA_MT201306UV02ParameterList parameterList, PatientFilterBo filter)
        {
            var telecomList = new List<PRPA_MT201306UV02PatientTelecom>();

            if (!string.IsNullOrEmpty(filter.EmailAddress))
            {
                var uriName = filter.EmailAddress;
                // A value that already starts with "mailto:" is kept as is, and otherwise the
                // prefix is added once.
                if (!uriName.StartsWith("mailto:"))
                {
                    uriName = string.Format("{0}{1}", "mailto:", uriName);
                }
                // The email TEL carries no use code, unlike the phone entries built by SetPhone.
                var tel = new PRPA_MT201306UV02PatientTelecom
                    {
                        value = new[]
                            {
                                new TEL
                                    {
                                        value = uriName
                                    }
                            },
                        semanticsText = new ST
                            {
                                Text = new[] {"Patient.telecom"}
                            }
                    };
                telecomList.Add(tel);
            }
            if (!string.IsNullOrEmpty(filter.HomePhone))
            {
                SetPhone(telecomList, filter.HomePhone, string.Empty, "HP");
            }
            if (!string.IsNullOrEmpty(filter.SecondHomePhone))
            {
                SetPhone(telecomList, filter.SecondHomePhone, string.Empty, "H");
            }
            if (!string.IsNullOrEmpty(filter.MobilePhone))
            {
                SetPhone(telecomList, filter.MobilePhone, string.Empty, "MC");
            }
            if (!string.IsNullOrEmpty(filter.WorkPhone))
            {
                SetPhone(telecomList, filter.WorkPhone, filter.WorkExtension, "WP");
            }
            parameterList.patientTelecom = telecomList.ToArray();
        }

        /// <summary>
        /// Normalises one number into a tel: URI and appends a telecom entry with the given use
        /// code. An empty number adds nothing.
        /// </summary>
        private void SetPhone(List<PRPA_MT201306UV02PatientTelecom> telecomList, string phoneNumber, string extension, string usage)
        {
            if (string.IsNullOrEmpty(phoneNumber)) return;

            // Parentheses and hyphens are stripped only when the tel: prefix is missing, and
            // spaces stay. For example, "(555) 010-2030" becomes "tel:555 0102030". A value that
            // already starts with "tel:" is kept unchanged.
            if (!phoneNumber.StartsWith("tel:"))
            {
                phoneNumber = string.Format("{0}{1}", "tel:", phoneNumber.Replace("(", "").Replace(")", "").Replace("-", ""));
            }

            // The extension is appended in both cases, so "tel:5550102030" with extension "12"
            // becomes "tel:5550102030;ext=12". Only the work phone passes an extension.
            if (!string.IsNullOrEmpty(extension))
            {
                phoneNumber = string.Format("{0}{1}{2}", phoneNumber, ";ext=", extension);
            }
            var telecom = new PRPA_MT201306UV02PatientTelecom
                {
                    value = new[]
                    {
                        new TEL
                        {
                            use = new[] {usage},
                            value = phoneNumber
                        }
                    },
                    semanticsText = new ST
                    {
                        Text = new[] {"Patient.telecom"}
                    }
                };
            telecomList.Add(telecom);
        }

        private void SetMothersMaidenName(PRPA_MT201306UV02ParameterList parameterList, string mothersMaidenName)
        {
            // An empty or null name leaves mothersMaidenName unset rather than holding an empty
            // element.
            if (string.IsNullOrEmpty(mothersMaidenName)) return;
            // A one-element array whose single PN holds the whole name as one family part, with no
            // given names.
            parameterList.mothersMaidenName = new PRPA_MT201306UV02MothersMaidenName[1];
            parameterList.mothersMaidenName.SetValue(
                new PRPA_MT201306UV02MothersMaidenName
                {
                    value = new[]
                        {
                            new PN
                                {
                                    Items = new ENXP[]
                                    {
                                        new enfamily
                                          {
                                            Text = new[] {mothersMaidenName}
                                        }
                                    }
                                }
                            },
                    semanticsText = new ST
                    {
                        Text = new[]
                                     {
                                         "Person.MothersMaidenName"
                                     }
                    }
                }, 0);
        }

        private void SetAddress(PRPA_MT201306UV02ParameterList parameterList, AddressBo address)
        {
            // A null or empty address leaves patientAddress unset. Otherwise ADMapper's single
            // result is wrapped in a one-element array.
            if (address == null || address.IsEmpty) return;

            parameterList.patientAddress = new[]
                {
                    new PRPA_MT201306UV02PatientAddress
                        {
                            value = addressMapper.Map(address).AsArray(),
                            semanticsText = Hl7Extensions.ToST("Patient.addr")
                        }
                };
        }

        private void SetGender(PRPA_MT201306UV02ParameterList parameterList, string gender)
        {
            // GetLivingSubjectGender returns null for an empty sex, and that result is passed to
            // AsArray unchanged.
            parameterList.livingSubjectAdministrativeGender = GetLivingSubjectGender(gender).AsArray();
        }

        private void SetDateOfBirth(PRPA_MT201306UV02ParameterList parameterList, DateTime birthday) 
        {
            // The value is run through GetDateTimeSafe and compared as text with
            // DateTime.MinValue, ignoring case. Only a different value counts as a real birthday,
            // so a default DateTime leaves livingSubjectBirthTime unset.
            var dateTime = new NGValue(birthday).GetDateTimeSafe();

            if (string.Compare(dateTime.ToString(), DateTime.MinValue.ToString(), true) != 0)
            {
                parameterList.livingSubjectBirthTime = new PRPA_MT201306UV02LivingSubjectBirthTime[1];
                parameterList.livingSubjectBirthTime[0] = new PRPA_MT201306UV02LivingSubjectBirthTime();
                // The stored date is formatted from the original birthday with a fresh NGValue,
                // not from the converted dateTime.
                var dateOfBirth = new NGValue(birthday).GetDateInyyyyMMdd();
                SetLivingSubjectBirthTime(parameterList.livingSubjectBirthTime[0], dateOfBirth);
            }
        }

        private void SetName(PRPA_MT201306UV02ParameterList parameterList, NameInfoBo nameInfo)
        {
            parameterList.livingSubjectName = GetLivingSubjectName(nameInfo).AsArray();
        }

        private void SetIds(PRPA_MT201306UV02ParameterList parameterList, PatientFilterBo filter)
        {
            var applicationInfo = config.ApplicationInfo;

            // There are three candidate ids: the SSN under the fixed SSN assigning authority OID,
            // the internal id under the sending system OID and the external id under the external
            // system OID.
            var ids = new List<PRPA_MT201306UV02LivingSubjectId>
                {
                    GetLivingSubjectId(Constants.SsnAssigningAuthorityOid, filter.Ssn),
                    GetLivingSubjectId(applicationInfo.SendingSystem.Oid, filter.InternalPatientId),
                    GetLivingSubjectId(applicationInfo.ExternalSystem.Oid, filter.ExternalPatientId)
                };

            // GetLivingSubjectId returns null for an empty id, so nulls are removed here. When all
            // three ids are empty the result is an empty array.
            parameterList.livingSubjectId = ids.Where(i => i != null).ToArray();
            // The scoping organization is based only on the external system OID and is null when
            // that OID is empty, whatever ids the filter holds.
            parameterList.otherIDsScopingOrganization = GetScopingOrganization(applicationInfo.ExternalSystem.Oid);
        }

        /// <summary>
        /// Returns a one-element array carrying the given root, or null when the root is empty.
        /// </summary>
        private PRPA_MT201306UV02OtherIDsScopingOrganization[] GetScopingOrganization(string root)
        {
            if (!root.IsNullOrEmpty())
            {
                return new PRPA_MT201306UV02OtherIDsScopingOrganization()
                    {
                        value = new II {root = root}.AsArray(),
                        semanticsText = Hl7Extensions.ToST("OtherIDs.scopingOrganization.id")
                    }.AsArray();
            }
            return null;
        }

        /// <summary>
        /// Returns null when the extension is empty, so callers can drop the id. An empty root is
        /// stored as null, with the extension kept.
        /// </summary>
        private PRPA_MT201306UV02LivingSubjectId GetLivingSubjectId(string root, string extension)
        {
            if (!extension.IsNullOrEmpty())
            {
                return new PRPA_MT201306UV02LivingSubjectId()
                   {
                       value = new II
                       {
                           root = root.IsNullOrEmpty() ? null : root,
                           extension = extension
                       }.AsArray(),
                       semanticsText = Hl7Extensions.ToST("LivingSubject.id")
                   };
            }
            return null;
        }

        private PRPA_MT201306UV02LivingSubjectName GetLivingSubjectName(NameInfoBo nameInfo)
        {
            // A null or empty name yields null for livingSubjectName.
            if (nameInfo == null || nameInfo.IsEmpty) return null;

            // Works on a copy so that trimming the wildcard below does not change the caller's
            // NameInfoBo.
            var name = new NameInfoBo(nameInfo.First, nameInfo.Last)
                {
                    Middle = nameInfo.Middle
                };

            var use = string.Empty;
            // A trailing "*" on the last name marks a search-style match. TrimEnd removes every
            // trailing asterisk, so "Smi**" is sent as "Smi" with use "SRCH".
            if (name.Last.EndsWith("*"))
            {
                use = "SRCH";
                name.Last = name.Last.TrimEnd('*');
            }

            var prpaResult = new PRPA_MT201306UV02LivingSubjectName()
                {
                    semanticsText = Hl7Extensions.ToST("LivingSubject.name"),
                    value =
                        new[] 
                            {
                                new EN
                                    {
                                        // PNMapper's result is cast to EN and only its Items are
                                        // copied into a new EN, so the use code set below is the
                                        // only use on this name.
                                        Items = ((EN)new PNMapper().Map(name)).Items
                                    }
                            }
                };

            // The use array is set only for a wildcard name, so ordinary names carry no use code.
            if (!use.IsNullOrEmpty())
            {
                prpaResult.value[0].use = new[] {use};
            }

            return prpaResult;
        }

        private void SetLivingSubjectBirthTime(PRPA_MT201306UV02LivingSubjectBirthTime birthTime, string dateOfBirth)
        {
            birthTime.value = new[]
                {
                    new IVL_TS
                        {
                            value = dateOfBirth
                        }
                };
            birthTime.semanticsText = Hl7Extensions.ToST("LivingSubject.birthTime");
        }

        /// <summary>
        /// The code is passed through as given, with no mapping to a fixed code set. An empty or
        /// null sex returns null.
        /// </summary>
        private PRPA_MT201306UV02LivingSubjectAdministrativeGender GetLivingSubjectGender(string sex)
        {
            if (!sex.IsNullOrEmpty())
            {
                return new PRPA_MT201306UV02LivingSubjectAdministrativeGender
                {
                    value = new CE {code = sex}.AsArray(),
                    semanticsText = Hl7Extensions.ToST("LivingSubject.administrativeGender"),
                };
            }
            
            return null;
        }
    }
}
