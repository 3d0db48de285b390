/*
 * Builds a printable WPF letter. BindFlowDocument turns the letter's RTF body into a FlowDocument
 * and sizes its pages, either from the stored page setup or from a fixed fallback. When
 * ShowLetterHeader is set, it also puts a header section ahead of the body. GetLetterHeader builds
 * that header by writing remittance and guarantor addresses, the amount, the date and the payment
 * options straight into the named controls of this view's XAML, then returns its LetterHeader
 * section. SelectCeditCardType chooses which card logos appear. ShowLetterHeader and
 * DefaultHeaderMessage must be set before BindFlowDocument is called, and repeated calls on one
 * instance reuse and overwrite the same controls.
 */
namespace GalraNo.Epm.Components.PrintDocuments
{
    using Documents;
    using Models;
    using System;
    using System.IO;
    using System.Text;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Documents;
    using System.Windows.Media.Imaging;

    public partial class LettersView
    {
        /// <summary>
        /// Converts hundredths of an inch to WPF device-independent pixels, which run 96 to the
        /// inch: a PageWidth of 850 gives 850 × 0.96 = 816.
        /// </summary>
        private const double CentiInchesToPixelsFactor = 0.96;

        public LettersView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Read by BindFlowDocument; when true, the header is built and the page padding is
        /// replaced by fixed values.
        /// </summary>
        public bool ShowLetterHeader { get; set; }

        /// <summary>
        /// Text for HeaderMessage; a null or empty value collapses that element.
        /// </summary>
        public string DefaultHeaderMessage { get; set; }

        /// <summary>
        /// Returns a new document on each call. _letterDetail is dereferenced at once, so callers
        /// pass one that has a LetterBody.
        /// </summary>
        public FlowDocument BindFlowDocument(LetterDocument documentParent, LetterDetail _letterDetail = null)
        {
            var _flowDocument = new FlowDocument();

            // A null or empty body gives a blank document with the default page size and no
            // header, even when ShowLetterHeader is set.
            if (string.IsNullOrEmpty(_letterDetail.LetterBody.LetterBody))
            {
                return _flowDocument;
            }
            // The range spans the whole empty document, so loading into it makes the RTF the
            // document's content.
            var range = new TextRange(_flowDocument.ContentStart, _flowDocument.ContentEnd);
           
            //range.Load which throws exception for null string so converted to bytes                    
            using (Stream stream = new MemoryStream(Encoding.Default.GetBytes(_letterDetail.LetterBody.LetterBody)))
            {
                range.Load(stream, DataFormats.Rtf);
                using (MemoryStream _stream = new MemoryStream())
                {
                    range.Save(_stream, DataFormats.XamlPackage);
                }
            }

            int versionNumber;
            // TryParse leaves 0 when Version is null, empty or not a number, so such letters take
            // the fixed-size branch.
            int.TryParse(_letterDetail.LetterBody.Version, out versionNumber);

            // From this version on, the stored page setup is used, with each measure scaled by
            // 0.96. ColumnWidth equals PageWidth, so text runs in a single column across the page.
            if (versionNumber >= 5826)
            {
                _flowDocument.PagePadding = new Thickness(_letterDetail.LetterBody.PageSetup.LeftMargin * CentiInchesToPixelsFactor,
                                                 _letterDetail.LetterBody.PageSetup.TopMargin * CentiInchesToPixelsFactor,
                                                 _letterDetail.LetterBody.PageSetup.RightMargin * CentiInchesToPixelsFactor,
                                                 _letterDetail.LetterBody.PageSetup.BottomMargin * CentiInchesToPixelsFactor);
                _flowDocument.PageWidth = _letterDetail.LetterBody.PageSetup.PageWidth * CentiInchesToPixelsFactor;
                _flowDocument.ColumnWidth = _letterDetail.LetterBody.PageSetup.PageWidth * CentiInchesToPixelsFactor;
                _flowDocument.PageHeight = _letterDetail.LetterBody.PageSetup.PageHeight * CentiInchesToPixelsFactor;
            }
            else
            {
                // Fallback page of 816 by 1056 pixels, the same size a page setup of 850 by 1100
                // would give; PagePadding keeps the FlowDocument default here.
                _flowDocument.PageWidth = 816;
                _flowDocument.ColumnWidth = 816;
                _flowDocument.PageHeight = 1056;
            }
            
            if (ShowLetterHeader)
            {
                // Replaces any padding set from the page setup above, so when the header is shown
                // the stored margins are not used.
                _flowDocument.PagePadding = new Thickness(38.4, 48, 38.4, 48);
                // The header comes from this view's own controls and is wrapped in a new Section
                // placed before the body's first block.
                _flowDocument.Blocks.InsertBefore(_flowDocument.Blocks.FirstBlock, new Section(GetLetterHeader(_letterDetail, documentParent)));
            }

            return _flowDocument;
        }
        
