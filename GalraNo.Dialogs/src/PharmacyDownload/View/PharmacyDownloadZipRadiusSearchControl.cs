/*
 * Builds a list of ZIP code and radius pairs through a presenter and raises SearchClick with the
 * pairs last read from it. Initialize creates the presenter for this view and user id and loads
 * the current pairs. Add, Remove and Search change the presenter's pairs and then reload them
 * through GetZipPairs, which clears the ZIP box, caches the pairs in _zipCodeRadiusPairs and
 * redraws the list box. Each list line is written by AddMask, and Remove reads the ZIP and radius
 * back out of that text with RemoveMask, so the two must keep the same format.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;
using GalraNo.Dialogs.PharmacyDownload.Presenter;
using GalraNo.DataAccess;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public partial class PharmacyDownloadZipRadiusSearchControl : UserControl, IPharmacySearchView
    {
        /// <summary>
        /// Set only by Initialize; every button handler uses it, so Initialize must come first.
        /// </summary>
        private PharmacyDownloadSearchPresenter _presenter;

        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }

        /// <summary>
        /// Initializes the Control
        /// </summary>
        public void Initialize(int iUserId)
        {
            _presenter = new PharmacyDownloadSearchPresenter(this, iUserId);
            // Loading here fills _zipCodeRadiusPairs, which btnSearch_Click hands on even when no
            // pair is added.
            GetZipPairs();
        }
        #region Members

        /// <summary>
        /// Pairs from the last GetZipPairs call; this, not the list box text, is what SearchClick
        /// sends.
        /// </summary>
        private IEnumerable<ZipCodeRadiusPair> _zipCodeRadiusPairs;

        #endregion

        #region Events

        public event EventHandler<PharmacyZipDownloadEventArgs> SearchClick;

        #endregion

        public PharmacyDownloadZipRadiusSearchControl()
        {
            InitializeComponent();
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // A ZIP still in the box is added (third argument true, unlike cmdAdd_Click) and the
            // pairs reloaded, so the event sees the presenter's pairs after that add.
            if (txtZipCodes.Text.Trim().Length > 0)
            {
                _presenter.AddZipRadiusPair(txtZipCodes.Text, txtDistance.Value, true);
                GetZipPairs();
            }
            EventHandler<PharmacyZipDownloadEventArgs> handler = SearchClick;
            if (handler != null)
            {
                Cursor = Cursors.WaitCursor;
                handler(this, new PharmacyZipDownloadEventArgs(_zipCodeRadiusPairs));
                Cursor = Cursors.Default;
            }
        }

        private void cmdRemove_Click(object sender, EventArgs e)
        {
            if (lstZipCodes.SelectedIndices.Count > 0)
            {
                // The list box is refreshed once, after the loop, by GetZipPairs.
                foreach (int idx in lstZipCodes.SelectedIndices)
                {
                    var zip = RemoveMask(lstZipCodes.Items[idx].ToString(), enumMaskType.ZipCode);
                    var radius = RemoveMask(lstZipCodes.Items[idx].ToString(), enumMaskType.Distance);

                    decimal dRadius;
                    // A radius that does not parse leaves dRadius at 0, which is still passed to
                    // the presenter.
                    decimal.TryParse(radius, out dRadius);
                    _presenter.RemoveZipRadiusPair(zip, dRadius);
                }
                GetZipPairs();
            }
        }

        private void cmdAdd_Click(object sender, EventArgs e)
        {
            // Add returns FALSE if the zip was already supplied with a different radius
            if (_presenter.AddZipRadiusPair(txtZipCodes.Text, txtDistance.Value, false))
            {
                // Refreshed only when the add succeeds, so a refused ZIP stays in the box.
                GetZipPairs();
            }
        }

        #region Enter Key Handlers

        private void controls_KeyPress(object sender, KeyPressEventArgs e)
        {
            ProcessTheEnterKey(e);
        }

        private bool ProcessTheEnterKey(KeyPressEventArgs e)
        {
            // If the enter is entered, auto-click the search button
            bool processed = false;
            // Character 13 is the carriage return Enter produces in KeyPress; true tells
            // txtZipCodes_KeyPress to skip its digit filter.
            if (e.KeyChar == Convert.ToChar(13))
            {
                btnSearch.PerformClick();
                processed = true;
            }
            return processed;
        }

        #endregion

        /// <summary>
        /// Clearing the box first leaves it empty for the next ZIP after any Add, Remove or Search.
        /// </summary>
        private void GetZipPairs()
        {
            // Populate Zip Code textbox
            txtZipCodes.Clear();
            // Get list of zips/radii
            _zipCodeRadiusPairs = _presenter.GetZipRadiusPairs();       
            // Fill list of zips/radii
            UpdateListOfZips(_zipCodeRadiusPairs);
        }

        private void UpdateListOfZips(IEnumerable<ZipCodeRadiusPair> lstZipRadius)
        {
            lstZipCodes.Items.Clear();
            foreach (var zipRadius in lstZipRadius)
            {
                // Radius is formatted with the invariant culture so the text RemoveMask reads back
                // does not depend on the user's locale.
                lstZipCodes.Items.Add(AddMask(zipRadius.Radius.ToString(CultureInfo.InvariantCulture), zipRadius.ZipCode));
            }
        }

        private string AddMask(string Distance, string ZipCode)
        {
            // Example: radius 5 and ZIP 12345 give "Within 5 mile(s) of 12345."; RemoveMask
            // depends on this exact wording.
            return string.Format("Within {0} mile(s) of {1}.", Distance, ZipCode);
        }

        private string RemoveMask(string Mask, enumMaskType MaskType)
        {
            string sRet = string.Empty;
            try
            {
                if (MaskType == enumMaskType.Distance)
                {
                    // The number starts after the seven characters of "Within " and ends before
                    // the first "m": in "Within 5 mile(s) of 12345." that "m" is at 9, so length 9
                    // - 1 - 7 = 1 gives "5".
                    sRet = Mask.Substring(7, Mask.IndexOf("m") - 1 - 7).Trim();
                }
                else if(MaskType == enumMaskType.ZipCode)
                {
                    // The ZIP lies between the first "f" (in "of") and the first ".": in the
                    // example "f" is at 18 and "." at 25, so 6 characters from 19 give " 12345",
                    // trimmed to "12345".
                    sRet = Mask.Substring(Mask.IndexOf("f") + 1, Mask.IndexOf(".") - 1 - Mask.IndexOf("f")).Trim();
                }
            }
            catch (Exception ex)
            {
                // On an exception the user sees a message and the empty string is returned, so
                // cmdRemove_Click still calls the presenter with an empty ZIP or a zero radius.
                ShowMessageToUser(string.Format("Error when processing ZipCode/Radius Pairs: {0}", ex.Message),
                                  "Download Search Error", MessageBoxIcon.Error);
            }
            return sRet;
        }

        private void txtZipCodes_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!ProcessTheEnterKey(e))
            {
                // Digits and control keys such as Backspace pass; other characters are dropped.
                if (!Char.IsDigit(e.KeyChar) && !Char.IsControl(e.KeyChar))
                {
                    e.Handled = true; //eat the keystroke
                }
            }
        }

    }
}
