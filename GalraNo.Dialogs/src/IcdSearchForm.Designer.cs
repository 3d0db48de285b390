using System.Drawing;
using System.Windows.Forms;
using GalraNo.Dialogs.IcdSearch;

namespace GalraNo.Dialogs
{
    partial class IcdSearchForm
    {
        System.ComponentModel.IContainer components = null;
        protected DiagnosisGroups diagnosisGroupsControl;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
	    {
            this.diagnosisGroupsControl = new GalraNo.Dialogs.IcdSearch.DiagnosisGroups();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // diagnosisGroupsControl
            // 
            this.diagnosisGroupsControl.CategoryExpanded = true;
            this.diagnosisGroupsControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.diagnosisGroupsControl.FavoriteExpanded = true;
            this.diagnosisGroupsControl.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.diagnosisGroupsControl.Location = new System.Drawing.Point(0, 0);
            this.diagnosisGroupsControl.Name = "diagnosisGroupsControl";
            this.diagnosisGroupsControl.Size = new System.Drawing.Size(195, 326);
            this.diagnosisGroupsControl.TabIndex = 2;
            this.diagnosisGroupsControl.OnDiagnosisCategorySelected += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnCategorySelectedHandler(this.diagnosisGroupsControl_DiagnosisCategorySelected);
            this.diagnosisGroupsControl.OnDiagnosisFavoriteSelected += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnFavoriteSelectedHandler(this.diagnosisGroupsControl_DiagnosisFavoriteSelected);
            this.diagnosisGroupsControl.OnPatientDiagnosisSelected += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnPatientDiagnosisSelectedHandler(this.diagnosisGroupsControl_PatientDiagnosisSelected);
            this.diagnosisGroupsControl.OnChronicDiagnosisSelected += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnChronicDiagnosisSelectedHandler(this.diagnosisGroupsControl_ChronicDiagnosisSelected);
            this.diagnosisGroupsControl.OnIcdLegacyMappingSelected += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnIcdLegacyMappingSelectedHandler(this.diagnosisGroupsControl_OnIcdLegacyMappingSelected);
            this.diagnosisGroupsControl.OnNewFavoriteGroup += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnNewFavoriteGroupHandler(this.diagnosisGroupsControl_OnNewFavoriteGroup);
            this.diagnosisGroupsControl.OnFavoriteDropped += new GalraNo.Dialogs.IcdSearch.DiagnosisGroups.OnFavoriteDroppedHandler(this.diagnosisGroupsControl_OnFavoriteDropped);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.diagnosisGroupsControl);
            this.splitContainer1.Panel1Collapsed = false;
            this.splitContainer1.Size = new System.Drawing.Size(803, 326);
            // 
            // lblRowsReturned
            // 
            this.lblRowsReturned.Location = new System.Drawing.Point(298, 399);
            // 
            // IcdSearchForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(828, 429);
            this.Name = "IcdSearchForm";
            this.splitContainer1.Panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
