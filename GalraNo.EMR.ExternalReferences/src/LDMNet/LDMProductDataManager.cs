/*
 * Holds in memory the NDC patterns from ldm_fdb_prod_list, split into a ScriptGuide list and an
 * eCopay list, and answers whether a given NDC matches any pattern in either list. LoadProductData
 * must run before the Has methods, because both lists start empty and they find nothing until it
 * does.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.ExternalReferences.LDMNet
{
    public class LDMProductDataManager
    {
        private readonly List<string> scriptGuideMeds;
        private readonly List<string> eCopayMeds;

        public LDMProductDataManager()
        {
            scriptGuideMeds = new List<string>();
            eCopayMeds = new List<string>();
        }

        /// <summary>
        /// Appends rather than replaces, so a second call adds every row again, though duplicates
        /// do not change the Any results. Product types are compared case-sensitively, and rows of
        /// any other type are ignored.
        /// </summary>
        public void LoadProductData()
        {
            using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (var dataTable = new SmartDataTable("SELECT ndc, product_type FROM ldm_fdb_prod_list", dbClient))
                {
                    foreach (var row in dataTable)
                    {
                        if (row["product_type"].GetString() == "ScriptGuide")
                            scriptGuideMeds.Add(row["ndc"].GetString());
                        if (row["product_type"].GetString() == "eCopay")
                            eCopayMeds.Add(row["ndc"].GetString());
                    }
                }
            }
        }

        public bool HasScriptGuide(string ndc)
        {
            return scriptGuideMeds.Any(ndcToMatch => Match(ndc, ndcToMatch));
        }

        public bool HasECopay(string ndc)
        {
            return eCopayMeds.Any(ndcToMatch => Match(ndc, ndcToMatch));
        }

        /// <summary>
        /// A pattern matches an NDC that starts with it, and the pattern's first '*' stands for
        /// exactly one character. "12345" matches "1234567890". "1234*67" matches it too, because
        /// "1234" equals the first four characters and "67" equals the two characters after
        /// position 4. Any further '*' is compared literally. The length check keeps every
        /// Substring within the NDC.
        /// </summary>
        private bool Match(string ndc, string ndcToMatch)
        {
            if (string.IsNullOrEmpty(ndc) || string.IsNullOrEmpty(ndcToMatch))
                return false;
            if (ndc.Length < ndcToMatch.Length)
                return false;
            if (ndcToMatch.Contains("*"))
            {
                if (ndc.Substring(0, ndcToMatch.IndexOf("*", StringComparison.Ordinal)) != ndcToMatch.Substring(0, ndcToMatch.IndexOf("*", StringComparison.Ordinal)))
                    return false;
                string ndcPart = ndcToMatch.Substring(ndcToMatch.IndexOf("*", StringComparison.Ordinal) + 1);
                if (ndc.Substring(ndcToMatch.IndexOf("*", StringComparison.Ordinal) + 1, ndcPart.Length) != ndcPart)
                    return false;
                return true;
            }
            return ndc.Substring(0, ndcToMatch.Length) == ndcToMatch;
        }
    }
}
