/*
 * Holds the zip code and radius pairs for a pharmacy download search. StringOfPairs flattens them
 * into a single comma-separated string; IsDirty is a flag set from outside.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.DataAccess;
using System.Globalization;

namespace GalraNo.Dialogs.PharmacyDownload.Model
{
    public class PharmacyDownloadSearchModel
    {
        public List<ZipCodeRadiusPair> ZipCodeRadiusPairs { get; set; }
        public bool IsDirty { get; set; }

        public string StringOfPairs
        {
            get
            {
                // Each pair adds ",zip;radius". The invariant culture keeps a radius like 2.5
                // written with a period, not a comma that would clash with the pair separator.
                var str = ZipCodeRadiusPairs.Aggregate(string.Empty,
                    (current, p) => current + string.Format(",{0};{1}", p.ZipCode, p.Radius.ToString(CultureInfo.InvariantCulture)));

                // Strips the leading comma. For example, pairs (11111, 5) and (22222, 2.5) give
                // "11111;5,22222;2.5". An empty list yields an empty string.
                if (!string.IsNullOrEmpty(str) && str.Substring(0, 1).Equals(","))
                {
                    str = str.Remove(0, 1);
                }

                return str;
            }
        }

        public PharmacyDownloadSearchModel()
        {
            ZipCodeRadiusPairs = new List<ZipCodeRadiusPair>();
        }
    }
}
