/*
 * Holds data with no behaviour of its own: an event-argument type carrying one category identifier
 * string, and a result record made only of settable properties, so the code that fills them
 * decides their content.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Controls;

namespace GalraNo.Dialogs.IcdSearch
{
    public class CategorySelectedEventArgs : EventArgs
    {
        public string CategoryId { get; set; }
    }
}

namespace GalraNo.Dialogs
{
    public class DiagnosisSearchResult
    {
        private Bitmap _HccRxImage;

        /// <summary>
        /// The empty constructor leaves every string and the image null, both flags false and Rank
        /// zero until a caller sets them.
        /// </summary>
        public DiagnosisSearchResult()
        {
        }

        /// <summary>
        /// Stores the caller's bitmap reference as given, and nothing here copies or disposes it.
        /// </summary>
        public Bitmap HccRxImage
        {
            get { return _HccRxImage; }
            set { _HccRxImage = value; }
        }

        public bool ChronicInd { get; set; } 

        public string LegacyIcdCode { get; set; }

        public string DescriptionAndCode { get; set; }

        public string CommCoefficient { get; set; }

        public string InstCoefficient { get; set; }

        public string HCCID { get; set; }

        public string HCCDescription { get; set; }

        public string ICDDescription { get; set; }

        public int Rank { get; set; }

        public string ICDCode { get; set; }

        public string ClinicalDescription { get; set; }

        /// <summary>
        /// Dates and coefficients stay unparsed strings, and Expired is set apart from ExpiredDate,
        /// so nothing here keeps the two consistent.
        /// </summary>
        public string EffectiveDate { get; set; }

        public string ExpiredDate { get; set; }

        public bool Expired { get; set; }

        public string RxHccInstCoefficient { get; set; }

        public string RxHccLiCoefficient { get; set; }

        public string RxHccLiGerCoefficient { get; set; }

        public string RxHccNliCoefficient { get; set; }

        public string RxHccNliGerCoefficient { get; set; }

        public string RxHCCID { get; set; }

        public string RxHCCDescription { get; set; }

        public string NgHccId { get; set; }

        public string NgRxHccId { get; set; }
    }
}
