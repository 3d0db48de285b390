using System.Drawing.Printing;
using System.Windows.Forms;

namespace GalraNo.Epm.Components.PrintDocuments.Preferences
{
    /// <summary>
    /// Page setup of the print preview: the page-setup dialog over the last accepted page settings.
    /// </summary>
    public static class PageSetup
    {
        private static PageSettings _pageSettings;

        /// <summary>Starts the dialog from these settings; none (null) gives the default printer's page settings.</summary>
        public static void InitSettings(PageSettings settings)
        {
            _pageSettings = settings ?? new PageSettings();
        }

        /// <summary>Shows the dialog; the settings change only when the user accepts it.</summary>
        public static void ShowPageSetupDialog()
        {
            using (var dialog = new PageSetupDialog())
            {
                dialog.PageSettings = (PageSettings)_pageSettings.Clone();
                if (dialog.ShowDialog() == DialogResult.OK)
                    _pageSettings = dialog.PageSettings;
            }
        }

        public static PageSettings GetCurrentPageSetting()
        {
            return _pageSettings;
        }
    }
}
