using System;
using System.Linq;
using GalraNo.Core;
using GalraNo.Hie.Core.Extensions;
using Dravonix.Symphonia3;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    public class Hl7MessageHelper
    {
        /// <summary>
        /// Writes the shared header fields from configuration, with DateTimeOfMessage from the
        /// local clock in yyyyMMddHHmmss and the character set fixed as "ASCII". These assignments
        /// bypass Set, so empty values are still written, and header, Sending and Receiving must
        /// all be non-null.
        /// </summary>
        public Hl7MessageHelper AppendMessageHeader(IMessageElement msg, Contracts.Configuration.Pix.MessageHeader header,
            string messageId)
        {
            msg.GetElementAt("MSH/MessageControlID").Value = messageId;
            msg.GetElementAt("MSH/SendingApplication/Name").Value = header.Sending.ApplicationName;
            msg.GetElementAt("MSH/SendingFacility/Name").Value = header.Sending.Facility;
            msg.GetElementAt("MSH/ReceivingApplication/Name").Value = header.Receiving.ApplicationName;
            msg.GetElementAt("MSH/ReceivingFacility/Name").Value = header.Receiving.Facility;
            msg.GetElementAt("MSH/DateTimeOfMessage").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmmss"));
            msg.GetElementAt("MSH/CharacterSet").SetEncodedValue("ASCII");
            return this;
        }

        public Hl7MessageHelper AppendAddress(IMessageElement msg, BusinessObjects.AddressBo address)
        {
            // A null or empty address adds no repetition at all.
            if (address == null || address.IsEmpty)
            {
                return this;
            }

            // One repetition is appended, but the writes below use index 0, so they always target
            // the first address repetition. Set skips empty parts, leaving those components unset.
            msg.GetElementAt("PID/PatientAddress")
                .AppendElement();
            Set(msg, "PID/PatientAddress[0]/Address1/StreetOrMailingAddress", address.Address1);
            Set(msg, "PID/PatientAddress[0]/Address2", address.Address2);
            Set(msg, "PID/PatientAddress[0]/CityTown", address.City);
            Set(msg, "PID/PatientAddress[0]/State", address.State);
            Set(msg, "PID/PatientAddress[0]/PostalCode", address.ZipCode);
            Set(msg, "PID/PatientAddress[0]/Country", address.CountryCode);
            Set(msg, "PID/PatientAddress[0]/AddrType", address.AddressTypeCode);

            return this;
        }

        public Hl7MessageHelper AppendPhone(IMessageElement msg, BusinessObjects.PhoneBo phone)
        {
            if (phone == null || phone.IsEmpty)
            {
                return this;
            }

            // The simple encoding has a place only for Home and Work; every other phone type
            // writes nothing. As with addresses, the value goes to repetition 0.
            switch (phone.PhoneType)
            {
                case BusinessObjects.PhoneType.Home:
                    msg.GetElementAt("PID/PhoneHome").AppendElement();
                    Set(msg, "PID/PhoneHome[0]/Num", phone.Number);
                    break;
                case BusinessObjects.PhoneType.Work:
                    msg.GetElementAt("PID/PhoneWork").AppendElement();
                    Set(msg, "PID/PhoneWork[0]/Num", phone.Number);
                    break;
            }

            return this;
        }

        /// <summary>
        /// Each handled call appends one XTN repetition. Home, second home, mobile and email all go
        /// under PhoneHome and are told apart by the pairs PRN:PH, ORN:PH, PRN:CP and NET:Internet.
        /// Work goes under PhoneWork as WPN:PH and is the only type that carries an extension.
        /// Unlisted types write nothing.
        /// </summary>
        public Hl7MessageHelper AppendXtnPhone(IMessageElement msg, BusinessObjects.PhoneBo phone)
        {
            if (phone == null || phone.IsEmpty)
            {
                return this;
            }

            IMessageElement phElem;
            // These start empty so that, when ParsePhoneNumber returns early, Set skips both
            // CityCode and PhoneNumber.
            string strCityCode = string.Empty;
            string strNumber = string.Empty;

            switch (phone.PhoneType)
            {
                case BusinessObjects.PhoneType.Home:
                    phElem = msg.GetElementAt("PID/PhoneHome");
                    phElem = phElem.AppendElement();
                    ParsePhoneNumber(phone.Number, ref strCityCode, ref strNumber);
                    Set(phElem, "ID", "PRN");
                    Set(phElem, "Type", "PH");
                    Set(phElem, "CityCode", strCityCode);
                    Set(phElem, "PhoneNumber", strNumber);
                    Set(phElem, "AnyText", phone.Comment);

                    break;
                case BusinessObjects.PhoneType.SecondHome:
                    phElem = msg.GetElementAt("PID/PhoneHome");
                    phElem = phElem.AppendElement();
                    ParsePhoneNumber(phone.Number, ref strCityCode, ref strNumber);
                    Set(phElem, "ID", "ORN");
                    Set(phElem, "Type", "PH");
                    Set(phElem, "CityCode", strCityCode);
                    Set(phElem, "PhoneNumber", strNumber);
                    Set(phElem, "AnyText", phone.Comment);

                    break;
                case BusinessObjects.PhoneType.Work:
                    var wrkPhElem = msg.GetElementAt("PID/PhoneWork");
                    wrkPhElem = wrkPhElem.AppendElement();
                    ParsePhoneNumber(phone.Number, ref strCityCode, ref strNumber);
                    Set(wrkPhElem, "ID", "WPN");
                    Set(wrkPhElem, "Type", "PH");
                    Set(wrkPhElem, "CityCode", strCityCode);
                    Set(wrkPhElem, "PhoneNumber", strNumber);
                    Set(wrkPhElem, "AnyText", phone.Comment);
                    Set(wrkPhElem, "Extension", phone.Extension);

                    break;
                case BusinessObjects.PhoneType.Mobile:
                    phElem = msg.GetElementAt("PID/PhoneHome");
                    phElem = phElem.AppendElement();
                    ParsePhoneNumber(phone.Number, ref strCityCode, ref strNumber);
                    Set(phElem, "ID", "PRN");
                    Set(phElem, "Type", "CP");
                    Set(phElem, "CityCode", strCityCode);
                    Set(phElem, "PhoneNumber", strNumber);
                    Set(phElem, "AnyText", phone.Comment);

                    break;
                case BusinessObjects.PhoneType.Email:
                    phElem = msg.GetElementAt("PID/PhoneHome");
                    phElem = phElem.AppendElement();
                    // Email skips ParsePhoneNumber: the raw text goes into E_Mail, and no city
                    // code or number is written.
                    Set(phElem, "ID", "NET");
                    Set(phElem, "Type", "Internet");
                    Set(phElem, "E_Mail", phone.Number);
                    break;
            }

            return this;
        }

        /// <summary>
        /// Splits the GetNGPhone result of the input. Ten characters give a three-character city
        /// code and the rest as number; for example, "5551234567" gives "555" and "1234567". Any
        /// other length goes whole into number and leaves cityCode unchanged. Null or empty input,
        /// or a null result, leaves both ref arguments unchanged.
        /// </summary>
        public void ParsePhoneNumber(string phoneNumber, ref string cityCode, ref string number)
        {
            if (string.IsNullOrEmpty(phoneNumber))
            {
                return;
            }
            string value = new NGValue(phoneNumber).GetNGPhone();
            if (value == null)
            {
                return;
            }
            if (value.Length == 10)
            {
                cityCode = value.Substring(0, 3);
                number = value.Substring(3);
            }
            else
            {
                number = value;
            }
        }

        /// <summary>
        /// Writes one code and its description into the named PID field's Code and Text; for
        /// example, "EthnicGroup" yields PID/EthnicGroup/Code. A null code writes nothing, and
        /// empty parts are skipped by Set.
        /// </summary>
        public Hl7MessageHelper SetPidCode(IMessageElement msg, BusinessObjects.CodeBo code, string hl7V2CodeName)
        {
            if (code != null)
            {
                string codePath = "PID/{0}/Code".FormatStr(hl7V2CodeName);
                string descriptionPath = "PID/{0}/Text".FormatStr(hl7V2CodeName);
                Set(msg, codePath, code.Code);
                Set(msg, descriptionPath, code.Description);
            }
            return this;
        }

        public Hl7MessageHelper SetPidCodes(IMessageElement msg, System.Collections.Generic.List<BusinessObjects.CodeBo> codes,
            string hl7V2CodeName)
        {
            // Appends one repetition per code whose Code is non-empty and skips the others; the
            // list must hold no null entries. A null Description becomes "", which Set then skips,
            // so Text stays unset.
            if (codes != null && codes.Any())
            {
                var elementToSet = msg.GetElementAt("PID/{0}".FormatStr(hl7V2CodeName));
                foreach (var code in codes)
                {
                    if (!code.Code.IsNullOrEmpty())
                    {
                        var newElement = elementToSet.AppendElement();
                        Set(newElement, "Code", code.Code);
                        Set(newElement, "Text", code.Description ?? "");
                    }
                }
            }
            return this;
        }

        /// <summary>
        /// Shared guard for all writers: when IsNullOrEmpty reports the value as empty, nothing is
        /// assigned and any existing content at the path is kept.
        /// </summary>
        public Hl7MessageHelper Set(IMessageElement msg, string path, string value)
        {
            if (value.IsNullOrEmpty())
            {
                return this;
            }
            msg.GetElementAt(path).Value = value;
            return this;
        }

        /// <summary>
        /// Same guard as Set, but stores through SetEncodedValue instead of Value.
        /// </summary>
        public Hl7MessageHelper SetEncoded(IMessageElement msg, string path, string value)
        {
            if (value.IsNullOrEmpty())
            {
                return this;
            }
            msg.GetElementAt(path).SetEncodedValue(value);
            return this;
        }

        /// <summary>
        /// Reads the first name repetition. Alias is filled only when at least one alias exists, as
        /// the first alias's surname and first name joined by ", ".
        /// </summary>
        public BusinessObjects.NameInfoBo ExtractNameInfo(IMessageElement msg)
        {
            var result = new BusinessObjects.NameInfoBo()
            {
                Last = msg.GetElementAt("PID/PatientName/Surname").Value,
                First = msg.GetElementAt("PID/PatientName/FirstName").Value,
                Middle = msg.GetElementAt("PID/PatientName/MiddleName").Value,
                Suffix = msg.GetElementAt("PID/PatientName/Suffix").Value,
                Prefix = msg.GetElementAt("PID/PatientName/Prefix").Value
            };
            if (msg.GetElementAt("PID/Alias").Count > 0)
            {
                result.Alias = msg.GetElementAt("PID/Alias[0]/Surname").Value + ", " +
                               msg.GetElementAt("PID/Alias[0]/FirstName").Value;
            }
            return result;
        }

        public System.Collections.Generic.List<BusinessObjects.PhoneBo> ExtractPhoneNumbers(IMessageElement msg)
        {
            var phones = new System.Collections.Generic.List<BusinessObjects.PhoneBo>();
            // Simple encoding: only the first home and first work repetitions are read, from Num,
            // and later ones are ignored. An empty result returns null rather than an empty list.
            if (msg.GetElementAt("PID/PhoneHome").Count > 0)
            {
                var number = new NGValue(msg.GetElementAt("PID/PhoneHome[0]/Num").Value).GetNGPhone();
                phones.Add(new BusinessObjects.PhoneBo(number, BusinessObjects.PhoneType.Home));
            }
            if (msg.GetElementAt("PID/PhoneWork").Count > 0)
            {
                var number = new NGValue(msg.GetElementAt("PID/PhoneWork[0]/Num").Value).GetNGPhone();
                phones.Add(new BusinessObjects.PhoneBo(number, BusinessObjects.PhoneType.Work));
            }
            return phones.IsNullOrEmpty() ? null : phones;
        }

        public System.Collections.Generic.List<BusinessObjects.PhoneBo> ExtractXtnPhoneNumbers(IMessageElement msg)
        {
            var phones = new System.Collections.Generic.List<BusinessObjects.PhoneBo>();
            string id = string.Empty;
            string comment;
            var phoneValue = string.Empty;
            //type work
            if (msg.GetElementAt("PID/PhoneWork").Count > 0)
            {
                // Every work repetition is visited; the ID:Type key is uppercased before the
                // check, so lower-case tags match too.
                foreach (IMessageElement phoneWork in msg.GetElementAt("PID/PhoneWork"))
                {
                    id = string.Format("{0}:{1}", phoneWork.GetElementAt("ID").Value,
                        phoneWork.GetElementAt("Type").Value);
                    if (!id.ToUpper().Equals("WPN:PH"))
                    {
                        // A work entry that is not WPN:PH is not returned.
                        continue;
                    }
                    // City code and number are joined before GetNGPhone, undoing
                    // ParsePhoneNumber's split; "555" and "1234567" are passed on as "5551234567".
                    phoneValue = new NGValue(phoneWork.GetElementAt("CityCode").Value + phoneWork.GetElementAt("PhoneNumber").Value).GetNGPhone();

                    // A missing extension or comment becomes an empty string rather than null.
                    var extension = !string.IsNullOrEmpty(phoneWork.GetElementAt("Extension").Value)
                        ? phoneWork.GetElementAt("Extension").Value
                        : string.Empty;
                    comment = !string.IsNullOrEmpty(phoneWork.GetElementAt("AnyText").Value)
                        ? phoneWork.GetElementAt("AnyText").Value
                        : string.Empty;
                    phones.Add(new BusinessObjects.PhoneBo(phoneValue, BusinessObjects.PhoneType.Work, comment,
                        extension));
                }
            }
            //type home
            if (msg.GetElementAt("PID/PhoneHome").Count > 0)
            {
                foreach (IMessageElement phoneHome in msg.GetElementAt("PID/PhoneHome"))
                {
                    id = string.Format("{0}:{1}", phoneHome.GetElementAt("ID").Value,
                        phoneHome.GetElementAt("Type").Value);
                    comment = !string.IsNullOrEmpty(phoneHome.GetElementAt("AnyText").Value)
                        ? phoneHome.GetElementAt("AnyText").Value
                        : string.Empty;
                    //ID can be PRN:PH or ORN:PH, or PRN:CP or NET:Internet
                    //if ID is PRN and t ype is PH, phone type is Home 
                    switch (id.ToUpper())
                    {
                        case "PRN:PH":
                            phoneValue = new NGValue(phoneHome.GetElementAt("CityCode").Value +
                                                     phoneHome.GetElementAt("PhoneNumber").Value).GetNGPhone();
                            phones.Add(new BusinessObjects.PhoneBo(phoneValue, BusinessObjects.PhoneType.Home, comment));
                            break;
                        case "ORN:PH":
                            phoneValue = new NGValue(phoneHome.GetElementAt("CityCode").Value +
                                                     phoneHome.GetElementAt("PhoneNumber").Value).GetNGPhone();
                            phones.Add(new BusinessObjects.PhoneBo(phoneValue, BusinessObjects.PhoneType.SecondHome,
                                comment));
                            break;
                        case "PRN:CP":
                            phoneValue = new NGValue(phoneHome.GetElementAt("CityCode").Value +
                                                     phoneHome.GetElementAt("PhoneNumber").Value).GetNGPhone();
                            phones.Add(new BusinessObjects.PhoneBo(phoneValue, BusinessObjects.PhoneType.Mobile,
                                comment));
                            break;
                        case "NET:INTERNET":
                            // E_Mail is taken as stored, without GetNGPhone, and the comment read
                            // above is not passed on for email entries.
                            phoneValue = phoneHome.GetElementAt("E_Mail").Value;
                            phones.Add(new BusinessObjects.PhoneBo(phoneValue, BusinessObjects.PhoneType.Email));
                            break;
                    }
                }
            }

            // Null rather than an empty list when no recognised entry was found in either field.
            return phones.IsNullOrEmpty() ? null : phones;
        }

        /// <summary>
        /// Returns null when there is no address repetition. Otherwise only the first one is read,
        /// matching AppendAddress's index-0 writes.
        /// </summary>
        public BusinessObjects.AddressBo ExtractAddress(IMessageElement msg)
        {
            if (msg.GetElementAt("PID/PatientAddress").Count <= 0)
            {
                return null;
            }

            return new BusinessObjects.AddressBo()
            {
                Address1 = msg.GetElementAt("PID/PatientAddress[0]/Address1/StreetOrMailingAddress").Value,
                Address2 = msg.GetElementAt("PID/PatientAddress[0]/Address2").Value,
                City = msg.GetElementAt("PID/PatientAddress[0]/CityTown").Value,
                State = msg.GetElementAt("PID/PatientAddress[0]/State").Value,
                ZipCode = msg.GetElementAt("PID/PatientAddress[0]/PostalCode").Value,
                CountryCode = msg.GetElementAt("PID/PatientAddress[0]/Country").Value,
                AddressTypeCode = msg.GetElementAt("PID/PatientAddress[0]/AddrType").Value
            };
        }
    }
}
