/*
 * Builds readable text summaries of a dispensed medication, a prescriber and a pharmacy, plus
 * helpers that reshape raw date, ZIP and phone strings. The three Info methods read fields from
 * the data objects, put empty text in place of nulls, and pass raw values through FormatDate,
 * FormatZip or FormatPhone. Each method traces on entry and before a successful return. On an
 * exception, each hands it to Utility.CatchHandler and returns a fallback value instead of
 * throwing. All members are static and share no state.
 */
using System.Diagnostics;

using GalraNo.Erx.Data;

namespace GalraNo.Erx.SureScripts
{
	public static partial class Misc
	{
        public static string MedicationInfo(DispensedMedication MedItem)
        {
            Trace.WriteLine("MedicationInfo");
            string rv = "";
            try
            {
                if (MedItem == null)
                    return rv;
                // A date equal to Utility.DefaultDate() counts as unset and is sent to FormatDate
                // as empty text, which prints as " / /". Set dates are rendered as invariant
                // yyyyMMdd so FormatDate can rearrange them into MM/dd/yyyy. String fields that
                // are null show as empty text inside the fixed template.
                rv =
                    string.Format("{0} [{1} - {2}] (Quantity:{3}) (Substitution:{4}) (Written Date: {5}  Last Fill Date: {6})",
                        MedItem.MedName == null ? "" : MedItem.MedName,
                        MedItem.DrugDescription == null ? "" : MedItem.DrugDescription,
                        MedItem.Directions == null ? "" : MedItem.Directions,
                        MedItem.Quantity == null ? "" : MedItem.Quantity,
                        MedItem.SubstitutionAllowed,
                        Misc.FormatDate(MedItem.WrittenDate == Utility.DefaultDate() ? "" : MedItem.WrittenDate.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)),
                        Misc.FormatDate(MedItem.LastFillDate == Utility.DefaultDate() ? "" : MedItem.LastFillDate.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture))
                        );
                Trace.WriteLine("~MedicationInfo RV:" + rv);
                return rv;
            }
            catch (System.Exception e)
            {
                // Any failure while building the text gives the caller an empty string instead of
                // an exception.
                Utility.CatchHandler(e, "StopThread");
                return "";
            }
        }

        public static string PrescriberInfo(Prescriber PresItem)
        {
            Trace.WriteLine("PrescriberInfo");
            string rv = "";
            try
            {
                if (PresItem == null)
                    return "";
                string ph = "";
                // The business phone is preferred. The business fax is used only when the phone
                // lookup returns empty text. If neither is found, FormatPhone passes the empty
                // value through and no phone line is added.
                if (PresItem.ContactNumbers != null)
                {
                    string tmp = Utility.GetContactNumber(PresItem.ContactNumbers, enumSureScriptsCNType.BusinessPhone);
                    if (tmp != "")
                        ph = Misc.FormatPhone(tmp);
                    else
                    {
                        tmp = Utility.GetContactNumber(PresItem.ContactNumbers, enumSureScriptsCNType.BusinessFax);
                        ph = Misc.FormatPhone(tmp);
                    }
                }
                // Name and Address are dereferenced without checks, so if either is null the call
                // throws and the catch returns empty text. The ZIP goes through FormatZip, so nine
                // digits gain a hyphen.
                rv = string.Format("{0} {1} {2}\r\n{3} {4} {5}, {6}, {7}", PresItem.Name.FirstName == null ? "" : PresItem.Name.FirstName,
                    PresItem.Name.LastName == null ? "" : PresItem.Name.LastName,
                    PresItem.ClinicName == null ? "" : PresItem.ClinicName,
                    PresItem.Address.AddressLine1 == null ? "" : PresItem.Address.AddressLine1,
                    PresItem.Address.AddressLine2 == null ? "" : PresItem.Address.AddressLine2,
                    PresItem.Address.City == null ? "" : PresItem.Address.City,
                    PresItem.Address.State == null ? "" : PresItem.Address.State,
                    Misc.FormatZip(PresItem.Address.Zip == null ? "" : PresItem.Address.Zip));
                if (ph.Length > 0)
                    rv += "\r\nPhone: " + ph;
                // Removes the gap left by an empty field in the "City, State, Zip" tail. For
                // example, "Springfield, , 12345" becomes "Springfield 12345".
                rv = rv.Replace(", ,", "");
                Trace.WriteLine("~PrescriberInfo RV:" + rv);
                return rv;
            }
            catch (System.Exception e)
            {
                Utility.CatchHandler(e, "PrescriberInfo");
                return "";
            }
        }

        public static string PharmacyInfo(Pharmacy PInfo)
        {
            string rv = "";
            try
            {
                Trace.WriteLine("PharmacyInfo");
                if (PInfo == null)
                    return "";
                string ph = "";
                // A null ContactNumbers list gives a loop bound of zero, so no numbers are listed.
                for (int j = 0; j < (PInfo.ContactNumbers == null ? 0 : PInfo.ContactNumbers.Count); j++)
                {
                    var cn = PInfo.ContactNumbers[j];
                    // Entries with an empty number are skipped. A null Number throws here and the
                    // whole summary falls back to empty text.
                    if (cn.Number.Length > 0)
                    {
                        // FormatPhone returns null only from its catch, and in that case the raw
                        // number is shown. Only fax and phone types are appended, in list order,
                        // and each is prefixed with a space.
                        var phn = FormatPhone(cn.Number);
                        switch (cn.Type)
                        {
                            case enumSureScriptsCNType.BusinessFax:
                                ph += " Fax: " + (phn == null ? cn.Number : phn);
                                break;
                            case enumSureScriptsCNType.BusinessPhone:
                                ph += " Phone: " + (phn == null ? cn.Number : phn);
                                break;
                        }
                    }
                }
                if (ph == " Phone: ")
                    ph = "";
                if (ph == " Fax: ")
                    ph = "";
                if (PInfo.StoreName == null && PInfo.Address == null)
                    return "";
                // With neither a store name nor a first address line, there is nothing worth
                // showing, so empty text is returned. A store name with a null Address passes this
                // check but then throws below and ends in the catch.
                if (string.IsNullOrEmpty(PInfo.StoreName) && (PInfo.Address == null || string.IsNullOrEmpty(PInfo.Address.AddressLine1)))
                    return "";
                // The two address lines are joined with no separator. Unlike the prescriber
                // summary, the ZIP is printed raw, without FormatZip.
                string A = string.Format("{0}\r\n{1} {2}, {3}, {4}",
                    PInfo.StoreName == null ? "" : PInfo.StoreName,
                    (PInfo.Address.AddressLine1 == null ? "" : PInfo.Address.AddressLine1) +
                    (PInfo.Address.AddressLine2 == null ? "" : PInfo.Address.AddressLine2),
                    PInfo.Address.City == null ? "" : PInfo.Address.City,
                    PInfo.Address.State == null ? "" : PInfo.Address.State,
                    PInfo.Address.Zip == null ? "" : PInfo.Address.Zip);
                // The phone and fax text goes on its own line, so the result ends in a line break
                // when no numbers were found.
                rv = A + "\r\n" + ph;
                rv = rv.Replace(", ,", "");
                Trace.WriteLine("~PharmacyInfo RV:" + rv);
                return rv;
            }
            catch (System.Exception e)
            {
                Utility.CatchHandler(e, "PharmacyInfo");
                return "";
            }
        }

        public static string FormatDate(string UnformattedDate)
        {
            string rv = "";
            try
            {
                Trace.WriteLine("FormatDate");
                if (UnformattedDate == null)
                    return "";
                // Empty input is how callers mark an unset date, and it yields a blank " / /"
                // placeholder.
                if (UnformattedDate.Length == 0)
                    return " / /";
                // Only eight-character input is treated as yyyyMMdd. Any other length comes back
                // unchanged, and the characters are never checked to be digits.
                if (UnformattedDate.Length != 8)
                    return UnformattedDate;
                rv = string.Format("{0}/{1}/{2}",
                    UnformattedDate.Substring(4, 2),
                    UnformattedDate.Substring(6, 2),
                    UnformattedDate.Substring(0, 4));
                Trace.WriteLine("~FormatDate RV:" + rv);
                return rv;
            }
            catch (System.Exception e)
            {
                Utility.CatchHandler(e, "FormatDate");
                return UnformattedDate;
            }
        }

        public static string FormatZip(string UnformattedZipCode)
        {
            string rv = "";
            try
            {
                Trace.WriteLine("FormatZip");
                if (UnformattedZipCode == null)
                    return "";
                if (UnformattedZipCode.Length == 0)
                    return "";
                // Input shorter than five characters makes Substring throw, and the catch returns
                // the input as given. Ten-character input such as "12345-6789" is cut to "12345".
                rv = string.Format("{0}", UnformattedZipCode.Substring(0, 5));
                // Only nine-character input gets the plus-four part, so "123456789" becomes
                // "12345-6789".
                if (UnformattedZipCode.Length == 9)
                    rv += string.Format("-{0}", UnformattedZipCode.Substring(5, 4));
                Trace.WriteLine("~FormatZip RV:" + rv);
                return rv;
            }
            catch (System.Exception e)
            {
                Utility.CatchHandler(e, "FormatZip");
                return UnformattedZipCode;
            }
        }

        public static string FormatPhone(string UnformattedPhone)
        {
            string rv = "";
            try
            {
                Trace.WriteLine("FormatPhone");
                if (UnformattedPhone == null)
                    return "";
                switch (UnformattedPhone.Length)
                {
                    // For example, "5551234" becomes "555-1234".
                    case 7: // N  7  XXXXXXX  Seven-digit - xxxxxxx becomes xxx-xxxx   
                        rv = string.Format("{0}-{1}", UnformattedPhone.Substring(0, 3), UnformattedPhone.Substring(3, 4));
                        break;
                    // For example, "5551234567" becomes "555-123-4567".
                    case 10: // N  10 XXXXXXXXXX Ten-digit - xxxxxxxxxx becomes xxx-xxx-xxxx
                        rv = string.Format("{0}-{1}-{2}", UnformattedPhone.Substring(0, 3), UnformattedPhone.Substring(3, 3), UnformattedPhone.Substring(6, 4));
                        break;
                    case 11: // N  11 XXXXXXXXXXX Eleven-digit - XXXXXXXXXXX becomes X-XXX-XXX-XXXX   
                        rv = string.Format("{0}-{1}-{2}-{3}", UnformattedPhone.Substring(0, 1), UnformattedPhone.Substring(1, 3), UnformattedPhone.Substring(4, 3), UnformattedPhone.Substring(7, 4));
                        break;
                    // Any other length, including empty, is returned as given.
                    default:
                        rv = UnformattedPhone;
                        break;
                }
                Trace.WriteLine("~FormatPhone RV:" + rv);
                return rv;
            }
            catch (System.Exception e)
            {
                Utility.CatchHandler(e, "FormatPhone");
                // Null is returned here rather than the input, and PharmacyInfo checks for it to
                // fall back to the raw number.
                return null;
            }
        }
    }
}
