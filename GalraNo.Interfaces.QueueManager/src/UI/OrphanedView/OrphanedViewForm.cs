namespace GalraNo.Interfaces.QueueManager.UI.OrphanedView
{
    using System;
    using System.Windows.Forms;
    using GalraNo.Interfaces.QueueManager.BusinessLogic;
    using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.Database;
    using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.LocalUserSettings;

    /// <summary>
    /// The orphaned records window: the orphaned view control filling the form, wired to the application's
    /// orphan business logic, logger and preferences, with the row counts in the title. The size and
    /// place are restored from FormSettings and stored back on close. (Its own source was not in the repo;
    /// written from the control and controller it hosts.)
    /// </summary>
    public class OrphanedViewForm : Form, IRowCountListener
    {
        private readonly OrphanedViewControl viewControl;
        private const string BaseTitle = "Orphaned Records";

        public OrphanedViewForm()
        {
            Text = BaseTitle;
            Width = 900;
            Height = 600;
            StartPosition = FormStartPosition.CenterParent;

            viewControl = new OrphanedViewControl { Dock = DockStyle.Fill };
            Controls.Add(viewControl);
        }

        /// <summary>The stored size and place of the window.</summary>
        public FormSetting FormSettings { get; set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (FormSettings != null)
            {
                FormSettings.Apply(this);
            }

            HTApplication app = HTApplication.Instance;
            if (app != null && app.Logger != null && app.OrphanBL != null)
            {
                var repository = new IntrfQueueRepository(app.Logger);
                viewControl.Logger = app.Logger;
                viewControl.Repository = repository;
                viewControl.Controller = new OrphanedViewController(app.Logger, app.OrphanBL, repository, viewControl, app.Preferences, this);
                viewControl.Controller.Initialize();
            }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (FormSettings != null)
            {
                FormSettings.Load(this);
            }

            base.OnFormClosing(e);
        }

        public void SetVisibleRowCount(int visibleRowCount)
        {
            Text = string.Format("{0} ({1} shown)", BaseTitle, visibleRowCount);
        }

        public void SetTotalRowCount(int totalRowCount)
        {
            Text = string.Format("{0} ({1} in all)", BaseTitle, totalRowCount);
        }

        public void SetVisibleAndTotalRowCounts(int visibleRowCount, int totalRowCount)
        {
            Text = string.Format("{0} ({1} of {2} shown)", BaseTitle, visibleRowCount, totalRowCount);
        }
    }
}
