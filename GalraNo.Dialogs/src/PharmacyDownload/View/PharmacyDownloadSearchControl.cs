/*
 * Collects pharmacy search criteria (name, city, state, ZIP, radius, phone, fax, NCPDP) and raises
 * SearchClick with a DownloadPharmacySearchParams built from them. Initialize must run first: it
 * creates the presenter from this view and the user id, then fills the state list from that
 * presenter. Enter in any input field clicks Search, the ZIP box takes only digits and control
 * characters, and Clear resets every field. In the state box, _KeyWasClicked records typing so
 * that cmbStates_KeyDown can decide whether a Return searches.
 */
using System;
using System.Windows.Forms;
using GalraNo.Dialogs.PharmacyDownload.Presenter;
using GalraNo.EMR.Data.Common;
using GalraNo.Erx.SureScripts;

namespace GalraNo.Dialogs.PharmacyDownload.View
{
    public partial class PharmacyDownloadSearchControl : UserControl, IPharmacySearchView
    {
        #region Members

        /// <summary>
        /// Set only in Initialize, and LoadStates relies on it.
        /// </summary>
        private PharmacyDownloadSearchPresenter _presenter;
        /// <summary>
        /// True after a key other than Return, Up or Down in the state box; a search and Clear both
        /// reset it.
        /// </summary>
        private bool _KeyWasClicked;

        #endregion
        #region Properties

        #endregion

        #region Constructors
        public PharmacyDownloadSearchControl()
        {
            InitializeComponent();
        }
        #endregion

        #region Events

        /// <summary>
        /// Raised by btnSearch_Click with the collected criteria; with no subscriber a click only
        /// builds the parameters.
        /// </summary>
        public event EventHandler<PharmacyDownloadEventArgs> SearchClick;

        #endregion

        #region Public Methods

        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            // Returns true in every case, so the result carries no user choice.
            return true;
        }

        /// <summary>
        /// Initializes the Control
        /// </summary>
        public void Initialize(int iUserId)
        {
            _presenter = new PharmacyDownloadSearchPresenter(this, iUserId);
            // LoadStates calls the presenter, so it must follow its creation.
            LoadStates();
        }

        #endregion

        #region Private Methods

        private void LoadStates()
        {
            cmbStates.Items.Clear();
            // An empty first item gives a no-state choice and is the index 0 that btnClear_Click
            // selects.
            cmbStates.Items.Add(string.Empty);
            var states = _presenter.GetStates();
            foreach (var stateTranslation in states)
            {
                // Items read "key - value"; btnSearch_Click keeps only the first two characters of
                // longer text.
                cmbStates.Items.Add(string.Format("{0} - {1}", stateTranslation.Key, stateTranslation.Value));
            }
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // The wait cursor stays up while SearchClick handlers run synchronously.
            Cursor = Cursors.WaitCursor;
            // Resetting here means the next Return in the state box searches again unless new keys
            // are typed first.
            _KeyWasClicked = false;
            string state = cmbStates.Text;
            // Text under three characters is used as typed (an empty choice stays empty, "XY"
            // stays "XY"); longer text such as "XY - Name" is cut to "XY".
            state = (state.Length < 3 ? state : state.Substring(0, 2));
            // Build a DownloadPharmacySearchParams class from the controls
            var parms = new DownloadPharmacySearchParams
                            {
                                City = Utility.SafeString(txtCity.Text),
                                FaxNumber = Misc.GetNumericPhoneNumber(txtFax.Text),
                                NCPDP = Utility.SafeString(txtNCPDP.Text),
                                PharmacyName = Utility.SafeString(txtName.Text),
                                PhoneNumber = Misc.GetNumericPhoneNumber(txtPhone.Text),
                                Radius = Convert.ToInt32(nbrDistance.Value),
                                State = Utility.SafeString(state),
                                Zip = Utility.SafeString(txtZipCodes.Text)
                            };

            // Raise event indicating a search has been invoked
            if (SearchClick != null)
            {
                SearchClick(this, new PharmacyDownloadEventArgs(parms));
            }
            Cursor = Cursors.Default;
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            txtCity.Text = string.Empty;
            txtFax.Text = string.Empty;
            txtName.Text = string.Empty;
            txtNCPDP.Text = string.Empty;
            txtPhone.Text = string.Empty;
            // Index 0 is the empty item added by LoadStates, so this needs Initialize to have run.
            cmbStates.SelectedIndex = 0;
            txtZipCodes.Text = string.Empty;
            // The designer sets no Minimum for this box, so this is the NumericUpDown default of
            // 0.
            nbrDistance.Value = nbrDistance.Minimum;
            _KeyWasClicked = false;
        }

#region Enter Key Handlers

        private void controls_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only Enter matters here; the return value is unused because these fields have no
            // other filtering.
            ProcessTheEnterKey(e.KeyChar);
        }

        private void txtZipCodes_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (!ProcessTheEnterKey(e.KeyChar))
            {
                // Digits and control characters such as Backspace pass; anything else is dropped.
                if (!Char.IsDigit(e.KeyChar) && !Char.IsControl(e.KeyChar))
                {
                    e.Handled = true; //eat the keystroke
                }
            }
        }

        private bool ProcessTheEnterKey(char c)
        {
            // If the enter is entered, auto-click the search button
            bool processed = false;
            // Character 13 is the carriage return that the Enter key produces in KeyPress.
            if (c == Convert.ToChar(13))
            {
                btnSearch.PerformClick();
                // True tells txtZipCodes_KeyPress to skip its digit filter for this key.
                processed = true;
            }
            return processed;
        }

        private void cmbStates_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // After typing, the first Return with an item selected only clears the flag; a
                // Return with no typing since, or with no item selected, clicks Search.
                if (_KeyWasClicked && cmbStates.SelectedIndex != -1)
                {
                    _KeyWasClicked = false;
                }
                else
                {
                    btnSearch.PerformClick();
                }
            }
            else if (e.KeyCode != Keys.Down && e.KeyCode != Keys.Up)
            {
                // Up and Down are left out so moving through the list does not count as typing.
                _KeyWasClicked = true;
            }
        }

        private void cmbStates_TextChanged(object sender, EventArgs e)
        {
            if (cmbStates.DroppedDown)
            {
                // have to "re-assign" properties so they display correctly
                var savedState = cmbStates.Text;
                // The text is saved before the list is closed and put back after.
                cmbStates.DroppedDown = false;
                // Setting Text raises TextChanged again, but DroppedDown is false by then, so this
                // branch does not repeat.
                cmbStates.Text = savedState;
                cmbStates.Focus();
                // Moves the caret to the end so further typing appends.
                cmbStates.SelectionStart = cmbStates.Text.Length;
            }
        }

        #endregion Key Handlers
        #endregion
    }
}
