/*
 * Fills the header of a printed statement from one Statement and the display flags on its
 * StatementDocument, then returns the populated Header section. The constructor must run first,
 * because InitializeComponent creates the named controls that GetStatementHeader writes into.
 * GetStatementHeader works through the header block by block: logo, card options, amount, payee,
 * date, account number, patient address, remit address, phone, message and address-change box.
 * SelectCeditCardType is called only when card info is shown. Several flags only collapse controls
 * and this class never makes them visible again, so a hidden block stays hidden on this instance.
 */
using System;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media.Imaging;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;

namespace GalraNo.Epm.Components.PrintDocuments
{
    public partial class RealStatementHeader
    {
        public RealStatementHeader()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Returns the XAML Header section itself after it is populated, not a copy, so every
        /// change made here shows up in what the caller gets.
        /// </summary>
        public Section GetStatementHeader(Statement statement, StatementDocument documentParent)
        {
            if (!string.IsNullOrEmpty(statement.LogoImagePath))
            {
                // new Uri(string) throws UriFormatException for a relative path, so LogoImagePath
                // has to be an absolute path or URI. With no path, PracticeLogo keeps the source
                // set in XAML.
                var logoBitMapImage = new BitmapImage(new Uri(statement.LogoImagePath));
                // Setting only DecodePixelWidth makes WPF decode the image 350 pixels wide and
                // scale its height to keep the aspect ratio, which keeps memory use low for a
                // large logo.
                logoBitMapImage.DecodePixelWidth = 350;
                PracticeLogo.Source = logoBitMapImage;
            }

            // With card info turned off, all five card-related controls are collapsed and
            // SelectCeditCardType is skipped, so no card images are loaded.
            if (!documentParent.DisplayCreditCardInfo)
            {
                PayByCreditCard.Visibility = Visibility.Collapsed;
                CreditCardUsing.Visibility = Visibility.Collapsed;
                CardTypeBorder.Visibility = Visibility.Collapsed;
                CardInfo.Visibility = Visibility.Collapsed;
                CardInfo2.Visibility = Visibility.Collapsed;
            }
            else
            {
                SelectCeditCardType(statement, documentParent);
            }

            if (!documentParent.DisplayAmountInHeader)
            {
                StatmentInfo.Visibility = Visibility.Collapsed;
                Paid.Visibility = Visibility.Collapsed;
            }

            // With demand-letter text turned off, the label is set to an empty string rather than
            // collapsed, so it keeps its place in the layout.
            if (documentParent.IsShowDemandLetterText)
            {
                StatementType.Content = documentParent.StatementType;
            }
            else
            {
                StatementType.Content = "";
            }

            // Showing the checks-payable block also collapses PracticeLogo, so the payee address
            // and the logo never appear together.
            if (documentParent.IsShowCheckPay)
            {
                CheckPayTo.Text = "Make Checks Payable To:";
                CheckPayToName.Text = statement.PrintForSource;
                CheckPayToAddress1.Text = statement.PrintForAddressLine_1;
                CheckPayToCtStZp.Text = statement.PrintForCityStateZip;
                // The second address line is collapsed when empty so that a blank row does not
                // open a gap between the first address line and the city line.
                if (string.IsNullOrEmpty(statement.PrintForAddressLine_2))
                    CheckPayToAddress2.Visibility = Visibility.Collapsed;
                else
                {
                    CheckPayToAddress2.Visibility = Visibility.Visible;
                    CheckPayToAddress2.Text = statement.PrintForAddressLine_2;
                }
                PracticeLogo.Visibility = Visibility.Collapsed;
            }
            else ShowChecksPayableTo.Visibility = Visibility.Collapsed;

            // Uses the print time, not a date from the statement. In a custom format, "/" becomes
            // the current culture's date separator, so the printed separator can differ from a
            // slash.
            StatementDate.Content = DateTime.Now.ToString("MM/dd/yyyy");

            PayThisAmount.Content = Utilities.FormatMoney(statement.PayAmount);

            // Example: PracticeID "45" and AccountNumber "123" give "000000000000123". The last 12
            // characters are "000000000123", and the result is "45000000000123". An account number
            // longer than 12 characters keeps only its last 12, and a null one becomes twelve
            // zeros.
            if (documentParent.PrependPracticeID)
            {
                var padZero = "";
                padZero = "000000000000" + statement.AccountNumber;
                AccountNumber.Content = statement.PracticeID + padZero.Substring(padZero.Length - 12);
            }else
                AccountNumber.Content = statement.AccountNumber;

            // When hidden, the address labels are emptied rather than collapsed, so the panel
            // keeps its position and size in the layout.
            if (!documentParent.IsShowPatientAddress)
            {
                Addressee.Content = "";
                AddresseeZip.Content = "";
                AddresseeName.Content = "";
                AddresseeStreet.Content = "";
                AddresseeCityStateZip.Content = "";
            }
            else
            {
                // Only the left and top margins come from the document settings, shifting the
                // addressee panel from its layout origin by those offsets. The right and bottom
                // margins are zero.
                addresseePanel.Margin = new Thickness(documentParent.PatientAddressLeftOffset,
                                        documentParent.PatientAddressTopOffset,
                                                0, 0);
                // The zip text goes through Utilities.PostalZip, while the other lines are copied
                // from the statement as they are.
                AddresseeZip.Content = Utilities.PostalZip(statement.PerZip);
                AddresseeName.Content = statement.PerFullName;
                AddresseeStreet.Content = statement.PerAddress1;
                AddresseeCityStateZip.Content = statement.PerCityStateZip;
                if (string.IsNullOrEmpty(statement.PerAddress2))
                    AddresseeStreet2.Visibility = Visibility.Collapsed;
                else
                {
                    AddresseeStreet2.Visibility = Visibility.Visible;
                    AddresseeStreet2.Content = statement.PerAddress2;
                }
            }

            if (!documentParent.IsShowRemitToAddress)
            {
                RemitAddress.Content = "";
                RemitZip.Content = "";
                RemitName.Content = "";
                RemitStreet.Content = "";
                RemitCityStateZip.Content = "";
            }
            else
            {
                // Positioned the same way as the addressee panel, using its own left and top
                // offsets from the document.
                remitPanel.Margin = new Thickness(documentParent.RemitAddressLeftOffset,
                                        documentParent.RemitAddressTopOffset,
                                                0, 0);
                // The zip comes from PracticeZip, while the name and street lines come from the
                // PrintFor fields that the checks-payable block also uses.
                RemitZip.Content = Utilities.PostalZip(statement.PracticeZip);
                RemitName.Content = statement.PrintForSource;
                RemitStreet.Content = statement.PrintForAddressLine_1;
                RemitCityStateZip.Content = statement.PrintForCityStateZip;
                if (string.IsNullOrEmpty(statement.PrintForAddressLine_2))
                    RemitStreet2.Visibility = Visibility.Collapsed;
                else
                {
                    RemitStreet2.Visibility = Visibility.Visible;
                    RemitStreet2.Content = statement.PrintForAddressLine_2;
                }
            }
            // The phone is set whether or not the remit address is shown. Only
            // DisplayPracticePhone decides it.
            RemitPhone.Content = documentParent.DisplayPracticePhone ? Utilities.FormatPhone(statement.PrintForPhone) : "";

            HeaderMessage.Text = statement.DefStmtInfo;

            // Clearing the detach text empties the label but leaves it in the layout.
            if (!documentParent.IsShowDetachText) RetrunTopPortion.Content = "";

            if (!documentParent.IsShowAddressChangeBox) addressChangePanel.Visibility = Visibility.Collapsed;

            return Header;
        }

        /// <summary>
        /// Every card panel is collapsed first, so the switch only has to turn on the cards it
        /// wants and no earlier state is left showing. The images come from bitmaps held on the
        /// StatementDocument.
        /// </summary>
        private void SelectCeditCardType(Statement statement, StatementDocument documentParent)
        {
            spAmEx.Visibility = Visibility.Collapsed;
            spDiscover.Visibility = Visibility.Collapsed;
            spMasterCard.Visibility = Visibility.Collapsed;
            spVisa.Visibility = Visibility.Collapsed;
            // The cases work as bit flags: 1 is AMEX, 2 is Discover, 4 is MasterCard and 8 is
            // Visa, and each case shows the cards whose bits are set. For example, 13 = 1 + 4 + 8
            // shows AMEX, MasterCard and Visa. The match is on the string form of the value, so
            // "0", a value above 15, or any other text falls to the default case.
            switch (statement.StmtPrintCreditCards.ToString())
            {
                case "1":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    break;
                case "2":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    break;
                case "3":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    break;
                case "4":
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "5":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "6":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "7":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "8":
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "9":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "10":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "11":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "12":
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "13":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "14":
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "15":
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                // Any value not listed, including 0, shows all four cards, the same result as 15.
                default:
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
            }
        }
    }
}
