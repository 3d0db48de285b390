using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

using GalraNo.EMR.Data.Medication;


namespace GalraNo.Dialogs.PharmacyDownload.Data
{
    /// <summary>
    /// Wrapper class for a Pharmacy.  This encapsulates all of the data that the download needs
    /// </summary>
    public class DownloadPharmacy : PharmacyData
    {
        /// <summary>
        /// Gets or sets the indicator.
        /// </summary>
        /// <value>The indicator.</value>
        public DownloadPharmacyIndicatorEnum Indicator { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance has been processed.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if this instance has been processed; otherwise, <c>false</c>.
        /// </value>
        public bool HasBeenProcessed { get; set; }

        /// <summary>
        /// Pharmacy data from the actual Master Pharmacies table
        /// </summary>
        /// <value>The matching system pharmacies.</value>
        public List<PharmacyData> MatchingSystemPharmacies { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="DownloadPharmacy"/> class.
        /// </summary>
        public DownloadPharmacy()
        {
            // The list starts empty so SetIndicator can Add to it in the already-mapped case; the
            // other buckets replace it with a new list.
            MatchingSystemPharmacies = new List<PharmacyData>();
            // Stays Unknown until SetIndicator is called.
            Indicator = DownloadPharmacyIndicatorEnum.Unknown;
        }

        /// <summary>
        /// Sets the indicator.  What "bucket" does this download pharmacy fall under.
        /// </summary>
        /// <param name="bHasMatchingDownloadedPharm">if set to <c>true</c> [b has matching downloaded pharm].</param>
        /// <param name="lstMappedPharmacyMstrPharmacies">The LST mapped pharmacy MSTR pharmacies.</param>
        /// <param name="lstUnmappedPharmacyMstrPharmacies">The LST unmapped pharmacy MSTR pharmacies.</param>
        public void SetIndicator(bool bHasMatchingDownloadedPharm,
            List<PharmacyData> lstMappedPharmacyMstrPharmacies,
            List<PharmacyData> lstUnmappedPharmacyMstrPharmacies)
        {
            //if the pharmacy has expired, then dont worry about anthing else -- it's expired
            if (this.UnEnrollDate < System.DateTime.Now)
            {
                // Expiry is checked first, so an expired pharmacy is never reported as mapped or
                // matched, and MatchingSystemPharmacies is left as it was.
                Indicator = DownloadPharmacyIndicatorEnum.Expired;
                return;
            }            

            //at this point, we know that the pharmacy has NOT expired:

            //Check to see if exists in the mapped pharmacies list
            //If so, we can get out and not worry about the rest of the logic b/c it doesn't matter.

            if (lstMappedPharmacyMstrPharmacies != null && lstMappedPharmacyMstrPharmacies.Any(pdTemp => this.NCPDPID.Equals(pdTemp.NCPDPID)))
            {
                // An NCPDPID hit in the mapped list wins over any unmapped match, and only the
                // first mapped pharmacy with that ID is recorded.
                Indicator = DownloadPharmacyIndicatorEnum.AlreadyMappedInSystem;
                MatchingSystemPharmacies.Add(lstMappedPharmacyMstrPharmacies.First(x => this.NCPDPID.Equals(x.NCPDPID)));
                return;
            }

            //at this point, we know that the pharmacy has NOT been mapped:

            if (lstUnmappedPharmacyMstrPharmacies != null && lstUnmappedPharmacyMstrPharmacies.Any(pdTemp => MatchPharmacies(pdTemp, this)))
            {
                // When another downloaded pharmacy also matches, hidden system pharmacies are left
                // out, so this match list can end up empty.
                if (bHasMatchingDownloadedPharm)
                {
                    Indicator = DownloadPharmacyIndicatorEnum.MatchesAnotherDownloadedPharm;
                    MatchingSystemPharmacies = lstUnmappedPharmacyMstrPharmacies.Where(pdTemp => MatchPharmacies(pdTemp, this) && !IsPharmacyHidden(pdTemp)).ToList();
                }
                else
                {
                    // At least one match exists here because Any above was true, so this bucket
                    // applies only when every match is hidden.
                    if (lstUnmappedPharmacyMstrPharmacies.Where(pdTemp => MatchPharmacies(pdTemp, this)).All(x => IsPharmacyHidden(x)))
                    {
                        Indicator = DownloadPharmacyIndicatorEnum.MatchesHiddenPharmacy;
                        MatchingSystemPharmacies = lstUnmappedPharmacyMstrPharmacies.Where(pdTemp => MatchPharmacies(pdTemp, this) && IsPharmacyHidden(pdTemp)).ToList();
                    }
                    else
                    {
                        List<PharmacyData> lstMatches = lstUnmappedPharmacyMstrPharmacies.Where(pdTemp => MatchPharmacies(pdTemp, this) && !IsPharmacyHidden(pdTemp)).ToList();                        
                        // Example: three matches with one hidden leaves two visible, giving
                        // MatchesMultiplePharmacies; exactly one visible match gives
                        // PossibleDuplicate.
                        Indicator = lstMatches.Count() > 1 ? DownloadPharmacyIndicatorEnum.MatchesMultiplePharmacies
                                                            : DownloadPharmacyIndicatorEnum.PossibleDuplicate;
                        MatchingSystemPharmacies = lstMatches.ToList();              
                      }
                }
            }
            else
            {
                // Reached when the unmapped list is null or nothing in it matches.
                Indicator = DownloadPharmacyIndicatorEnum.NewToSystem;
            }
        }

        /// <summary>
        /// Check DeleteInd == Y for HideInDataServices
        /// </summary>
        private bool IsPharmacyHidden(PharmacyData pd)
        {
            // DeleteInd is compared case-insensitively with "Y", so a lower-case "y" also counts
            // as hidden.
            return pd.DeleteInd.ToString(CultureInfo.InvariantCulture).Equals("Y", StringComparison.InvariantCultureIgnoreCase);
        }
    }
}