        /// <summary>
        /// Writes into the named controls of this view and returns its LetterHeader section, so the
        /// result reflects the most recent call on this instance. Visibility is mostly only ever
        /// set to Collapsed here, so a line hidden for one letter stays hidden on later calls with
        /// the same view.
        /// </summary>
        public Section GetLetterHeader(LetterDetail _letterDetail, LetterDocument documentParent)
        {
            if (!string.IsNullOrEmpty(documentParent.LogoPath))
            {
                // GetFullPath resolves a relative LogoPath against the process's current
                // directory. With no path, the logo keeps whatever source it already had.
                BitmapImage practiceLogo = new BitmapImage(new Uri(Path.GetFullPath(documentParent.LogoPath)));
                PracticeLogo.Source = practiceLogo;
            }
            
            if (!documentParent.IsShowRemitToAddress)
            {
                // A hidden remittance address is blanked rather than collapsed, so the empty
                // labels still take their place in the layout.
                RemitAddress.Content = "";
                RemitZip.Content = "";
                RemitName.Content = "";
                RemitStreet1.Content = "";
                RemitStreet2.Content = "";
                RemitCityStateZip.Content = "";
                RemitCountry.Content = "";
            }
            else
            {
                // RemitAddress and RemitCountry are not filled in this branch; city, state, zip
                // and country arrive together in RemitCityStateZip.
                RemitZip.Content = _letterDetail.RemitZip;
                RemitName.Content = _letterDetail.RemitName;
                RemitStreet1.Content = _letterDetail.RemitAddress_1;
                RemitStreet2.Content = _letterDetail.RemitAddress_2;
                RemitCityStateZip.Content = _letterDetail.RemitCityStateZipCountry;
                // Empty street lines are collapsed so the lines below them move up.
                if (string.IsNullOrEmpty(_letterDetail.RemitAddress_1))
                {
                    RemitStreet1.Visibility = System.Windows.Visibility.Collapsed;
                }
                if (string.IsNullOrEmpty(_letterDetail.RemitAddress_2))
                {
                    RemitStreet2.Visibility = System.Windows.Visibility.Collapsed;
                }
            }

            //Needs when zipcode is coming from db with country
            AddresseeZip.Content = _letterDetail.GuarantorZip;
            // The name goes into a wrapping TextBlock so a long guarantor name can break over
            // several lines inside the label. The zip and this name are set before the
            // patient-address check, which blanks both when that address is hidden.
            TextBlock GuarantorName = new TextBlock();
            GuarantorName.TextWrapping = TextWrapping.Wrap;
            GuarantorName.Text = _letterDetail.GuarantorName;
            AddresseeName.Content = GuarantorName;

            if (!documentParent.IsShowPatientAddress)
            {
                Addressee.Content = "";
                AddresseeZip.Content = "";
                AddresseeName.Content = "";
                AddresseeStreet1.Content = "";
                AddresseeStreet2.Content = "";
                AddresseeCityStateZip.Content = "";
                AddresseeCountry.Content = "";
            }
            else
            {
                AddresseeStreet1.Content = _letterDetail.GuarantorAddress_1;
                AddresseeStreet2.Content = _letterDetail.GuarantorAddress_2;
                AddresseeCityStateZip.Content = _letterDetail.GuarantorCityStateZipCountry;
                // As with the remittance address, empty guarantor street lines are collapsed
                // rather than left blank.
                if (string.IsNullOrEmpty(_letterDetail.GuarantorAddress_1))
                {
                    AddresseeStreet1.Visibility = System.Windows.Visibility.Collapsed;
                }
                if (string.IsNullOrEmpty(_letterDetail.GuarantorAddress_2))
                {
                    AddresseeStreet2.Visibility = System.Windows.Visibility.Collapsed;
                }
            }

            // Uses today's local date, not a date taken from the letter; the '/' in the format is
            // replaced by the current culture's date separator.
            StatementDate.Content = DateTime.Now.ToString("MM/dd/yyyy");
            // An empty account number or amount shows a single space instead of nothing.
            AccountNumber.Content = string.IsNullOrEmpty(_letterDetail.GuarantorAcctNbr) ? " " : _letterDetail.GuarantorAcctNbr;
            PayThisAmount.Content = string.IsNullOrEmpty(_letterDetail.PayThisAmount) ? " " : Utilities.FormatMoney(_letterDetail.PayThisAmount);

            // With card info off, the whole card section is collapsed and SelectCeditCardType is
            // not called, so the card logo panels keep their earlier state.
            if (!documentParent.DisplayCreditCardInfo)
            {
                PayByCreditCard.Visibility = System.Windows.Visibility.Collapsed;
                CreditCardUsing.Visibility = System.Windows.Visibility.Collapsed;
                CardTypeBorder.Visibility = System.Windows.Visibility.Collapsed;
                CardInfo.Visibility = System.Windows.Visibility.Collapsed;
                CardInfo2.Visibility = System.Windows.Visibility.Collapsed;
            }
            else
            {
                SelectCeditCardType(documentParent);
               
            }
            
            // Header text shows only when it is present and IsShowDemandLetterText is set; in
            // every other case it is collapsed.
            if (string.IsNullOrEmpty(_letterDetail.LetterHeaderText))
            {
                LetterHeaderText.Visibility = System.Windows.Visibility.Collapsed;
            }
            else if (documentParent.IsShowDemandLetterText)
            {
                LetterHeaderText.Content = _letterDetail.LetterHeaderText;
            }
            else
            {
                LetterHeaderText.Visibility = System.Windows.Visibility.Collapsed;
            }

            // DefaultHeaderMessage is read here, so it must be assigned before BindFlowDocument
            // builds the header.
            if (string.IsNullOrEmpty(DefaultHeaderMessage))
            {
                HeaderMessage.Visibility = System.Windows.Visibility.Collapsed;
            }
            else
            {
                HeaderMessage.Text = DefaultHeaderMessage;
            }

            // The checks-payable block uses the remittance fields even when IsShowRemitToAddress
            // is off, and showing it hides the practice logo. Address2 is the one line in this
            // method set back to Visible, so it tracks each letter.
            if (documentParent.IsShowCheckPay)
            {
                CheckPayTo.Text = "Make Checks Payable To:";
                CheckPayToName.Text = _letterDetail.RemitName;
                CheckPayToAddress1.Text = _letterDetail.RemitAddress_1;
                CheckPayToCtStZp.Text = _letterDetail.RemitCityStateZipCountry;
                if (string.IsNullOrEmpty(_letterDetail.RemitAddress_2))
                {
                    CheckPayToAddress2.Visibility = System.Windows.Visibility.Collapsed;
                }
                else
                {
                    CheckPayToAddress2.Visibility = System.Windows.Visibility.Visible;
                    CheckPayToAddress2.Text = _letterDetail.RemitAddress_2;
                }
                PracticeLogo.Visibility = System.Windows.Visibility.Collapsed;
            }
            else
            {
                ShowChecksPayableTo.Visibility = System.Windows.Visibility.Collapsed;
            }

            // Only collapsed here, never made visible, so the address change box follows the XAML
            // default until the first letter that turns it off.
            if (!documentParent.IsShowAddressChangeBox)
            {
                addressChangePanel.Visibility = System.Windows.Visibility.Collapsed;
            }

            // LetterHeader is the Section declared in this view's XAML that holds all the controls
            // set above.
            return LetterHeader;
        }

