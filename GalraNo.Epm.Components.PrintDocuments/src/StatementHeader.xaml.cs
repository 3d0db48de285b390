/*
 * Fills the named elements of a WPF user control from one BudgetStatement, following the print
 * options on a BudgetDocument, and returns the control's Header section for use in a printed flow
 * document. GetStatementHeader is the single entry point. It works through the header blocks in
 * turn: logo, checks-payable text, credit card block, amount, statement type, date, account
 * number, addressee, remit address, phone, message, detach text and address-change box, each
 * switched by a flag on documentParent. The choice of card logos is passed to SelectCeditCardType,
 * which is called only when card info is to be displayed. Most hide branches only collapse or
 * blank elements, so the result is the control's XAML defaults plus this one call's changes.
 */
#region

using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media.Imaging;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Images;
using GalraNo.Epm.Components.PrintDocuments;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Documents;
#endregion

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    ///     Interaction logic for StatementHeader.xaml
    /// </summary>
    public partial class StatementHeader : UserControl
    {
        #region Constructors and Destructors

        /// <summary>
        /// Loads the XAML and binds the named elements, so it must run before GetStatementHeader
        /// touches any of them.
        /// </summary>
        public StatementHeader()
        {
            InitializeComponent();
        }

        #endregion

        #region Methods

        /// <summary>
        /// Builds the header by writing straight into this control's elements and returns Header, a
        /// named Section from the XAML, rather than creating new content.
        /// </summary>
        public Section GetStatementHeader(BudgetStatement budgetStatement, BudgetDocument documentParent)
        {
            // setting logo code starts here
            if (!string.IsNullOrWhiteSpace(documentParent.LogoPath) && File.Exists(documentParent.LogoPath))
            {
                // The logo is loaded only when the path is non-blank and the file exists, so a
                // missing file leaves the XAML default logo. GetFullPath is needed because this
                // Uri constructor rejects a relative path with a UriFormatException.
                var bitmap = new BitmapImage(new Uri(Path.GetFullPath(documentParent.LogoPath)));
                bitmap.DecodePixelWidth = 350;               
                PracticeLogo.Source = bitmap;
            }

            // The checks-payable block takes the logo's place: when it is shown, PracticeLogo is
            // collapsed even if a logo was loaded above.
            if (documentParent.IsShowCheckPay)
            {
                CheckPayTo.Text = "Make Checks Payable To:";
                CheckPayToName.Text = budgetStatement.PracticeName;
                CheckPayToAddress1.Text = budgetStatement.RemitAddress1;
                CheckPayToCtStZp.Text = budgetStatement.RemitCityStateZip;

                // A null or empty second remit line is collapsed rather than left as a blank line
                // inside the checks-payable block.
                if (string.IsNullOrEmpty(budgetStatement.RemitAddress2))
                {
                    CheckPayToAddress2.Visibility = Visibility.Collapsed;
                }
                else
                {
                    CheckPayToAddress2.Visibility = Visibility.Visible;
                    CheckPayToAddress2.Text = budgetStatement.RemitAddress2;
                }

                PracticeLogo.Visibility = Visibility.Collapsed;
            }
            else
            {
                ShowChecksPayableTo.Visibility = Visibility.Collapsed;
            }

            #region " CreditCard visibilities"

            // With card info turned off, all five card-related elements are collapsed. Otherwise
            // SelectCeditCardType decides which of the four card logos appear.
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
                SelectCeditCardType(budgetStatement,documentParent);
            }
            #endregion

            // Only hides the amount area; when the flag is set, the elements keep their XAML
            // visibility.
            if (!documentParent.DisplayAmountInHeader)
            {
                StatmentInfo.Visibility = Visibility.Collapsed;
                Paid.Visibility = Visibility.Collapsed;
            }

            // The label itself stays visible and is given an empty string when the demand-letter
            // option is off.
            if (documentParent.IsShowDemandLetterText)
            {
               StatementType.Content = documentParent.StatementType;
            }
            else
            {
                StatementType.Content = "";
            }

            // The date is taken from the clock when the header is built, not from the statement.
            // The "/" in the format is the current culture's date separator, so under a culture
            // that uses dots the output shows dots.
            StatementDate.Content = DateTime.Now.ToString("MM/dd/yyyy");
            PayThisAmount.Content = Utilities.FormatMoney(budgetStatement.BudgetPayAmount);

            // Pads the account number on the left with zeros to exactly 12 characters and then
            // prefixes the practice ID. Example: AccountNumber 4521 gives a 16-character string
            // whose last 12 characters are "000000004521"; with PracticeID 7 the label shows
            // "7000000004521". Account numbers longer than 12 characters lose their leftmost
            // characters.
            if (documentParent.PrependPracticeID)
            {
                string zeroes = "";
                zeroes = "000000000000" + budgetStatement.AccountNumber;
                AccountNumber.Content = budgetStatement.PracticeID + zeroes.Substring(zeroes.Length - 12);
            }
            else
            {
                AccountNumber.Content = budgetStatement.AccountNumber;
            }

            // Hiding the patient address blanks the label contents instead of collapsing them, so
            // the space they take up in the layout is kept.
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
                // The document's left and top offsets move the whole addressee block; the right
                // and bottom margins are always zero.
                addresseePanel.Margin =
                    new Thickness(documentParent.PatientAddressLeftOffset, documentParent.PatientAddressTopOffset, 0, 0);
                AddresseeZip.Content = Utilities.PostalZip(budgetStatement.PersonZip);
                // The length test uses the trimmed name, but a name of 63 characters or fewer is
                // shown untrimmed. A longer name becomes its first 60 trimmed characters plus
                // "...", exactly 63 characters; for example, a 70-character name keeps 60
                // characters.
                AddresseeName.Content =
                    (budgetStatement.FirstMiddleLastName.Trim().Length <= 63
                        ? budgetStatement.FirstMiddleLastName
                        : budgetStatement.FirstMiddleLastName.Trim().Substring(0, 60) + "...");
                AddresseeStreet.Content = budgetStatement.Address1;
                // The country ID is always appended after a comma, even though the city/state/zip
                // already comes first.
                AddresseeCityStateZip.Content = budgetStatement.PersonCityStateZip + ", " + budgetStatement.CountryID;
                // As with the remit address, an empty second street line is collapsed so the city
                // line moves up.
                if (string.IsNullOrEmpty(budgetStatement.Address2))
                {
                    AddresseeStreet2.Visibility = Visibility.Collapsed;
                }
                else
                {
                    AddresseeStreet2.Visibility = Visibility.Visible;
                    AddresseeStreet2.Content = budgetStatement.Address2;
                }
            }

            // Like the patient address, the remit address is hidden by blanking its contents,
            // which keeps its layout space.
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
                // The remit block is placed by its own pair of offsets, independent of the patient
                // address offsets.
                remitPanel.Margin = new Thickness(documentParent.RemitAddressLeftOffset,
                    documentParent.RemitAddressTopOffset, 0, 0);
                RemitZip.Content = Utilities.PostalZip(budgetStatement.PracticeZip);
                RemitName.Content = budgetStatement.PracticeName;
                RemitStreet.Content = budgetStatement.RemitAddress1;
                RemitStreet2.Content = budgetStatement.RemitAddress2;
                RemitCityStateZip.Content = budgetStatement.RemitCityStateZip;

                // RemitStreet2 already received its text above; this test only decides whether
                // that line takes up space.
                if (string.IsNullOrEmpty(budgetStatement.RemitAddress2))
                {
                    RemitStreet2.Visibility = Visibility.Collapsed;
                }
                else
                {
                    RemitStreet2.Visibility = Visibility.Visible;
                    RemitStreet2.Content = budgetStatement.RemitAddress2;
                }
            }

            // The phone is formatted only when it is displayed; otherwise the label gets an empty
            // string.
            RemitPhone.Content = documentParent.DisplayPracticePhone ? Utilities.FormatPhone(budgetStatement.Phone) : "";

            // The statement's default message is always written, whatever the document options.
            HeaderMessage.Text = budgetStatement.DefStmtInfo;

            // Only the text is cleared; the label keeps its place in the layout.
            if (!documentParent.IsShowDetachText)

            {
                RetrunTopPortion.Content = "";
            }

            // The address-change panel is collapsed when hidden, so no space is left for it.
            if (!documentParent.IsShowAddressChangeBox)
            {
                addressChangePanel.Visibility = Visibility.Collapsed;
            }

            return Header;
        }

        /// <summary>
        /// Treats StmtPrintCreditCards, compared in its string form, as a sum of card flags: 1
        /// AMEX, 2 Discover, 4 MasterCard, 8 Visa. Each case from "1" to "15" shows exactly the
        /// cards in its sum; for example, "10" is 2 + 8 and shows Discover and Visa. Any other
        /// value, including "0" or "16", falls to the default and shows all four. Each card's image
        /// is taken from the matching bitmap on documentParent.
        /// </summary>
        void SelectCeditCardType(BudgetStatement budgetStatement,BudgetDocument documentParent)
        {
            // All four panels are collapsed first because the cases below only make panels
            // visible. Without this step, a card would stay at its XAML visibility even when its
            // flag is absent.
            spAmEx.Visibility = Visibility.Collapsed;
            spDiscover.Visibility = Visibility.Collapsed;
            spMasterCard.Visibility = Visibility.Collapsed;
            spVisa.Visibility = Visibility.Collapsed;
            switch (budgetStatement.StmtPrintCreditCards.ToString())
            {
                case "1": //AMEX Only
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    break;
                case "2": //Discover Only
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    break;
                case "3": //AMEX | DISCOVER
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    break;
                case "4": //Master Card Only
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "5": //AMEX | MASTER
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "6": //DISCOVER | MASTER
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "7": //AMEX | DISCOVER | MASTER
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    break;
                case "8": //Visa Only
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "9": //AMEX | VISA
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "10": //DISCOVER | VISA
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "11": //AMEX | DISCOVER | VISA
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "12": //MASTER | VISA
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "13": //AMEX | MASTER | VISA
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "14": //DISCOVER | MASTER | VISA
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                case "15": //AMEX | DISCOVER | MASTER | VISA
                    AMEX.Source = documentParent.AMEXBitmapImage;
                    spAmEx.Visibility = Visibility.Visible;
                    Discover.Source = documentParent.DiscoverBitmapImage;
                    spDiscover.Visibility = Visibility.Visible;
                    MasterCard.Source = documentParent.MasterCardBitmapImage;
                    spMasterCard.Visibility = Visibility.Visible;
                    Visa.Source = documentParent.VisaBitmapImage;
                    spVisa.Visibility = Visibility.Visible;
                    break;
                // Unmatched values show every card rather than none.
                default: //AMEX | DISCOVER | MASTER | VISA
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
        #endregion
    }
}
