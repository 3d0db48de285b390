/*
 * Fills a printable WPF user control from a two-dimensional string array and returns its flow
 * document. BindFlowDocument chooses one of two layouts by the array's first-dimension upper
 * bound: an upper bound of 10 fills only the practice header, and any other size fills the full
 * patient, employer, responsible party and insurance sheet. Both layouts load an optional logo
 * from a URI and then call positionHeader, which docks and aligns the practice block and logo from
 * two position codes and hands off to setHorizontalAlignment for the practice labels. Only column
 * 1 of each row is read, and nullCheck turns null cells into empty strings so later ToLower calls
 * do not throw. Any exception during binding is shown in a message box, and the flow document is
 * returned either way.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media.Imaging;

namespace GalraNo.Epm.Components.PrintDocuments
{
    public partial class PatientDataDetailSheet : UserControl
    {
        /// <summary>
        /// Loads the XAML markup that defines the named elements (PracticeName, PracticeLogo,
        /// flowDocument and the labels) that every other method writes to, so it must run before
        /// BindFlowDocument.
        /// </summary>
        public PatientDataDetailSheet()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Binds data to the flow document for printing
        /// </summary>
        /// <param name="data">The string array of data</param>
        /// <returns>Flow document with data as content</returns>
        public FlowDocument BindFlowDocument(string[,] data = null)
        {
            // Check if data exists
            if (data != null)
            {
                // Try to bind data
                try
                {
                    data.GetUpperBound(0);
                    // An upper bound of 10 means 11 rows (0 to 10), for example new string[11, 2],
                    // and selects the header-only layout. Any other size takes the full layout,
                    // which reads up to row 75, so a smaller array throws IndexOutOfRangeException
                    // and lands in the catch below. Row 0 is never read, and every row needs at
                    // least two columns because column 1 is read.
                    if (data.GetUpperBound(0) == 10)
                    {
                        // In the header-only layout, rows 1 to 4 hold the practice details and row
                        // 7 holds the assignment of benefits text.
                        this.PracticeName.Content = nullCheck(data[1, 1]);
                        this.PracticeAddress.Content = nullCheck(data[2, 1]);
                        this.PracticeCityStateZip.Content = nullCheck(data[3, 1]);
                        this.PracticePhoneNumber.Content = nullCheck(data[4, 1]);
                        this.tbAssignmentOfBenefits.Text = nullCheck(data[7, 1]);
                        // Row 8 is a flag compared with "true" after lowercasing, so "True" and
                        // "TRUE" also switch the responsible party heading; a null cell becomes ""
                        // and leaves the heading unchanged.
                        if (nullCheck(data[8, 1]).ToLower().Equals("true"))
                        {
                            this.lblResponsiblePartyHeader.Content = "RESPONSIBLE PARTY INFORMATION (Required, if no guarantor found and patient is less than 18.)";
                        }

                        // Row 6 is the logo URI. nullCheck never returns null, so the empty-string
                        // test is what decides. new Uri throws UriFormatException for a relative
                        // or malformed string, which skips positionHeader and goes to the catch.
                        String ImageUrl = nullCheck(data[6, 1]);
                        Boolean haveImage = false;
                        if (ImageUrl != null && ImageUrl != "")
                        {
                            PracticeLogo.Source = new BitmapImage(new Uri(ImageUrl));
                            haveImage = true;
                        }

                        // Row 9 is passed as the logo position and row 10 as the practice info
                        // position. Lowercasing lets upper-case codes such as "L" match the cases
                        // in positionHeader.
                        positionHeader(nullCheck(data[9, 1]).ToLower(), nullCheck(data[10, 1]).ToLower(), haveImage);

                    }
                    else
                    {

                        // In the full layout, the responsible party flag moves to row 75 and the
                        // logo URI to row 73, but the header positions are still read from rows 9
                        // and 10.
                        if (nullCheck(data[75, 1]).ToLower().Equals("true"))
                        {
                            this.lblResponsiblePartyHeader.Content = "RESPONSIBLE PARTY INFORMATION (Required, if no guarantor found and patient is less than 18.)";
                        }
                        String ImageUrl = nullCheck(data[73, 1]);
                        Boolean haveImage = false;
                        if (ImageUrl != null && ImageUrl != "")
                        {
                            PracticeLogo.Source = new BitmapImage(new Uri(ImageUrl));
                            haveImage = true;
                        }

                        // Rows 9 and 10 read here are the same cells that fill the patient home
                        // phone labels a few lines below.
                        positionHeader(nullCheck(data[9, 1]).ToLower(), nullCheck(data[10, 1]).ToLower(), haveImage);

                        // Rows 1 to 10 hold the patient's name, addresses, SSN, birthdate, sex and
                        // two home phones, in that order.
                        this.lblPatientName.Content = nullCheck(data[1, 1]);
                        this.lblPatientLocalAddress.Content = nullCheck(data[2, 1]);
                        this.lblPatientSecondaryAddress.Content = nullCheck(data[3, 1]);
                        this.lblPatientCityStateZip.Content = nullCheck(data[4, 1]);
                        this.lblPatientCityStateZip2.Content = nullCheck(data[5, 1]);

                        this.lblPatientSSN.Content = nullCheck(data[6, 1]);
                        this.lblPatientBirthdate.Content = nullCheck(data[7, 1]);
                        this.lblPatientSex.Content = nullCheck(data[8, 1]);
                        this.lblPatientHomePhone.Content = nullCheck(data[9, 1]);
                        this.lblPatientHomePhone2.Content = nullCheck(data[10, 1]);


                        // These rows are not contiguous: 59 to 62, then 64 and 65, then 71 and 72.
                        // Row 63 goes to the responsible party language below.
                        this.lblPrimaryCarePhysician.Content = nullCheck(data[59, 1]);
                        this.lblRefferingPhysician.Content = nullCheck(data[60, 1]);
                        this. lblPatientMRN.Content = nullCheck(data[61, 1]);
                        this.lblPatientLanguage.Content = nullCheck(data[62, 1]);
                        this.lblContactName.Content = nullCheck(data[64, 1]);
                        this.lblContactHomePhone.Content = nullCheck(data[65, 1]);
                        this.lblPatientEthnicity.Content = nullCheck(data[71, 1]);
                        this.lblPatientRace.Content = nullCheck(data[72, 1]);

                        // Employer rows alternate: odd rows 11 to 17 are primary and even rows 12
                        // to 18 are secondary.
                        this.lblPrimaryEmployer.Content = nullCheck(data[11, 1]);
                        this.lblSecondaryEmployer.Content = nullCheck(data[12, 1]);
                        this.lblPrimaryEmployerAddress.Content = nullCheck(data[13, 1]);
                        this.lblSecondaryEmployerAddress.Content = nullCheck(data[14, 1]);
                        this.lblPrimaryEmployerCityStateZip.Content = nullCheck(data[15, 1]);
                        this.lblSecondaryEmployerCityStateZip.Content = nullCheck(data[16, 1]);
                        this.lblPrimaryEmployerWorkPhone.Content = nullCheck(data[17, 1]);
                        this.lblSecondaryEmployerWorkPhone.Content = nullCheck(data[18, 1]);

                        // Rows 19 to 29 hold the responsible party, and its language comes from
                        // row 63.
                        this.lblResponsibleName.Content = nullCheck(data[19, 1]);
                        this.lblResponsibleLocalAddress.Content = nullCheck(data[20, 1]);
                        this.lblResponsibleSecondaryAddress.Content = nullCheck(data[21, 1]);
                        this.lblResponsibleCityStateZip.Content = nullCheck(data[22, 1]);
                        this.lblResponsibleCityStateZip2.Content = nullCheck(data[23, 1]);

                        this.lblResponsibleSSN.Content = nullCheck(data[24, 1]);
                        this.lblResponsibleBirthdate.Content = nullCheck(data[25, 1]);
                        this.lblResponsibleSex.Content = nullCheck(data[26, 1]);
                        this.lblResponsibleHomePhone.Content = nullCheck(data[27, 1]);
                        this.lblResponsibleHomePhone2.Content = nullCheck(data[28, 1]);
                        this.lblResponsibleRelationshipToPatient.Content = nullCheck(data[29, 1]);
                        this.lblResponsibleLanguage.Content = nullCheck(data[63, 1]);

                        // Primary insurance uses rows 30 to 38 plus rows 53 and 54 for its dates.
                        // Secondary insurance uses rows 39 to 47 plus 55 and 56. Practice details
                        // come from rows 48 to 51 and the assignment text from row 74. Rows 52,
                        // 57, 58 and 66 to 70 are not read.
                        this.lblPrimaryNameofInsCompany.Content = nullCheck(data[30, 1]);
                        this.lblPrimaryPolicyNumber.Content = nullCheck(data[31, 1]);
                        this.lblPrimaryNameOfInsured.Content = nullCheck(data[32, 1]);
                        this.lblPrimaryGroupNumber.Content = nullCheck(data[33, 1]);
                        this.lblPrimaryAddressOfInsCompany.Content = nullCheck(data[34, 1]);
                        this.lblPrimaryCoPayAmount.Content = nullCheck(data[35, 1]);
                        this.lblPrimaryCityStateZip.Content = nullCheck(data[36, 1]);
                        this.lblPrimaryDeductible.Content = nullCheck(data[37, 1]);
                        this.lblPrimaryRelationshipToPatient.Content = nullCheck(data[38, 1]);
                        this.lblPrimaryEffectiveDate.Content = nullCheck(data[53, 1]);
                        this.lblPrimaryExpirationDate.Content = nullCheck(data[54, 1]);

                        this.lblSecondaryNameofInsCompany.Content = nullCheck(data[39, 1]);
                        this.lblSecondaryPolicyNumber.Content = nullCheck(data[40, 1]);
                        this.lblSecondaryNameOfInsured.Content = nullCheck(data[41, 1]);
                        this.lblSecondaryGroupNumber.Content = nullCheck(data[42, 1]);
                        this.lblSecondaryAddressOfInsCompany.Content = nullCheck(data[43, 1]);
                        this.lblSecondaryCoPayAmount.Content = nullCheck(data[44, 1]);
                        this.lblSecondaryCityStateZip.Content = nullCheck(data[45, 1]);
                        this.lblSecondaryDeductible.Content = nullCheck(data[46, 1]);
                        this.lblSecondaryRelationshipToPatient.Content = nullCheck(data[47, 1]);
                        this.lblSecondaryEffectiveDate.Content = nullCheck(data[55, 1]);
                        this.lblSecondaryExpirationDate.Content = nullCheck(data[56, 1]);
                        this.PracticeName.Content = nullCheck(data[48, 1]);
                        this.PracticeAddress.Content = nullCheck(data[49, 1]);
                        this.PracticeCityStateZip.Content = nullCheck(data[50, 1]);
                        this.PracticePhoneNumber.Content = nullCheck(data[51, 1]);
                        this.tbAssignmentOfBenefits.Text = nullCheck(data[74, 1]);
                    }
                }
                catch (Exception e)
                {
                    // Shows the inner exception's stack trace when there is one, and otherwise the
                    // outer one. Labels assigned before the failure keep their new values.
                    MessageBox.Show ("Data binding for Patient Data Sheet failed. " + e.Message + " " + (e.InnerException != null ? e.InnerException.StackTrace : e.StackTrace));
                }
            }

            // Return flow document
            return flowDocument;
        }

        /// <summary>
        /// Converts any non-null cell with ToString and any null cell to "", so callers can chain
        /// ToLower and Equals safely.
        /// </summary>
        private String nullCheck(Object o)
        {
            if (o == null) return ""; else return o.ToString();
        }

        /// <summary>
        /// The switch key is PracticeInfoPosition followed by LogoPosition. For example, a logo "r"
        /// and practice info "l" give "lr", which docks the practice block left and the logo right.
        /// A pair that matches none of the nine cases, such as "" or "left", changes nothing and
        /// skips setHorizontalAlignment, so the logo is not collapsed even when there is no image.
        /// </summary>
        public void positionHeader(String LogoPosition, String PracticeInfoPosition, Boolean haveImage) {
            switch (PracticeInfoPosition + LogoPosition)
            {
                // ll
                case "ll":
                    // Left practice info: the block is docked and aligned left, and the same
                    // alignment goes to its four labels.
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Left;
                    setHorizontalAlignment(HorizontalAlignment.Left, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Left;
                    break;

                //# lr
                case "lr":
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Left;
                    setHorizontalAlignment(HorizontalAlignment.Left, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Right);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Right;
                    break;

                //# lc
                case "lc":
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Left;
                    setHorizontalAlignment(HorizontalAlignment.Left, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                    // A centered logo stays docked left and is centered only through its
                    // HorizontalAlignment.
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Center;
                    break;
                //# cl
                case "cl":
                    // Centered practice info is still docked left; only its HorizontalAlignment
                    // and that of its labels become Center.
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Center;
                    setHorizontalAlignment(HorizontalAlignment.Center, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Left;
                    break;

                //# cr
                case "cr":
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Center;
                    setHorizontalAlignment(HorizontalAlignment.Center, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Right);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Right;
                    break;

                //# cc
                case "cc":
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Center;
                    setHorizontalAlignment(HorizontalAlignment.Center, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Center;
                    break;
                // rl
                case "rl":
                    // Right practice info docks the block right, so a left or centered logo is
                    // docked left.
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Right);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Right;
                    setHorizontalAlignment(HorizontalAlignment.Right, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Left;
                    break;

                case "rc":
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Right);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Right;
                    setHorizontalAlignment(HorizontalAlignment.Right, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Center;
                    break;

                case "rr":
                    PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Right);
                    PracticeInformation.HorizontalAlignment = HorizontalAlignment.Right;
                    setHorizontalAlignment(HorizontalAlignment.Right, haveImage);

                    PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Right);
                    PracticeLogo.HorizontalAlignment = HorizontalAlignment.Right;
                    break;
            }
        }

        /// <summary>
        /// Applies one alignment to the four practice labels. When no logo was loaded, it also sets
        /// the practice block's width to the flow document's ColumnWidth and collapses the logo, so
        /// no empty image slot is laid out.
        /// </summary>
        private void setHorizontalAlignment(HorizontalAlignment horizontalAlignment, Boolean haveImage) {
            PracticeName.HorizontalAlignment = horizontalAlignment;
            PracticeAddress.HorizontalAlignment = horizontalAlignment;
            PracticeCityStateZip.HorizontalAlignment = horizontalAlignment;
            PracticePhoneNumber.HorizontalAlignment = horizontalAlignment;
            if (!haveImage) {
                PracticeInformation.Width = flowDocument.ColumnWidth;
                PracticeLogo.Visibility = Visibility.Collapsed;
            }
        }
    }
}
