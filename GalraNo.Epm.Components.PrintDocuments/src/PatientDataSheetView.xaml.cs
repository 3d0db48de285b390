/*
 * A WPF user control lays out a printable patient data sheet whose FlowDocument, named
 * flowDocument in the XAML, is returned by BindFlowDocument. That method reads column 1 of a
 * two-dimensional string array into the labels and text block of the sheet, choosing between two
 * row layouts by the array's first upper bound. It then calls positionHeader, which places the
 * practice information and the logo from two one-letter codes and has setHorizontalAlignment align
 * the practice text and collapse the logo when no image was given. The remaining properties only
 * store values for callers and have no effect on binding or layout.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media.Imaging;
using System.Windows.Xps.Packaging;
using System.Drawing.Printing;
using System.Printing;
using GalraNo.Shared.Letters.PrintDocuments;
using GalraNo.Epm.Components.Misc;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for PatientDataSheetView.xaml
    /// </summary>
    public partial class PatientDataSheetView : UserControl
    {
        private string _DocumentName = "Patient Data Sheet";
        /// <summary>
        /// Has no setter and is not assigned anywhere else in the class, so DocumentTypeID always
        /// reports 1.
        /// </summary>
        private int _DocumentTypeID = 1;
        private string _SpecificTypeID = "";
        /// <summary>
        /// Defaults to true; the class only stores the value, and any preview behaviour is left to
        /// callers.
        /// </summary>
        private bool _Preview = true;

        /// <summary>
        /// InitializeComponent loads the XAML and creates the named elements, such as flowDocument,
        /// PracticeLogo and the labels, that every other method writes to, so it must finish before
        /// BindFlowDocument or positionHeader is called.
        /// </summary>
        public PatientDataSheetView()
        {
            InitializeComponent();
        }

        #region Public Properties
        #region DocumentName

        /// <summary>
        /// Gets and sets the DocumentName property.
        /// </summary>
        public string DocumentName
        {
            get { return _DocumentName; }
            set { _DocumentName = value; }
        }
        #endregion

        #region DocumentTypeID
        /// <summary>
        /// Gets the DocumentTypeID property.
        /// </summary>
        public int DocumentTypeID
        {
            get { return _DocumentTypeID; }
        }
        #endregion

        #region ActiveXpsDocument
        XpsDocument _ActiveXpsDocument;
        /// <summary>
        /// Holds whatever XPS document a caller assigns, with no checks or disposal here.
        /// </summary>
        public System.Windows.Xps.Packaging.XpsDocument ActiveXpsDocument
        {
            get { return _ActiveXpsDocument; }
            set { _ActiveXpsDocument = value; }
        }
        #endregion

        #region ActivePrintQueue
        private PrintQueue _ActivePrintQueue;
        /// <summary>
        /// Holds whatever print queue a caller assigns; nothing in this class reads it.
        /// </summary>
        public PrintQueue ActivePrintQueue
        {
            get { return _ActivePrintQueue; }
            set { _ActivePrintQueue = value; }
        }
        #endregion
        #region SpecificTypeID
        public string SpecificTypeID
        {
            get { return _SpecificTypeID; }
            set { _SpecificTypeID = value; }
        }
        #endregion
        #region Preview
        public bool Preview
        {
            get { return _Preview; }
            set { _Preview = value; }
        }
        #endregion
        #endregion

        /// <summary>
        /// Fills the sheet from column 1 of a two-dimensional array and returns the same
        /// flowDocument instance that the control displays, so a caller gets the bound page rather
        /// than a copy.
        /// </summary>
        public FlowDocument BindFlowDocument()
        {
            string[,] documentData = null;

            // With a null array nothing is bound, and the page is returned with the content the
            // XAML defines.
            if (documentData == null)
            {
                return flowDocument;
            }

            try
            {
                documentData.GetUpperBound(0);
                // An upper bound of 10 means rows 0 to 10, the short layout that carries only
                // practice header data: rows 1 to 4 practice text, 6 logo URI, 7 assignment text,
                // 8 the responsible-party flag, 9 and 10 the position codes.
                if (documentData.GetUpperBound(0) == 10)
                {
                    PracticeName.Content = nullCheck(documentData[1, 1]);
                    PracticeAddress.Content = nullCheck(documentData[2, 1]);
                    PracticeCityStateZip.Content = nullCheck(documentData[3, 1]);
                    PracticePhoneNumber.Content = nullCheck(documentData[4, 1]);

                    tbAssignmentOfBenefits.Text = nullCheck(documentData[7, 1]);

                    // nullCheck turns a missing cell into "", so ToLower cannot throw, and any
                    // value other than "true" in any letter case leaves the header text from the
                    // XAML.
                    if (nullCheck(documentData[8, 1]).ToLower().Equals("true"))
                    {
                        lblResponsiblePartyHeader.Content = "RESPONSIBLE PARTY INFORMATION (Required, if no guarantor found and patient is less than 18.)";
                    }

                    string pracImage = nullCheck(documentData[6, 1]);
                    bool haveImage = false;

                    if (!string.IsNullOrEmpty(pracImage))
                    {
                        // new Uri needs an absolute URI; a relative path or malformed text throws
                        // UriFormatException, which jumps to the catch below, so positionHeader is
                        // then never called and the header keeps its XAML layout.
                        PracticeLogo.Source = new BitmapImage(new Uri(pracImage));

                        haveImage = true;
                    }

                    // Row 9 becomes LogoPosition and row 10 PracticeInfoPosition; both are
                    // lowercased here because positionHeader matches only lowercase codes, so "R"
                    // and "L" still give case "rl".
                    positionHeader(nullCheck(documentData[9, 1]).ToLower(), nullCheck(documentData[10, 1]).ToLower(), haveImage);
                }
                else
                {
                    // The full layout reads rows up to 75, so the array needs an upper bound of at
                    // least 75; a shorter one throws IndexOutOfRangeException into the catch,
                    // leaving the labels set before that point filled and the rest unchanged.
                    if (nullCheck(documentData[75, 1]).ToLower().Equals("true"))
                    {
                        lblResponsiblePartyHeader.Content = "RESPONSIBLE PARTY INFORMATION (Required, if no guarantor found and patient is less than 18.)";
                    }

                    string pracImage = nullCheck(documentData[73, 1]);
                    bool haveImage = false;

                    // The logo and header are set before any patient field, so a failing URI here
                    // stops all the patient, employer, responsible-party and insurance labels from
                    // being filled.
                    if (!string.IsNullOrEmpty(pracImage))
                    {
                        PracticeLogo.Source = new BitmapImage(new Uri(pracImage));

                        haveImage = true;
                    }

                    positionHeader(nullCheck(documentData[9, 1]).ToLower(), nullCheck(documentData[10, 1]).ToLower(), haveImage);

                    // Rows 1 to 47 fill patient, employer, responsible-party and insurance fields
                    // in pairs, while later rows such as 53 to 65 and 71 to 72 add dates,
                    // physicians, language, contact and demographic data to the same sections.
                    lblPatientName.Content = nullCheck(documentData[1, 1]);

                    lblPatientLocalAddress.Content = nullCheck(documentData[2, 1]);
                    lblPatientSecondaryAddress.Content = nullCheck(documentData[3, 1]);

                    lblPatientCityStateZip.Content = nullCheck(documentData[4, 1]);
                    lblPatientCityStateZip2.Content = nullCheck(documentData[5, 1]);

                    lblPatientSSN.Content = nullCheck(documentData[6, 1]);
                    lblPatientBirthdate.Content = nullCheck(documentData[7, 1]);
                    lblPatientSex.Content = nullCheck(documentData[8, 1]);

                    lblPatientHomePhone.Content = nullCheck(documentData[9, 1]);
                    lblPatientHomePhone2.Content = nullCheck(documentData[10, 1]);

                    lblPrimaryCarePhysician.Content = nullCheck(documentData[59, 1]);
                    lblRefferingPhysician.Content = nullCheck(documentData[60, 1]);
                    lblPatientMRN.Content = nullCheck(documentData[61, 1]);
                    lblPatientLanguage.Content = nullCheck(documentData[62, 1]);

                    lblContactName.Content = nullCheck(documentData[64, 1]);
                    lblContactHomePhone.Content = nullCheck(documentData[65, 1]);

                    lblPatientEthnicity.Content = nullCheck(documentData[71, 1]);
                    lblPatientRace.Content = nullCheck(documentData[72, 1]);

                    lblPrimaryEmployer.Content = nullCheck(documentData[11, 1]);
                    lblSecondaryEmployer.Content = nullCheck(documentData[12, 1]);

                    lblPrimaryEmployerAddress.Content = nullCheck(documentData[13, 1]);
                    lblSecondaryEmployerAddress.Content = nullCheck(documentData[14, 1]);

                    lblPrimaryEmployerCityStateZip.Content = nullCheck(documentData[15, 1]);
                    lblSecondaryEmployerCityStateZip.Content = nullCheck(documentData[16, 1]);

                    lblPrimaryEmployerWorkPhone.Content = nullCheck(documentData[17, 1]);
                    lblSecondaryEmployerWorkPhone.Content = nullCheck(documentData[18, 1]);

                    lblResponsibleName.Content = nullCheck(documentData[19, 1]);

                    lblResponsibleLocalAddress.Content = nullCheck(documentData[20, 1]);
                    lblResponsibleSecondaryAddress.Content = nullCheck(documentData[21, 1]);

                    lblResponsibleCityStateZip.Content = nullCheck(documentData[22, 1]);
                    lblResponsibleCityStateZip2.Content = nullCheck(documentData[23, 1]);

                    lblResponsibleSSN.Content = nullCheck(documentData[24, 1]);
                    lblResponsibleBirthdate.Content = nullCheck(documentData[25, 1]);
                    lblResponsibleSex.Content = nullCheck(documentData[26, 1]);

                    lblResponsibleHomePhone.Content = nullCheck(documentData[27, 1]);
                    lblResponsibleHomePhone2.Content = nullCheck(documentData[28, 1]);

                    lblResponsibleRelationshipToPatient.Content = nullCheck(documentData[29, 1]);
                    lblResponsibleLanguage.Content = nullCheck(documentData[63, 1]);

                    lblPrimaryNameofInsCompany.Content = nullCheck(documentData[30, 1]);
                    lblPrimaryPolicyNumber.Content = nullCheck(documentData[31, 1]);
                    lblPrimaryNameOfInsured.Content = nullCheck(documentData[32, 1]);
                    lblPrimaryGroupNumber.Content = nullCheck(documentData[33, 1]);

                    lblPrimaryAddressOfInsCompany.Content = nullCheck(documentData[34, 1]);
                    lblPrimaryCoPayAmount.Content = nullCheck(documentData[35, 1]);

                    lblPrimaryCityStateZip.Content = nullCheck(documentData[36, 1]);
                    lblPrimaryDeductible.Content = nullCheck(documentData[37, 1]);

                    lblPrimaryRelationshipToPatient.Content = nullCheck(documentData[38, 1]);

                    lblPrimaryEffectiveDate.Content = nullCheck(documentData[53, 1]);
                    lblPrimaryExpirationDate.Content = nullCheck(documentData[54, 1]);

                    lblSecondaryNameofInsCompany.Content = nullCheck(documentData[39, 1]);
                    lblSecondaryPolicyNumber.Content = nullCheck(documentData[40, 1]);
                    lblSecondaryNameOfInsured.Content = nullCheck(documentData[41, 1]);
                    lblSecondaryGroupNumber.Content = nullCheck(documentData[42, 1]);

                    lblSecondaryAddressOfInsCompany.Content = nullCheck(documentData[43, 1]);
                    lblSecondaryCoPayAmount.Content = nullCheck(documentData[44, 1]);

                    lblSecondaryCityStateZip.Content = nullCheck(documentData[45, 1]);
                    lblSecondaryDeductible.Content = nullCheck(documentData[46, 1]);

                    lblSecondaryRelationshipToPatient.Content = nullCheck(documentData[47, 1]);

                    lblSecondaryEffectiveDate.Content = nullCheck(documentData[55, 1]);
                    lblSecondaryExpirationDate.Content = nullCheck(documentData[56, 1]);

                    // In this layout the practice header comes from rows 48 to 51 rather than rows
                    // 1 to 4, since the low rows hold patient data.
                    PracticeName.Content = nullCheck(documentData[48, 1]);
                    PracticeAddress.Content = nullCheck(documentData[49, 1]);
                    PracticeCityStateZip.Content = nullCheck(documentData[50, 1]);
                    PracticePhoneNumber.Content = nullCheck(documentData[51, 1]);

                    tbAssignmentOfBenefits.Text = nullCheck(documentData[74, 1]);
                }
            }
            catch (Exception ex)
            {
                // Shows the inner exception's stack trace when there is one, otherwise the outer
                // one; execution then falls through and returns the partly bound document instead
                // of rethrowing.
                MessageBox.Show("Data binding for Patient Data Sheet failed. " + ex.Message + " " + (ex.InnerException != null ? ex.InnerException.StackTrace : ex.StackTrace));
            }

            return flowDocument;
        }

        /// <summary>
        /// Turns a null cell into "" and passes any other value through ToString, so callers can
        /// safely call ToLower or Equals on the result.
        /// </summary>
        private string nullCheck(Object o)
        {
            if (o == null)
            {
                return "";
            }
            else
            {
                return o.ToString();
            }
        }

        /// <summary>
        /// The key is PracticeInfoPosition followed by LogoPosition, each expected as one lowercase
        /// letter l, c or r; for example info "r" and logo "l" give "rl", which docks the practice
        /// text right and right-aligned and the logo left.
        /// </summary>
        public void positionHeader(string LogoPosition, string PracticeInfoPosition, bool haveImage)
        {
            // Any other combination, such as an empty string or a whole word like "left", matches
            // no case, so nothing is moved and setHorizontalAlignment is not called, which leaves
            // the logo visible even without an image.
            switch (PracticeInfoPosition + LogoPosition)
            {
                case "ll":
                    {
                        // Every case sets the DockPanel.Dock attached property and
                        // HorizontalAlignment of the practice block, passes the same alignment to
                        // setHorizontalAlignment for the four practice labels, then docks and
                        // aligns the logo.
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Left;
                        this.setHorizontalAlignment(HorizontalAlignment.Left, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Left;
                    }
                    break;

                case "lc":
                    {
                        // With the logo centred, both elements stay docked left and only the
                        // logo's HorizontalAlignment moves it to the middle.
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Left;
                        this.setHorizontalAlignment(HorizontalAlignment.Left, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Center;
                    }
                    break;

                case "lr":
                    {
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Left;
                        this.setHorizontalAlignment(HorizontalAlignment.Left, haveImage);
                        // A right-aligned logo is docked right, while the practice block stays
                        // docked left, putting the two at opposite sides.
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Right);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Right;
                    }
                    break;

                case "cl":
                    {
                        // For centred practice text the block stays docked left and is centred
                        // only by its HorizontalAlignment.
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Center;
                        this.setHorizontalAlignment(HorizontalAlignment.Center, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Left;
                    }
                    break;

                case "cc":
                    {
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Center;
                        this.setHorizontalAlignment(HorizontalAlignment.Center, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Center;
                    }
                    break;

                case "cr":
                    {
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Center;
                        this.setHorizontalAlignment(HorizontalAlignment.Center, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Right);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Right;
                    }
                    break;

                case "rl":
                    {
                        // Right-aligned practice text is the only choice that docks the practice
                        // block right; the logo is still docked left for the left and centre logo
                        // codes.
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Right);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Right;
                        this.setHorizontalAlignment(HorizontalAlignment.Right, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Left;
                    }
                    break;

                case "rc":
                    {
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Right);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Right;
                        this.setHorizontalAlignment(HorizontalAlignment.Right, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Left);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Center;
                    }
                    break;

                case "rr":
                    {
                        PracticeInformation.SetValue(DockPanel.DockProperty, Dock.Right);
                        PracticeInformation.HorizontalAlignment = HorizontalAlignment.Right;
                        this.setHorizontalAlignment(HorizontalAlignment.Right, haveImage);
                        PracticeLogo.SetValue(DockPanel.DockProperty, Dock.Right);
                        PracticeLogo.HorizontalAlignment = HorizontalAlignment.Right;
                    }
                    break;
            }
        }

        /// <summary>
        /// Gives the four practice labels the same alignment as their container, so the text lines
        /// up with the position chosen in positionHeader.
        /// </summary>
        private void setHorizontalAlignment(HorizontalAlignment horizontalAlignment, bool haveImage)
        {
            PracticeName.HorizontalAlignment = horizontalAlignment;
            PracticeAddress.HorizontalAlignment = horizontalAlignment;
            PracticeCityStateZip.HorizontalAlignment = horizontalAlignment;
            PracticePhoneNumber.HorizontalAlignment = horizontalAlignment;

            // Without a logo the practice block takes the document's column width and the logo is
            // collapsed, so it occupies no layout space; with an image both stay as positionHeader
            // left them.
            if (!haveImage)
            {                
                PracticeInformation.Width = flowDocument.ColumnWidth;
                PracticeLogo.Visibility = Visibility.Collapsed;
            }
        }
    }
}
