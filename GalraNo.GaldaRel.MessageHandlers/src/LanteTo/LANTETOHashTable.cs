/*
 * Provides lookup tables of code and description pairs: the abstract LANTETOHashTable copies a
 * flat array of alternating keys and values into the Hashtable-backed storage of DictionaryBase,
 * and its indexer normalizes keys so lookups ignore case and surrounding spaces. RejectReasons,
 * RejectDescriptions and SuggestedFollowUpReasons each hold a static pair array, pass it to the
 * base constructor, and end it with an empty-string key whose value the indexer returns for any
 * unknown key.
 */
using System.Collections;

namespace GalraNo.LanteTo
{
    internal abstract class LANTETOHashTable : DictionaryBase, IEnumerable
    {
        /// <summary>
        /// Values needs even length with each key followed by its value; an odd length throws
        /// IndexOutOfRangeException, a null entry throws NullReferenceException, and two keys equal
        /// after trimming and upper-casing make Add throw ArgumentException.
        /// </summary>
        public LANTETOHashTable(string[] Values)
        {
            for (int i = 0; i < Values.Length; i += 2)
            {
                // Keys are trimmed and upper-cased, values only trimmed: the pair " y", " text "
                // is stored as key "Y" with value "text".
                this.Dictionary.Add(Values[i].Trim().ToUpper(), Values[i + 1].Trim());
            }
        }

        public string this[string index]
        {
            get 
            {
                // A null key returns string.Empty directly, not the table's empty-key default.
                if (index == null)
                {
                    return string.Empty;
                }
                else if (Dictionary.Contains(index.ToUpper().Trim()))
                {
                    return Dictionary[index.ToUpper().Trim()].ToString();
                }
                else
                {
                    // Any key not found falls back to the value stored under the empty key, so in
                    // RejectReasons a lookup of "Q" returns "Unrecognized Request Rejection Type";
                    // this path relies on the table holding such an entry.
                    return Dictionary[string.Empty].ToString();
                }
            }
            // The setter adds or replaces under the normalized key but, unlike the constructor,
            // does not trim the value; a null index throws NullReferenceException.
            set { Dictionary[index.ToUpper().Trim()] = value; }
        }

        #region IEnumerable Members

        /// <summary>
        /// Hides DictionaryBase.GetEnumerator and, because the class restates IEnumerable, also
        /// serves that interface, so foreach yields the value strings rather than DictionaryEntry
        /// items, in the Hashtable's unspecified order.
        /// </summary>
        public new IEnumerator GetEnumerator()
        {
            return Dictionary.Values.GetEnumerator();
        }

        #endregion
    }


    internal sealed class RejectReasons : LANTETOHashTable
    {
        /// <summary>
        /// Lookup ignores case, so "n" finds the N entry.
        /// </summary>
        private static string[] Values = new string[]
        {
            "Y","Request is valid however the transaction has been rejected",
            "N","Request or an element in the request is not valid.",
            "", "Unrecognized Request Rejection Type"
        };

        public RejectReasons() : base(Values)
        {
        }
    }

    internal sealed class RejectDescriptions : LANTETOHashTable
    {
        /// <summary>
        /// Codes stay strings, so a lookup must use both characters: "04" matches, while "4" misses
        /// and returns "Unrecognizable Error".
        /// </summary>
        private static string[] Values = new string[]
        {
            "00","Request is rejected, one or more fields are missing or invalid",
            "04","Transaction exceeds the number of patient requests allowed",
            "10","Certification has been cancelled",
            "15","Required application data is missing",
            "33","Input Errors",
            "35","Out of Network",
            "36","Testing Not Included",
            "37","Request Forwarded To and Decision Response Forthcoming From an External Review Organization",
            "41","Information receiver does not have the authorization to submit this type of transition",
            "42","The system is unable to process transactions at the current time",
            "43","Provider Identification Is Missing Or invalid",
            "44","Provider Name Is Missing Or invalid",
            "45","Provider Specialty Is Missing Or invalid",
            "46","Provider Phone Number is missing or invalid",
            "47","Provider State Is Missing Or invalid",
            "48","Referring Provider Identification Number is missing or invalid",
            "49","Provider is not Primary Care Physician",
            "50","Provider ineligible for inquiries",
            "51","Provider not on file",
            "52","Service Dates not within Provider Plan Enrollment",
            "53","Inquired Benefit inconsistent with Provider Type",
            "54","Inappropriate Service ID Qualifier",
            "55","Inappropriate Service ID",
            "56","Inappropriate Date",
            "57","Date(s) of Service is missing or invalid",
            "58","Date of Birth is missing or invalid",
            "60","Date of Birth follows Date(s) of Service",
            "61","Date of Death Precedes Date(s) of Service",
            "62","Date(s) of Service not within allowable inquiry period",
            "63","Date(s) of Service is in the future",
            "64","Patient ID Is Missing Or invalid",
            "65","Patient Name Is Missing Or invalid",
            "66","Patient Gender Code is missing or invalid",
            "67","Patient Not found",
            "68","Duplicate Patient ID Number",
            "69","Inconsistent with Patients Age",
            "70","Inconsistent with Patients Gender",
            "71","Patient Birth Date does not match that for the Patient on the Database",
            "72","Subscriber/Insured ID is missing or invalid",
            "73","Subscriber/Insured Name is missing or invalid",
            "74","Subscriber/Insured Gender Code is missing or invalid",
            "75","Subscriber/Insured not found",
            "76","Duplicate Subscriber/Insured ID Number",
            "77","Subscriber/Insured, Patient not found",
            "78","Subscriber/Insured not found,Group/Plan identified",
            "79","Participant Identification Is invalid",
            "80","No Response was received in the expected time frame-Transaction Terminated",
            "82","Not Medically Necessary",
            "83","Level of Care Not Appropriate",
            "84","Certification Not Required for this Service",
            "85","Certification Responsibility of External Review Organization",
            "86","Primary Care Service",
            "87","Exceeds Plan Maximums",
            "88","Non-covered Service",
            "89","No Prior Approval",
            "90","Requested Not Information",
            "91","Duplicate Request",
            "92","Service Inconsistent with Diagnoses",
            "95","Patient Not Eligible",
            "96","Per-existing Condition",
            "97","Provider Address Is Missing Or invalid",
            "98","Experimental Service of Procedure",           
            "T4","Payer Name Or Identifier Is Missing",
            "T5","Certification Information Missing",
            "E8","Requires Medical Review",
            
            "","Unrecognizable Error"
        };

        public RejectDescriptions() : base(Values)
        {
        }
    }

    internal sealed class SuggestedFollowUpReasons : LANTETOHashTable
    {
        /// <summary>
        /// Input such as "c " is trimmed and upper-cased to "C" and returns "Please Correct and
        /// Resubmit".
        /// </summary>
        private static string[] Values = new string[]
        {
            "C","Please Correct and Resubmit",
            "N","Resubmission Not Allowed",
            "P","Please Resubmit Original Transaction",
            "R","Resubmission Allowed",
            "S","Do Not Resubmit; Inquiry Initiated to a Third Party",
            "W","Please Wait 30 Days and Resubmit",
            "X","Please Wait 10 Days and Resubmit",
            "Y","Do Not Resubmit; We will hold you Request and Respond Again Shortly",
            "", "Unrecognized Suggested Follow Up Action"
        };

        public SuggestedFollowUpReasons() : base(Values)
        {
        }
    }
}
