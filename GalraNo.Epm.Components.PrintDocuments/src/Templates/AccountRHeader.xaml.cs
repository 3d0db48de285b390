/*
 * Fills the header template from a receipt and its document settings and returns the Header
 * section. It sets the statement title, loads the logo when the path names an existing file, and
 * positions the payable-to, addressee and remittance panels with margins taken from the document.
 * The payable-to and addressee panels share the patient-address offsets, while the remittance
 * panel uses its own pair.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media.Imaging;

using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;

namespace GalraNo.Epm.Components.PrintDocuments.Templates
{
    /// <summary>
    /// Interaction logic for AccountRHeader.xaml
    /// </summary>
    public partial class AccountRHeader : UserControl
    {
        #region Constructor

        public AccountRHeader()
        {
            InitializeComponent();
        }

        #endregion

        #region Public Methods

        public Section GetAccountReceiptHeader(AccountReceiptEntity accountreceipt, AccountDocument documentAccount)
        {
            #region Set Title

            this.StatementType.Text = documentAccount.StatementType;

            #endregion Set Title
            #region Set Logo

            // A blank path or a file that does not exist leaves PracticeLogo as the template
            // defines it; a relative path is resolved against the process's current directory.
            if (!string.IsNullOrWhiteSpace(documentAccount.LogoPath) && File.Exists(documentAccount.LogoPath))
            {
                BitmapImage imgsrc = new BitmapImage(new Uri(Path.GetFullPath(documentAccount.LogoPath)));
                // Setting only the decode width scales the bitmap down as it loads while keeping
                // its aspect ratio, so a large logo file does not use full-size memory.
                imgsrc.DecodePixelWidth = 350;

                PracticeLogo.Source = imgsrc;
            }

            #endregion

            #region Payable To
            // Uses the patient-address offsets, the same ones the addressee panel uses below.
            payablePanel.Margin = new Thickness(documentAccount.PatientAddressLeftOffset, documentAccount.PatientAddressTopOffset, 0, 0);

            // Zip codes for both the practice and the addressee go through Utilities.PostalZip
            // before display; the other address lines are shown as stored.
            PracticeZip.Content = Utilities.PostalZip(accountreceipt.MCPTZip);
            PracticeName.Content = accountreceipt.MCPTPracticeName;
            PracticeAddress.Content = accountreceipt.MCPTRemitAddress1;
            PracticeAddress2.Content = accountreceipt.MCPTRemitAddress2;
            PracticeCityStateZip.Content = accountreceipt.MCPTRemitCityStateZip;

            #endregion

            #region Addressee
            addresseePanel.Margin = new Thickness(documentAccount.PatientAddressLeftOffset, documentAccount.PatientAddressTopOffset, 0, 0);

            AddresseeZip.Content = Utilities.PostalZip(accountreceipt.ADZip);
            AddresseeName.Content = accountreceipt.ADFirstMiddleLastName;
            AddresseeStreet.Content = accountreceipt.ADAddress1;
            AddresseeStreet2.Content = accountreceipt.ADAddress2;
            AddresseeCityStateZip.Content = accountreceipt.ADPersonCityStateZip;
            AddresseeCountry.Content = accountreceipt.ADCountry;
            #endregion

            #region Remitance Address

            remitPanel.Margin = new Thickness(documentAccount.RemitAddressLeftOffset, documentAccount.RemitAddressTopOffset, 0, 0);

            #endregion

            #region Messages

            HeaderMessage.Text = accountreceipt.HeaderMsg;

            #endregion

            return Header;
        }

        #endregion
    }
}
