/*
 * Hosts one Infragistics tab per clinical reconciliation category. Each tab holds a
 * GenericReconControl closed over a model type by reflection, and each of these views is
 * registered in lstControls under its category. Callers set the identity properties, then call
 * CreateReconControls, then Initialize and ShowImportableEntitites, which pass the same arguments
 * to every registered view. ShowTab, ShowTabs and HideTab toggle which pages are visible. A view
 * reporting itself dirty marks the selected tab with an asterisk and becomes currentControl, and
 * ValidateChanges, run before each tab switch, asks the user whether to keep, discard or stay.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Presenters.Interfaces;
using GalraNo.Hie.Discrete.Views;

namespace GalraNo.Hie.Discrete.UI.Controls
{
    public class MedicalInfoReconControl : UserControl, IEnvironmentDescriptor
    {
        /// <summary>
        /// One view per category, filled only by AddReconTab through Dictionary.Add, so calling
        /// CreateReconControls a second time throws on the duplicate key.
        /// </summary>
        private readonly Dictionary<ClinicalInfoReconType_Enum, IMedicalReconView> lstControls;
        /// <summary>
        /// The view that last raised a dirty flag; cleared when a clean flag arrives, and the only
        /// view ValidateChanges acts on.
        /// </summary>
        private IMedicalReconView currentControl;
        /// <summary>
        /// Set only through SetReviewMode; read by Initialize, ShowImportableEntitites and
        /// ValidateChanges.
        /// </summary>
        private bool IsReviewMode;

        private IContainer components;
        private UltraTabControl ultraTabControlView;
        private UltraTabSharedControlsPage ultraTabSharedControlsPage1;
        private Panel panel1;
        private ImageList ilRecon;

        public string PracticeId { get; set; }

        public string EnterpriseId { get; set; }

        public string LocationId { get; set; }

        public string ProviderId { get; set; }

        public string UserId { get; set; }

        public string PersonId { get; set; }

        public bool EnterpriseChart { get { return false; } }

        public MedicalInfoReconControl()
        {
            InitializeComponent();
            lstControls = new Dictionary<ClinicalInfoReconType_Enum, IMedicalReconView>();
        }

        public bool IsExclusiveViewMode { get; set; }

        /// <summary>
        /// The identity properties must be set first, because AddReconTab passes them to each
        /// view's constructor. Image indexes match the keys set in InitializeComponent (0
        /// allergies, 1 problems, 2 medication, 3 procedures), so Diagnosis Codes reuses the
        /// problems icon; only Allergies and Problems order EHR grid groups descending.
        /// </summary>
        public void CreateReconControls()
        {
            AddReconTab(ClinicalInfoReconType_Enum.Medications, "Medications", 2, typeof(Model.Medication), false, false, false);

            AddReconTab(ClinicalInfoReconType_Enum.Allergies, "Medication Allergies", 0, typeof(Allergy), true, false, false);

            AddReconTab(ClinicalInfoReconType_Enum.Problems, "Problems", 1, typeof(Model.ProblemModel), true, false, false);

            AddReconTab(ClinicalInfoReconType_Enum.DiagnosisCodes, "Diagnosis Codes", 1, typeof(DiagnosisModel), false, false, false);

            AddReconTab(ClinicalInfoReconType_Enum.Procedures, "Procedures", 3, typeof(Model.Procedure), false, false, false);
        }

        public void ShowTab(ClinicalInfoReconType_Enum reconType)
        {
            // Pages are named after the enum value in AddReconTab; a category that was never
            // created, or All, has no page and is ignored.
            if (!ultraTabControlView.Controls.ContainsKey(reconType.ToString()))
            {
                return;
            }

            // The throwaway defaultFocusTab means this shows and enables one page without changing
            // the selection or hiding the others.
            UltraTab defaultFocusTab = null;
            SetTabStatus(ultraTabControlView.Controls[reconType.ToString()] as UltraTabPageControl, reconType, ref defaultFocusTab);
        }

        public bool HasActiveTab
        {
            get
            {
                // Only HideTab and the show branch of SetTabStatus change UltraTab.Enabled, so a
                // page hidden by ShowTabs still counts here.
                return (ultraTabControlView.Tabs.Cast<UltraTab>().Any(t => t.Enabled));
            }
        }

        public void HideTab(ClinicalInfoReconType_Enum reconType)
        {
            if (!ultraTabControlView.Controls.ContainsKey(reconType.ToString()))
            {
                return;
            }

            // Disables both the page and its tab header, then hides the page.
            ultraTabControlView.Controls[reconType.ToString()].Enabled = false;
            ((UltraTabPageControl)ultraTabControlView.Controls[reconType.ToString()]).Tab.Enabled = false;
            ultraTabControlView.Controls[reconType.ToString()].Hide();

            // find next tab that needs to be displayed
            foreach (UltraTab nextTab in ultraTabControlView.Tabs)
            {
                if (nextTab.Enabled)
                {
                    // Picks the first enabled tab in tab order; this raises SelectedTabChanging,
                    // so ValidateChanges may prompt. If no tab is enabled the selection is left as
                    // it was.
                    ultraTabControlView.SelectedTab = nextTab;
                    break;
                }
            }
        }

        public void DisableTabControls(ClinicalInfoReconType_Enum reconType)
        {
            if (!lstControls.ContainsKey(reconType))
            {
                return;
            }

            lstControls[reconType].DisableAllControls();
        }

        /// <summary>
        /// Only stores the flag and does not disable views already loaded, so it must be called
        /// before Initialize or ShowImportableEntitites to take effect.
        /// </summary>
        public void SetReviewMode(bool bMode)
        {
            IsReviewMode = bMode;
        }

        public void ShowTabs(ClinicalInfoReconType_Enum reconType)
        {
            // For example, ShowTabs(Problems) hides every other page and selects Problems, while
            // ShowTabs(All) shows every page and selects the first tab.
            UltraTab defaultFocusTab = null;
            foreach (UltraTab tab in ultraTabControlView.Tabs)
            {
                SetTabStatus(tab.TabPage, reconType, ref defaultFocusTab);
            }

            if (defaultFocusTab != null)
            {
                ultraTabControlView.SelectedTab = defaultFocusTab;
            }
        }

        public void Initialize(DiscreteMode mode, IDiscreteImportPresenter presenter)
        {
            foreach (IMedicalReconView ctrl in lstControls.Values)
            {
                ctrl.Initialize(mode, presenter);
                if (IsReviewMode)
                {
                    // In review mode each view is disabled right after it is initialized.
                    ctrl.DisableAllControls();
                }
            }
        }
        
        public void ShowImportableEntitites(List<ImportableEntity> importableEntities,System.Guid WorkingDocumentInternalId)
        {    
            foreach (IMedicalReconView ctrl in lstControls.Values)
            {
                // Every view receives the full list and document id; in review mode each is
                // disabled again after loading.
                ctrl.LoadImportableEntities(importableEntities, WorkingDocumentInternalId);
                if (IsReviewMode)
                {
                    ctrl.DisableAllControls();
                }
            }
        }       

        /// <summary>
        /// This method ensures that if the current control is dirty, we get a confirmation from the clinician whether or
        /// not they want to lose those pending changes.
        /// </summary>
        public void ValidateChanges(CancelEventArgs e = null)
        {
            // Without a dirty view there is nothing to confirm, and the tab change proceeds.
            if (currentControl == null || !currentControl.IsDirty)
            {
                return;
            }

            // Review mode offers only discard (OK) or stay (Cancel). When e is null, Cancel falls
            // through and the changes are discarded anyway.
            if (IsReviewMode)
            {
                // The asterisk added by OnDirtyFlagChanged is stripped, so "Problems*" reads as
                // "problems".
                string reviewMessage = string.Format("There were changes made to imported or existing {0}.\nThese changes cannot be saved in \"REVIEW MODE\".", ultraTabControlView.SelectedTab.Text.Replace("*", "").ToLower());
                var reviewResult = MessageBox.Show(reviewMessage, "Clinical Reconciliation", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);

                if (reviewResult == DialogResult.Cancel && e != null)
                {
                    e.Cancel = true;
                    return;
                }

                currentControl.CancelChanges();
                return;
            }

            string message = string.Format("There were changes made to imported or existing {0}.\nClick \"Yes\" to confirm these changes or \"No\" to cancel these changes.", ultraTabControlView.SelectedTab.Text.Replace("*", "").ToLower());
            var result = MessageBox.Show(message, "Clinical Reconciliation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);

            // With a null e, Cancel matches neither branch below, and the pending changes are left
            // as they are.
            if (result == DialogResult.Cancel && e != null)
            {
                e.Cancel = true;
                return;
            }

            if (result == DialogResult.Yes)
            {
                currentControl.ConfirmChanges();
            }
            else if (result == DialogResult.No)
            {
                currentControl.CancelChanges();
            }
        }
        
        #region Private Methods

        private void AddReconTab(ClinicalInfoReconType_Enum tabKey, string tabName, int imageIndex, Type model, bool isEhrGroupDesc, bool isImportGroupDesc, bool isSummaryGroupDesc)
        {
            // The page name is the enum string that ShowTab, HideTab and SetTabStatus look up.
            var stPage = new UltraTabPageControl { Size = new Size(863, 752), Name = tabKey.ToString() };

            var newTab = new UltraTab {Text = tabName};
            // An out-of-range index leaves the tab without an image rather than throwing.
            if (imageIndex >= 0 && imageIndex < ilRecon.Images.Count)
            {
                newTab.Appearance.Image = ilRecon.Images[imageIndex];
            }
            newTab.TabPage = stPage;
            ultraTabControlView.Controls.Add(stPage);
            ultraTabControlView.Tabs.Add(newTab);

            Infragistics.Win.Misc.UltraPanel panel_E = new Infragistics.Win.Misc.UltraPanel();

            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            appearance1.BackColor = Color.White;
            appearance1.BackColor2 = Color.FromArgb(192, 211, 243);
            appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            panel_E.Appearance = appearance1;
            panel_E.Dock = DockStyle.Fill;
            stPage.Controls.Add(panel_E);

            Type newConstructed = typeof(GenericReconControl<>);
            Type[] combined = { model };
            Type constructedType = newConstructed.MakeGenericType(combined);
            // Closes GenericReconControl over the model type; Activator needs a constructor taking
            // these six values in this order and throws if none matches. Values are read now, so
            // later property changes do not reach the view.
            object newControl = Activator.CreateInstance(constructedType, EnterpriseId, PracticeId, LocationId, ProviderId, PersonId, UserId);

            (newControl as BaseReconControl).OnDirtyFlagChanged += OnDirtyFlagChanged;
            (newControl as BaseReconControl).OnCloseButtonClicked += OnCloseButtonClicked;
            (newControl as BaseReconControl).Dock = DockStyle.Fill;
            (newControl as IMedicalReconView).ShowEHRGrid = (tabKey != ClinicalInfoReconType_Enum.DiagnosisCodes && tabKey != ClinicalInfoReconType_Enum.Procedures);
            (newControl as IMedicalReconView).ShowSummaryGrid = (tabKey != ClinicalInfoReconType_Enum.DiagnosisCodes && tabKey != ClinicalInfoReconType_Enum.Procedures);
            (newControl as IMedicalReconView).IsEHRGridGroupOrderDescending = isEhrGroupDesc;            
            (newControl as IMedicalReconView).IsImportGridGroupOrderDescending = isImportGroupDesc;
            (newControl as IMedicalReconView).IsSummaryGridGroupOrderDescending = isSummaryGroupDesc;
            panel_E.ClientArea.Controls.Add(newControl as BaseReconControl);

            lstControls.Add(tabKey, newControl as IMedicalReconView);
        }

        /// <summary>
        /// selectedTab is passed by ref so that, across the loop in ShowTabs, only the first shown
        /// tab is kept for selection.
        /// </summary>
        private void SetTabStatus(UltraTabPageControl sTab, ClinicalInfoReconType_Enum reconType, ref UltraTab selectedTab)
        {
            // if all tabs are to be shown or if this tab was requested
            if (reconType == ClinicalInfoReconType_Enum.All || reconType.ToString() == sTab.Name)
            {
                sTab.Show();
                sTab.Enabled = true;
                sTab.Tab.Enabled = true;
                if (selectedTab == null)
                {
                    selectedTab = sTab.Tab;
                }

            }
            else
            {
                // Hides and disables the page but leaves its tab header's Enabled state unchanged.
                sTab.Hide();
                sTab.Enabled = false;
            }

        }

        private void ultraTabControlView_SelectedTabChanging(object sender, SelectedTabChangingEventArgs e)
        {
            // Runs before the switch; ValidateChanges sets e.Cancel to keep the current tab.
            ValidateChanges(e);
        }

        private void OnDirtyFlagChanged(object sender, DirtyFlagChangedEventArgs e)
        {
            // The asterisk goes on the selected tab, not on the sender's own tab, so it assumes
            // the dirty view sits on the visible page.
            if (ultraTabControlView.SelectedTab == null)
            {
                return;
            }

            if (e.IsDirty)
            {
                // Adds at most one asterisk, while the clean branch removes every asterisk.
                if (!ultraTabControlView.SelectedTab.TabPage.Tab.Text.Contains("*"))
                {
                    ultraTabControlView.SelectedTab.TabPage.Tab.Text += "*";
                }
                currentControl = sender as IMedicalReconView;

            }
            else
            {
                if (ultraTabControlView.SelectedTab.TabPage.Tab.Text.Contains("*"))
                {
                    ultraTabControlView.SelectedTab.TabPage.Tab.Text = ultraTabControlView.SelectedTab.TabPage.Tab.Text.Replace("*", "");
                }
                currentControl = null;
            }
        }
        
        /// <summary>
        /// Event handler for when the close link button is clicked.
        /// </summary>
        private void OnCloseButtonClicked(object sender, EventArgs e)
        {
            // ParentForm is null when the control is not hosted in a form, and then the click does
            // nothing.
            if(ParentForm != null)
            {
                ParentForm.Close();
            }
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            // components owns ilRecon, so the image list is disposed here.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The ImageList key names at 0 to 3 line up with the imageIndex values in
        /// CreateReconControls, and SelectedTabChanging is wired here so that every tab switch
        /// passes through ValidateChanges.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(MedicalInfoReconControl));
            ultraTabControlView = new UltraTabControl();
            ultraTabSharedControlsPage1 = new UltraTabSharedControlsPage();
            ilRecon = new ImageList(components);
            panel1 = new Panel();
            ((ISupportInitialize)ultraTabControlView).BeginInit();
            panel1.SuspendLayout();
            SuspendLayout();

            ultraTabControlView.Controls.Add(ultraTabSharedControlsPage1);
            ultraTabControlView.Dock = DockStyle.Fill;
            ultraTabControlView.ImageList = ilRecon;
            ultraTabControlView.Location = new Point(0, 0);
            ultraTabControlView.Margin = new Padding(0);
            ultraTabControlView.Name = "ultraTabControlView";
            ultraTabControlView.SharedControlsPage = ultraTabSharedControlsPage1;
            ultraTabControlView.Size = new Size(867, 778);
            ultraTabControlView.TabIndex = 4;
            ultraTabControlView.SelectedTabChanging += ultraTabControlView_SelectedTabChanging;

            ultraTabSharedControlsPage1.Location = new Point(1, 20);
            ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            ultraTabSharedControlsPage1.Size = new Size(863, 755);

            ilRecon.ImageStream = (ImageListStreamer)resources.GetObject("ilRecon.ImageStream");
            ilRecon.TransparentColor = Color.Transparent;
            ilRecon.Images.SetKeyName(0, "allergies.ico");
            ilRecon.Images.SetKeyName(1, "problems.ico");
            ilRecon.Images.SetKeyName(2, "medication.ico");
            ilRecon.Images.SetKeyName(3, "icon_Procedures.gif");

            panel1.Controls.Add(ultraTabControlView);
            panel1.Dock = DockStyle.Fill;
            panel1.Location = new Point(0, 0);
            panel1.Name = "panel1";
            panel1.Size = new Size(867, 778);
            panel1.TabIndex = 0;

            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            AutoSize = true;
            Controls.Add(panel1);
            Name = "MedicalInfoReconControl";
            Size = new Size(867, 778);
            ((ISupportInitialize)ultraTabControlView).EndInit();
            panel1.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
