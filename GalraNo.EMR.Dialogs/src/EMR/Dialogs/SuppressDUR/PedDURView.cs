/*
 * Hosts a user control whose three grids share one binding source; the presenter, created in the
 * constructor, fills it through PedPrecautionsLevelData when Initialize runs on Load, and the Save
 * button hands off to the presenter unless loading failed.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.SuppressDUR
{
    public partial class PedDURView : UserControl, IPedDURView
    {
        public PedDURPresenter _presenter;
        /// <summary>
        /// Set only when Initialize throws during Load and never cleared, so saving stays blocked
        /// for the rest of this control's lifetime.
        /// </summary>
        private bool _loadFailed;
        public PedDURView(string enterprise_id, string practice_id, string user_id)
        {
            InitializeComponent();
            _presenter = new PedDURPresenter(this, new PedDurModelCollection(), new SuppressDURService(), enterprise_id, practice_id, user_id);
        }

        public bool ShowMessageToUser(String sMessage)
        {
            MessageBox.Show(sMessage);
            return true;
        }

        private void OnLoadControl(object sender, EventArgs e)
        {
            try
            {
                // An exception from Initialize is reported to the user and saving is blocked,
                // so the control opens without data rather than failing to load.
                _presenter.Initialize();
            }
            catch (Exception ex)
            {
                _loadFailed = true;
                ShowMessageToUser(ex.Message);
            }
        }

        public PedDurModelCollection PedPrecautionsLevelData
        {
            set
            {
                // A null value is ignored, which leaves the previous data bound.
                if (value != null)
                {
                    // Replacing DataSource rebinds all three grids, because each one picks its
                    // list from this source by DataMember.
                    pedDURModelBindingSource.DataSource = value;
                }
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            if (_loadFailed)
            {
                ShowMessageToUser("The data could not be loaded, so nothing was saved.");
                return;
            }
            _presenter.Save();
        }
    }
}
