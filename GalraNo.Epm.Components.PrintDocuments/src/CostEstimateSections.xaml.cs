/*
 * Fills the named controls of XAML-defined flow-document sections with cost estimate data and
 * hands each section back for assembly into a printed document. Separate Get methods handle the
 * header, body, subtotal and footer. Each one writes into controls of this single instance and
 * returns the matching Section, so all four share the instance's state. The header and body change
 * the template in place, replacing placeholders and appending rows, so repeated calls on one
 * instance do not start from a clean template. Money strings pass through ZeroIfEmpty, so blank
 * amounts print as 0.00.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    ///     Interaction logic for CostEstimateSections.xaml
    /// </summary>
    public partial class CostEstimateSections
    {
        /// <summary>
        /// InitializeComponent builds the XAML tree and assigns the named fields; until it runs,
        /// every Get method would hit null controls.
        /// </summary>
        public CostEstimateSections()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Copies location, date, account, payer, patient and clinician values into the header
        /// controls and returns the CostEstHeader section. Only LogoPath is read from
        /// documentParent. A null costEstimate or documentParent throws NullReferenceException.
        /// </summary>
        public System.Windows.Documents.Section GetCostEstimateHeader(Models.CostEstimate costEstimate, CostEstimateDocument documentParent)
        {
            if (!string.IsNullOrWhiteSpace(documentParent.LogoPath) && File.Exists(documentParent.LogoPath))
            {
                // The logo is loaded only when the path is non-blank and the file exists, so a
                // missing file leaves the Image empty instead of throwing.
                var image = new System.Windows.Media.Imaging.BitmapImage(new Uri(Path.GetFullPath(documentParent.LogoPath)));
                // The GetFullPath call above resolves a relative LogoPath against the process's
                // current directory. That matters because the Uri constructor rejects a relative
                // path given without a UriKind.
                PracticeLogo.Source = image;
                PracticeLogo.Stretch = System.Windows.Media.Stretch.Uniform;
            }

            LocName.Text = costEstimate.LocationName;
            LocAddress.Text = costEstimate.LocationAddress;
            LocCityStateZipCountry.Text = costEstimate.LocationCityStateZipCountry;
            LocTelAndFax.Text = costEstimate.LocationPhoneAndFax;
      
            HeaderDate.Text = costEstimate.Date;
            AccountNbr.Text = costEstimate.PatientAcctNbr;
            EncounterNnr.Text = costEstimate.EncounterNbr;
            PrimaryPayerName.Text = costEstimate.PrimaryPayerName;
            SecondaryPayerName.Text = costEstimate.SecondaryPayerName;
            TertiaryPayerName.Text = costEstimate.TertiaryPayerName;
            
            // PatName and Clinician are content controls, so they take Content rather than Text;
            // unlike the amounts, a null name is shown as blank.
            PatName.Content = costEstimate.PatientName;

            Clinician.Content = costEstimate.ClinicianName;

            // The template text "@PA1PA2&#10;@CSZC" is rewritten in place, so a second call on the
            // same instance finds no placeholders and keeps the first patient's address. A null
            // address turns the placeholder into nothing, since string.Replace treats a null
            // replacement as empty.
            tbPatAddress.Text = tbPatAddress.Text.ToString().Replace("@PA1PA2", costEstimate.PatientAddress);
            tbPatAddress.Text = tbPatAddress.Text.ToString().Replace("@CSZC", costEstimate.PatientCityStateZipCountry);

            return CostEstHeader;
        }

        /// <summary>
        /// Each detail appends one TextBlock to each of ten separate column panels, so rows line up
        /// only by their index within every column. An empty list returns the section with no added
        /// rows, a null list throws, and a second call adds the rows again below the first set.
        /// </summary>
        public System.Windows.Documents.Section GetCostEstimateBody(List<CostEstimateDetail> costEstimateDetails)
        {
            foreach (CostEstimateDetail item in costEstimateDetails)
            {
                var procCodeItem = new TextBlock();
                // FindResource looks up the style on every element and throws if the key is
                // missing. Text columns use tbTextWithoutBorder and amount columns use
                // tbAmountWithoutBorder.
                procCodeItem.Style = (System.Windows.Style)FindResource("tbTextWithoutBorder");
                procCodeItem.Text = item.ServiceCode;
                ProcCodeColumn.Children.Add(procCodeItem);

                var modItem = new TextBlock();
                modItem.Style = (System.Windows.Style)FindResource("tbTextWithoutBorder");
                modItem.Text = item.ServiceMod;
                ModColumn.Children.Add(modItem);

                var unitsItem = new TextBlock();
                unitsItem.Style = (System.Windows.Style)FindResource("tbTextWithoutBorder");
                unitsItem.Text = item.ServiceUnit;
                UnitsColumn.Children.Add(unitsItem);

                var descItem = new TextBlock();
                descItem.Style = (System.Windows.Style)FindResource("tbTextWithoutBorder");
                descItem.Text = item.ServiceDescription;
                DescriptionColumn.Children.Add(descItem);

                var billedAmtitem = new TextBlock();
                billedAmtitem.Style = (System.Windows.Style)FindResource("tbAmountWithoutBorder");

                // Only amount columns pass through ZeroIfEmpty, so a blank description stays blank
                // while a blank amount prints 0.00.
                billedAmtitem.Text = ZeroIfEmpty(item.BilledAmt);
                BilledAmountColumn.Children.Add(billedAmtitem);

                var estPriAllowableAmtItem = new TextBlock();
                estPriAllowableAmtItem.Style = (System.Windows.Style)FindResource("tbAmountWithoutBorder");
                estPriAllowableAmtItem.Text = ZeroIfEmpty(item.EstPriAllowableAmt);
                EstPriAllowableColumn.Children.Add(estPriAllowableAmtItem);

                var priEsPaymentAmtItem = new TextBlock();
                priEsPaymentAmtItem.Style = (System.Windows.Style)FindResource("tbAmountWithoutBorder");
                priEsPaymentAmtItem.Text = ZeroIfEmpty(item.PriEstPaymentAmt);
                PriEstPaymentColumn.Children.Add(priEsPaymentAmtItem);

                var secEsPaymentAmtItem = new TextBlock();
                secEsPaymentAmtItem.Style = (System.Windows.Style)FindResource("tbAmountWithoutBorder");
                secEsPaymentAmtItem.Text = ZeroIfEmpty(item.SecEstPaymentAmt);
                SecEstPaymentColumn.Children.Add(secEsPaymentAmtItem);

                var terEsPaymentAmtItem = new TextBlock();
                terEsPaymentAmtItem.Style = (System.Windows.Style)FindResource("tbAmountWithoutBorder");
                terEsPaymentAmtItem.Text = ZeroIfEmpty(item.TerEstPaymentAmt);
                TerEstPaymentColumn.Children.Add(terEsPaymentAmtItem);

                var estPatRespAmtItem = new TextBlock();
                estPatRespAmtItem.Style = (System.Windows.Style)FindResource("tbAmountWithoutBorder");
                estPatRespAmtItem.Text = ZeroIfEmpty(item.EstPatRespAmt);
                EstPatRespColumn.Children.Add(estPatRespAmtItem);
            }

            return CostEstBody;
        }

        /// <summary>
        /// Writes the nine totals, including tax, into their labels and returns CostEstSubTotal;
        /// each blank or null total prints as 0.00.
        /// </summary>
        public System.Windows.Documents.Section GetCostEstimateSubTotalSection(Models.CostEstimate costEstimate)
        {

            TotEstPriAllowDisc.Content = ZeroIfEmpty(costEstimate.TotalEstPriAllowDisc);
            TotEstPatRespDisc.Content = ZeroIfEmpty(costEstimate.TotalEstPatRespDisc);
            TotBilledAmt.Content = ZeroIfEmpty(costEstimate.TotalBilledAmt);
            TotEstPriAllowableAmt.Content = ZeroIfEmpty(costEstimate.TotalEstPriAllowableAmt);
            TotPriEstPaymentAmt.Content = ZeroIfEmpty(costEstimate.TotalPriEstPaymentAmt);
            TotSecEstPaymentAmt.Content = ZeroIfEmpty(costEstimate.TotalSecEstPaymentAmt);
            TotTerEstPaymentAmt.Content = ZeroIfEmpty(costEstimate.TotalTerEstPaymentAmt);
            TotEstPatRespAmt.Content = ZeroIfEmpty(costEstimate.TotalEstPatRespAmt);
            Tax.Content = ZeroIfEmpty(costEstimate.Tax);

            return CostEstSubTotal;
        }

        /// <summary>
        /// Sets the grand total and date, optionally the signature image, and optionally a 25-unit
        /// top margin, then returns CostEstFooter.
        /// </summary>
        public System.Windows.Documents.Section GetCostEstimateFooter(Models.CostEstimate costEstimate,bool bAddMarginTop)
        {

            GrandTotalEstPatResp.Content = ZeroIfEmpty(costEstimate.GrandTotalEstimatedPatResp);
            FooterDate.Text = costEstimate.Date;

            if (costEstimate.SignatureBitmapImage != null)
            {
                // The signature makes a round trip through the two Utilities conversions. It is
                // assigned only when the result is non-null, so a failed conversion leaves the
                // Image's existing source in place, while Stretch is set either way.
                var bitmap = Utilities.BitmapImage2Bitmap(costEstimate.SignatureBitmapImage);
                var image = Utilities.Bitmap2BitmapImage(bitmap);
                if (image != null)
                {
                    SignatureImage.Source = image;
                }
                SignatureImage.Stretch = System.Windows.Media.Stretch.Uniform;
            }

            // Thickness is a struct, so the margin is copied, its Top changed and the copy
            // assigned back; left, right and bottom keep their current values. Passing false does
            // not undo a margin set by an earlier call.
            if (bAddMarginTop == true)
            {
                System.Windows.Thickness thickness = new System.Windows.Thickness();
                thickness = CostEstFooter.Margin;
                thickness.Top = 25;
                CostEstFooter.Margin = thickness;
            }

            return CostEstFooter;
        }

        /// <summary>
        /// Decodes an image from the stream and returns null if decoding throws. The stream is
        /// closed in every case, so the caller cannot reuse it.
        /// </summary>
        private System.Windows.Media.Imaging.BitmapImage SignatureBitmapImage(MemoryStream stream)
        {
            var image = new System.Windows.Media.Imaging.BitmapImage();

            try
            {
                // A stream that was just written to sits at its end, and without rewinding the
                // decoder would read no data.
                stream.Seek(0, SeekOrigin.Begin);
                image.BeginInit();
                image.StreamSource = stream;
                // OnLoad makes the decoder read all pixel data during EndInit; that is required
                // because the finally block closes the stream right afterwards.
                image.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.OnLoad;
                image.EndInit();
            }
            catch
            {
                image = null;
            }
            finally
            {
                stream.Close();
                stream.Dispose();
            }

            return image;
        }

        /// <summary>
        /// Returns the trimmed value, or "0.00" when it is null, empty or whitespace. For example,
        /// "  12.50 " gives "12.50" and "   " gives "0.00". No numeric check is made, so "abc"
        /// comes back unchanged.
        /// </summary>
        private string ZeroIfEmpty(string value)
        {
            var result = "0.00";
            if (value != null && value.ToString().Trim().Length > 0)
            {
                result = value.ToString().Trim();
            }

            return result;
        }
    }
}
