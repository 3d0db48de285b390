/*
 * Dialog that lists providers with checkboxes and returns the checked ones through
 * GetSelectedItems after the user closes it with OK or Cancel.
 */
using System;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmProviders : FormBase
    {
        public frmProviders()
        {
            InitializeComponent();
        }

        #region Properties

        internal DialogButtons Buttons
        {
            get { return m_DialogButtons.Buttons; }
            set { m_DialogButtons.Buttons = value; }
        }

        /// <summary>
        /// OnLoad replaces this value with the session's current practice, so a value set before
        /// the form loads does not last.
        /// </summary>
        public string PracticeId
        {
            get { return m_ocxProviders.PracticeId; }
            set { m_ocxProviders.PracticeId = value; }
        }

        #endregion Properties

        /// <summary>
        /// Returns a new collection of the providers with IsSelected set, in list order; it is
        /// empty when none are checked.
        /// </summary>
        public GaldaRelProvidersCollection GetSelectedItems()
        {
            GaldaRelProvidersCollection selected = new GaldaRelProvidersCollection();

            foreach (GaldaRelProvider p in m_ocxProviders.Providers)
            {
                if (p.IsSelected)
                {
                    selected.Add(p);
                }
            }

            return selected;
        }

        private void LoadResImages()
        {
            m_picProvider.Image = Resources.icoProvider.ToBitmap();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            m_ocxProviders.PracticeId = Session.CurrentPractice.PracticeId;
            LoadResImages();
        }
    }
}