        /// <summary>
        /// Selects the ceditcard type.
        /// </summary>
        /// <param name="documentParent">Document parent.</param>
        private void SelectCeditCardType(LetterDocument documentParent)
        {
            // All four logo panels start collapsed, so only the ones picked by the switch are
            // shown.
            spAmEx.Visibility = System.Windows.Visibility.Collapsed;
            spDiscover.Visibility = System.Windows.Visibility.Collapsed;
            spMasterCard.Visibility = System.Windows.Visibility.Collapsed;
            spVisa.Visibility = System.Windows.Visibility.Collapsed;

            // The value works as a sum of flags: 1 AmEx, 2 Discover, 4 MasterCard and 8 Visa. For
            // example, 10 = 2 + 8 shows Discover and Visa, and 13 = 1 + 4 + 8 shows AmEx,
            // MasterCard and Visa. It is matched on its string form, so any value whose text is
            // not 1 to 15, including 0, falls to the default and shows all four.
            switch (documentParent.StmtPrintCreditCards.ToString())
            {
                case "1":
                    // Each case sets a logo's image source together with its panel, so only the
                    // logos that become visible get an image assigned.
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "2":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "3":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "4":
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "5":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "6":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "7":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "8":
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "9":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "10":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "11":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "12":
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "13":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "14":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                case "15":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
                default:
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = System.Windows.Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = System.Windows.Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = System.Windows.Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = System.Windows.Visibility.Visible;
                    break;
            }
        }
    }
}
