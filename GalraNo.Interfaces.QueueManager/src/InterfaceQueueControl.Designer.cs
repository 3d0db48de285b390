namespace GalraNo.Interfaces.QueueManager
{
    public partial class InterfaceQueueControl
    {
        private System.ComponentModel.IContainer components;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager InterfaceQueueRibbon;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _InterfaceQueueControl_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _InterfaceQueueControl_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _InterfaceQueueControl_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _InterfaceQueueControl_Toolbars_Dock_Area_Bottom;
        private InterfaceQueueGridControl gridControl;
        private System.Windows.Forms.Panel gridPanel;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("LoginAs");
            Infragistics.Win.UltraWinToolbars.RibbonTab ribbonTab1 = new Infragistics.Win.UltraWinToolbars.RibbonTab("Interface Queue Tools");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup1 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup1");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("ButtonTool1");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clear Filters");
            Infragistics.Win.UltraWinToolbars.StateButtonTool stateButtonTool1 = new Infragistics.Win.UltraWinToolbars.StateButtonTool("Filter", "");
            Infragistics.Win.UltraWinToolbars.StateButtonTool stateButtonTool2 = new Infragistics.Win.UltraWinToolbars.StateButtonTool("SortButton", "");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup2 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup2");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Automatch");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup3 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup3");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Category");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Person");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Location");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Provider");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool2 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Lab Provider");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup4 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup4");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool3 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Allergy");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool4 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Medication");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool5 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Order");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool6 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Test");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup5 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup5");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool7 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Revert");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool8 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Commit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup6 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("Deletion");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool9 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Delete");
            Infragistics.Win.UltraWinToolbars.RibbonTab ribbonTab2 = new Infragistics.Win.UltraWinToolbars.RibbonTab("Batch Export");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup7 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("Create New Batches");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool10 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clinical Summary");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool11 = new Infragistics.Win.UltraWinToolbars.ButtonTool("QRDA");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup8 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("QRDA");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool12 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Finish");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool13 = new Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshBatch");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool14 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Auto Update Status");
            Infragistics.Win.UltraWinToolbars.RibbonGroup ribbonGroup9 = new Infragistics.Win.UltraWinToolbars.RibbonGroup("ribbonGroup1");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool15 = new Infragistics.Win.UltraWinToolbars.ButtonTool("View Batches");
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1");
            Infragistics.Win.Appearance appearance54 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool16 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clear Filters");
            Infragistics.Win.Appearance appearance37 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool9 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Automatch");
            Infragistics.Win.Appearance appearance40 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool17 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Automatch Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool18 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Automatch All Orders");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool10 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Mark Auto-Generation Candidates");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool19 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Options...");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool20 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Automatch Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool21 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Automatch All Orders");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool22 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Person");
            Infragistics.Win.Appearance appearance41 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool11 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Revert");
            Infragistics.Win.Appearance appearance45 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool23 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Revert Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool24 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Revert All");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool12 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Commit");
            Infragistics.Win.Appearance appearance46 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool25 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Commit Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool26 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Commit All");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool27 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh");
            Infragistics.Win.Appearance appearance47 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool28 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Revert Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool29 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Revert All");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool30 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Commit All");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool31 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Commit Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool32 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Delete");
            Infragistics.Win.Appearance appearance48 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance35 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool33 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Login As...");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool34 = new Infragistics.Win.UltraWinToolbars.ButtonTool("LoginAs");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool35 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Location");
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance33 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool36 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Provider");
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance34 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool13 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Allergy");
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool14 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Medication");
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool15 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Order");
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool37 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Category");
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool38 = new Infragistics.Win.UltraWinToolbars.ButtonTool("ButtonTool1");
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance31 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool39 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Options...");
            Infragistics.Win.UltraWinToolbars.StateButtonTool stateButtonTool3 = new Infragistics.Win.UltraWinToolbars.StateButtonTool("Filter", "");
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool16 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("gridContextMenu");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool40 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Automatch Order");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool41 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Mark AutoGeneration Candidate");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool42 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Category");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool43 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Person");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool44 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Location");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool45 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Match Provider");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool17 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Lab Provider");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool18 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Allergy");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool19 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Medication");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool20 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Order");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool21 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Test");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool46 = new Infragistics.Win.UltraWinToolbars.ButtonTool("RevertSingle");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool47 = new Infragistics.Win.UltraWinToolbars.ButtonTool("CommitSingle");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool48 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Orphan");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool49 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Delete");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool50 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Automatch Order");
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool51 = new Infragistics.Win.UltraWinToolbars.ButtonTool("CommitSingle");
            Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool52 = new Infragistics.Win.UltraWinToolbars.ButtonTool("RevertSingle");
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool22 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Mark Auto-Generation Candidates");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool53 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Mark All");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool54 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Mark Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool55 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Mark All");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool56 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Mark Selected");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool57 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Mark AutoGeneration Candidate");
            Infragistics.Win.UltraWinToolbars.StateButtonTool stateButtonTool4 = new Infragistics.Win.UltraWinToolbars.StateButtonTool("SortButton", "");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool58 = new Infragistics.Win.UltraWinToolbars.ButtonTool("By Enterprise");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool59 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clinical Summary");
            Infragistics.Win.Appearance appearance44 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool60 = new Infragistics.Win.UltraWinToolbars.ButtonTool("By Provider");
            Infragistics.Win.Appearance appearance36 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool61 = new Infragistics.Win.UltraWinToolbars.ButtonTool("QRDA");
            Infragistics.Win.Appearance appearance49 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool62 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Orphan");
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool23 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Test");
            Infragistics.Win.Appearance appearance39 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance38 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool24 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Match Lab Provider");
            Infragistics.Win.Appearance appearance43 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance42 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool63 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Finish");
            Infragistics.Win.Appearance appearance50 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool64 = new Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshBatch");
            Infragistics.Win.Appearance appearance51 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool65 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Auto Update Status");
            Infragistics.Win.Appearance appearance52 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool66 = new Infragistics.Win.UltraWinToolbars.ButtonTool("View Batches");
            Infragistics.Win.Appearance appearance53 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool25 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("batchContextMenu");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool67 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Clinical Summary");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool68 = new Infragistics.Win.UltraWinToolbars.ButtonTool("QRDA");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool69 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Finish");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool70 = new Infragistics.Win.UltraWinToolbars.ButtonTool("RefreshBatch");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool71 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Auto Update Status");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool72 = new Infragistics.Win.UltraWinToolbars.ButtonTool("View Batches");
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InterfaceQueueControl));
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.InterfaceQueueRibbon = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.gridControl = new InterfaceQueueGridControl();
            this.gridPanel = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)this.InterfaceQueueRibbon).BeginInit();
            this.gridPanel.SuspendLayout();
            this.SuspendLayout();

            // _InterfaceQueueControl_Toolbars_Dock_Area_Left
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(229, 229, 215);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 139);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.Name = "_InterfaceQueueControl_Toolbars_Dock_Area_Left";
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 293);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Left.ToolbarsManager = this.InterfaceQueueRibbon;

            // InterfaceQueueRibbon
            this.InterfaceQueueRibbon.AutoGenerateKeyTips = false;
            this.InterfaceQueueRibbon.DesignerFlags = 0;
            this.InterfaceQueueRibbon.DockWithinContainer = this;
            this.InterfaceQueueRibbon.Office2007UICompatibility = false;
            this.InterfaceQueueRibbon.Ribbon.ApplicationMenu.ToolAreaLeft.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool1 });
            this.InterfaceQueueRibbon.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.Default;
            ribbonTab1.Caption = "Interface Queue Tools";
            ribbonGroup1.Caption = "Filtering";
            buttonTool2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool3.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            ribbonGroup1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool2, buttonTool3, stateButtonTool1, stateButtonTool2 });
            ribbonGroup2.Caption = "Automatching";
            popupMenuTool1.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup2.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { popupMenuTool1 });
            ribbonGroup3.Caption = "Message Matching";
            buttonTool4.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool4.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool5.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool5.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool6.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool7.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool7.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            popupMenuTool2.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup3.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool4, buttonTool5, buttonTool6, buttonTool7, popupMenuTool2 });
            ribbonGroup4.Caption = "Clinical Data Matching";
            popupMenuTool3.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool3.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            popupMenuTool4.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool4.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            popupMenuTool5.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool5.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            popupMenuTool6.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool6.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup4.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { popupMenuTool3, popupMenuTool4, popupMenuTool5, popupMenuTool6 });
            ribbonGroup5.Caption = "Database Interaction";
            popupMenuTool7.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool7.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            popupMenuTool8.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            popupMenuTool8.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool8.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            buttonTool8.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup5.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { popupMenuTool7, popupMenuTool8, buttonTool8 });
            ribbonGroup6.Caption = "Deletion";
            buttonTool9.InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal;
            buttonTool9.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup6.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool9 });
            ribbonTab1.Groups.AddRange(new Infragistics.Win.UltraWinToolbars.RibbonGroup[] { ribbonGroup1, ribbonGroup2, ribbonGroup3, ribbonGroup4, ribbonGroup5, ribbonGroup6 });
            ribbonTab2.Caption = "Batch Export";
            ribbonGroup7.Caption = "Create New Batches";
            buttonTool10.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool11.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup7.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool10, buttonTool11 });
            ribbonGroup8.Caption = "Batch Processing";
            buttonTool12.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool13.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            buttonTool14.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup8.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool12, buttonTool13, buttonTool14 });
            ribbonGroup9.Caption = "Filtering";
            buttonTool15.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large;
            ribbonGroup9.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool15 });
            ribbonTab2.Groups.AddRange(new Infragistics.Win.UltraWinToolbars.RibbonGroup[] { ribbonGroup7, ribbonGroup8, ribbonGroup9 });
            this.InterfaceQueueRibbon.Ribbon.NonInheritedRibbonTabs.AddRange(new Infragistics.Win.UltraWinToolbars.RibbonTab[] { ribbonTab1, ribbonTab2 });
            this.InterfaceQueueRibbon.Ribbon.QuickAccessToolbar.Visible = false;
            this.InterfaceQueueRibbon.Ribbon.ReservedKeyTipToolTipText = "Interface Queue Manager";
            this.InterfaceQueueRibbon.Ribbon.ReservedKeyTipToolTipTitle = "Interface Queue Manager";
            this.InterfaceQueueRibbon.Ribbon.Visible = true;
            this.InterfaceQueueRibbon.ShowFullMenusDelay = 500;
            this.InterfaceQueueRibbon.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2003;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedRow = 0;
            appearance54.BorderColor = System.Drawing.Color.Red;
            appearance54.BorderColor2 = System.Drawing.Color.Red;
            appearance54.BorderColor3DBase = System.Drawing.Color.Red;
            ultraToolbar1.Settings.Appearance = appearance54;
            ultraToolbar1.Text = "InterfaceQueueControlRibbon";
            ultraToolbar1.Visible = false;
            this.InterfaceQueueRibbon.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] { ultraToolbar1 });
            appearance37.Image = resources.GetObject("appearance37.Image");
            buttonTool16.SharedPropsInternal.AppearancesSmall.Appearance = appearance37;
            buttonTool16.SharedPropsInternal.Caption = "Clear Filters";
            appearance40.Image = resources.GetObject("appearance40.Image");
            popupMenuTool9.SharedPropsInternal.AppearancesLarge.Appearance = appearance40;
            appearance32.Image = resources.GetObject("appearance32.Image");
            popupMenuTool9.SharedPropsInternal.AppearancesSmall.Appearance = appearance32;
            popupMenuTool9.SharedPropsInternal.Caption = "Automatch Orders";
            buttonTool17.InstanceProps.IsFirstInGroup = true;
            popupMenuTool10.InstanceProps.IsFirstInGroup = true;
            buttonTool19.InstanceProps.IsFirstInGroup = true;
            popupMenuTool9.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool17, buttonTool18, popupMenuTool10, buttonTool19 });
            buttonTool20.SharedPropsInternal.Caption = "Automatch Selected Orders";
            buttonTool21.SharedPropsInternal.Caption = "Automatch All Orders";
            appearance41.Image = resources.GetObject("appearance41.Image");
            buttonTool22.SharedPropsInternal.AppearancesSmall.Appearance = appearance41;
            buttonTool22.SharedPropsInternal.Caption = "Match Demographic";
            appearance45.Image = resources.GetObject("appearance45.Image");
            popupMenuTool11.SharedPropsInternal.AppearancesLarge.Appearance = appearance45;
            appearance17.Image = resources.GetObject("appearance17.Image");
            popupMenuTool11.SharedPropsInternal.AppearancesSmall.Appearance = appearance17;
            popupMenuTool11.SharedPropsInternal.Caption = "Revert";
            popupMenuTool11.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool23, buttonTool24 });
            appearance46.Image = resources.GetObject("appearance46.Image");
            popupMenuTool12.SharedPropsInternal.AppearancesLarge.Appearance = appearance46;
            appearance18.Image = resources.GetObject("appearance18.Image");
            popupMenuTool12.SharedPropsInternal.AppearancesSmall.Appearance = appearance18;
            popupMenuTool12.SharedPropsInternal.Caption = "Commit";
            popupMenuTool12.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool25, buttonTool26 });
            appearance47.Image = resources.GetObject("appearance47.Image");
            buttonTool27.SharedPropsInternal.AppearancesLarge.Appearance = appearance47;
            appearance19.Image = resources.GetObject("appearance19.Image");
            buttonTool27.SharedPropsInternal.AppearancesSmall.Appearance = appearance19;
            buttonTool27.SharedPropsInternal.Caption = "Refresh";
            buttonTool27.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.F5;
            buttonTool28.SharedPropsInternal.Caption = "Revert Selected";
            buttonTool29.SharedPropsInternal.Caption = "Revert All";
            buttonTool30.SharedPropsInternal.Caption = "Commit All";
            buttonTool31.SharedPropsInternal.Caption = "Commit Selected";
            buttonTool31.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlS;
            appearance48.Image = resources.GetObject("appearance48.Image");
            buttonTool32.SharedPropsInternal.AppearancesLarge.Appearance = appearance48;
            appearance35.Image = resources.GetObject("appearance35.Image");
            buttonTool32.SharedPropsInternal.AppearancesSmall.Appearance = appearance35;
            buttonTool32.SharedPropsInternal.Caption = "Delete";
            buttonTool32.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.Del;
            buttonTool33.SharedPropsInternal.Caption = "Login As";
            appearance3.Image = resources.GetObject("appearance3.Image");
            buttonTool35.SharedPropsInternal.AppearancesLarge.Appearance = appearance3;
            appearance33.Image = resources.GetObject("appearance33.Image");
            buttonTool35.SharedPropsInternal.AppearancesSmall.Appearance = appearance33;
            buttonTool35.SharedPropsInternal.Caption = "Match Location";
            appearance1.Image = resources.GetObject("appearance1.Image");
            buttonTool36.SharedPropsInternal.AppearancesLarge.Appearance = appearance1;
            appearance34.Image = resources.GetObject("appearance34.Image");
            buttonTool36.SharedPropsInternal.AppearancesSmall.Appearance = appearance34;
            buttonTool36.SharedPropsInternal.Caption = "Match Provider";
            appearance14.Image = resources.GetObject("appearance14.Image");
            popupMenuTool13.SharedPropsInternal.AppearancesLarge.Appearance = appearance14;
            appearance6.Image = resources.GetObject("appearance6.Image");
            popupMenuTool13.SharedPropsInternal.AppearancesSmall.Appearance = appearance6;
            popupMenuTool13.SharedPropsInternal.Caption = "Match Allergy";
            appearance7.Image = resources.GetObject("appearance7.Image");
            popupMenuTool14.SharedPropsInternal.AppearancesLarge.Appearance = appearance7;
            appearance16.Image = resources.GetObject("appearance16.Image");
            popupMenuTool14.SharedPropsInternal.AppearancesSmall.Appearance = appearance16;
            popupMenuTool14.SharedPropsInternal.Caption = "Match Medication";
            appearance8.Image = resources.GetObject("appearance8.Image");
            popupMenuTool15.SharedPropsInternal.AppearancesLarge.Appearance = appearance8;
            appearance15.Image = resources.GetObject("appearance15.Image");
            popupMenuTool15.SharedPropsInternal.AppearancesSmall.Appearance = appearance15;
            popupMenuTool15.SharedPropsInternal.Caption = "Match Order";
            appearance21.Image = resources.GetObject("appearance21.Image");
            buttonTool37.SharedPropsInternal.AppearancesLarge.Appearance = appearance21;
            appearance22.Image = resources.GetObject("appearance22.Image");
            buttonTool37.SharedPropsInternal.AppearancesSmall.Appearance = appearance22;
            buttonTool37.SharedPropsInternal.Caption = "Match Category";
            appearance2.Image = resources.GetObject("appearance2.Image");
            buttonTool38.SharedPropsInternal.AppearancesLarge.Appearance = appearance2;
            appearance31.Image = resources.GetObject("appearance31.Image");
            buttonTool38.SharedPropsInternal.AppearancesSmall.Appearance = appearance31;
            buttonTool38.SharedPropsInternal.Caption = "Orphaned View";
            buttonTool39.SharedPropsInternal.Caption = "Options...";
            appearance28.Image = resources.GetObject("appearance28.Image");
            stateButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = appearance28;
            stateButtonTool3.SharedPropsInternal.Caption = "Filter";
            stateButtonTool3.SharedPropsInternal.Shortcut = System.Windows.Forms.Shortcut.CtrlF;
            stateButtonTool3.SharedPropsInternal.ToolTipText = "Show/Hide Filter Row";
            popupMenuTool16.SharedPropsInternal.Caption = "gridContextMenu";
            buttonTool42.InstanceProps.IsFirstInGroup = true;
            popupMenuTool18.InstanceProps.IsFirstInGroup = true;
            buttonTool46.InstanceProps.IsFirstInGroup = true;
            buttonTool48.InstanceProps.IsFirstInGroup = true;
            popupMenuTool16.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[]
            {
                buttonTool40,
                buttonTool41,
                buttonTool42,
                buttonTool43,
                buttonTool44,
                buttonTool45,
                popupMenuTool17,
                popupMenuTool18,
                popupMenuTool19,
                popupMenuTool20,
                popupMenuTool21,
                buttonTool46,
                buttonTool47,
                buttonTool48,
                buttonTool49
            });
            appearance26.Image = resources.GetObject("appearance26.Image");
            buttonTool50.SharedPropsInternal.AppearancesLarge.Appearance = appearance26;
            appearance27.Image = resources.GetObject("appearance27.Image");
            buttonTool50.SharedPropsInternal.AppearancesSmall.Appearance = appearance27;
            buttonTool50.SharedPropsInternal.Caption = "Automatch Order";
            appearance30.Image = resources.GetObject("appearance30.Image");
            buttonTool51.SharedPropsInternal.AppearancesSmall.Appearance = appearance30;
            buttonTool51.SharedPropsInternal.Caption = "Commit";
            appearance29.Image = resources.GetObject("appearance29.Image");
            buttonTool52.SharedPropsInternal.AppearancesSmall.Appearance = appearance29;
            buttonTool52.SharedPropsInternal.Caption = "Revert";
            popupMenuTool22.SharedPropsInternal.Caption = "Mark AutoGeneration Candidates";
            popupMenuTool22.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool53, buttonTool54 });
            buttonTool55.SharedPropsInternal.Caption = "Mark All";
            buttonTool56.SharedPropsInternal.Caption = "Mark Selected";
            buttonTool57.SharedPropsInternal.Caption = "Mark AutoGeneration Candidate";
            stateButtonTool4.SharedPropsInternal.Caption = "Viewing Newest";
            stateButtonTool4.SharedPropsInternal.ToolTipText = "Click to toggle the Query Style of the Grid";
            buttonTool58.SharedPropsInternal.Caption = "By Enterprise";
            appearance44.Image = resources.GetObject("appearance44.Image");
            buttonTool59.SharedPropsInternal.AppearancesLarge.Appearance = appearance44;
            buttonTool59.SharedPropsInternal.Caption = "Clinical Summary";
            appearance36.Image = resources.GetObject("appearance36.Image");
            buttonTool60.SharedPropsInternal.AppearancesLarge.Appearance = appearance36;
            buttonTool60.SharedPropsInternal.Caption = "By Provider";
            appearance49.Image = resources.GetObject("appearance49.Image");
            buttonTool61.SharedPropsInternal.AppearancesLarge.Appearance = appearance49;
            buttonTool61.SharedPropsInternal.Caption = "QRDA";
            buttonTool62.SharedPropsInternal.Caption = "Orphan";
            appearance39.Image = resources.GetObject("appearance39.Image");
            popupMenuTool23.SharedPropsInternal.AppearancesLarge.Appearance = appearance39;
            appearance38.Image = resources.GetObject("appearance38.Image");
            popupMenuTool23.SharedPropsInternal.AppearancesSmall.Appearance = appearance38;
            popupMenuTool23.SharedPropsInternal.Caption = "Match Test";
            appearance43.Image = resources.GetObject("appearance43.Image");
            popupMenuTool24.SharedPropsInternal.AppearancesLarge.Appearance = appearance43;
            appearance42.Image = resources.GetObject("appearance42.Image");
            popupMenuTool24.SharedPropsInternal.AppearancesSmall.Appearance = appearance42;
            popupMenuTool24.SharedPropsInternal.Caption = "Match Provider";
            appearance50.Image = resources.GetObject("appearance50.Image");
            buttonTool63.SharedPropsInternal.AppearancesLarge.Appearance = appearance50;
            buttonTool63.SharedPropsInternal.Caption = "Finish";
            appearance51.Image = resources.GetObject("appearance51.Image");
            buttonTool64.SharedPropsInternal.AppearancesLarge.Appearance = appearance51;
            buttonTool64.SharedPropsInternal.Caption = "Refresh";
            appearance52.Image = resources.GetObject("appearance52.Image");
            buttonTool65.SharedPropsInternal.AppearancesLarge.Appearance = appearance52;
            buttonTool65.SharedPropsInternal.Caption = "Auto Update Status";
            appearance53.Image = resources.GetObject("appearance53.Image");
            buttonTool66.SharedPropsInternal.AppearancesLarge.Appearance = appearance53;
            buttonTool66.SharedPropsInternal.Caption = "Viewing All Batches";
            popupMenuTool25.SharedPropsInternal.Caption = "batchContextMenu";
            popupMenuTool25.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] { buttonTool67, buttonTool68, buttonTool69, buttonTool70, buttonTool71, buttonTool72 });
            this.InterfaceQueueRibbon.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[]
            {
                buttonTool16,
                popupMenuTool9,
                buttonTool20,
                buttonTool21,
                buttonTool22,
                popupMenuTool11,
                popupMenuTool12,
                buttonTool27,
                buttonTool28,
                buttonTool29,
                buttonTool30,
                buttonTool31,
                buttonTool32,
                buttonTool33,
                buttonTool34,
                buttonTool35,
                buttonTool36,
                popupMenuTool13,
                popupMenuTool14,
                popupMenuTool15,
                buttonTool37,
                buttonTool38,
                buttonTool39,
                stateButtonTool3,
                popupMenuTool16,
                buttonTool50,
                buttonTool51,
                buttonTool52,
                popupMenuTool22,
                buttonTool55,
                buttonTool56,
                buttonTool57,
                stateButtonTool4,
                buttonTool58,
                buttonTool59,
                buttonTool60,
                buttonTool61,
                buttonTool62,
                popupMenuTool23,
                popupMenuTool24,
                buttonTool63,
                buttonTool64,
                buttonTool65,
                buttonTool66,
                popupMenuTool25
            });
            this.InterfaceQueueRibbon.AfterRibbonTabSelected += new Infragistics.Win.UltraWinToolbars.RibbonTabEventHandler(this.InterfaceQueueRibbon_AfterRibbonTabSelected);
            this.InterfaceQueueRibbon.BeforeToolbarListDropdown += new Infragistics.Win.UltraWinToolbars.BeforeToolbarListDropdownEventHandler(this.InterfaceQueueRibbon_BeforeToolbarListDropdown);
            this.InterfaceQueueRibbon.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);

            // _InterfaceQueueControl_Toolbars_Dock_Area_Right
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(229, 229, 215);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(1083, 139);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.Name = "_InterfaceQueueControl_Toolbars_Dock_Area_Right";
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 293);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Right.ToolbarsManager = this.InterfaceQueueRibbon;

            // _InterfaceQueueControl_Toolbars_Dock_Area_Top
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(229, 229, 215);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.Name = "_InterfaceQueueControl_Toolbars_Dock_Area_Top";
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(1083, 139);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Top.ToolbarsManager = this.InterfaceQueueRibbon;

            // _InterfaceQueueControl_Toolbars_Dock_Area_Bottom
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(229, 229, 215);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 432);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.Name = "_InterfaceQueueControl_Toolbars_Dock_Area_Bottom";
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(1083, 0);
            this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.InterfaceQueueRibbon;

            // gridControl
            this.gridControl.CheckedVisibleQueueIds = (System.Collections.Generic.List<string>)resources.GetObject("gridControl.CheckedVisibleQueueIds");
            this.gridControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridControl.HoldingTankColor = System.Drawing.Color.White;
            this.gridControl.HoldingTankDeletedColor = System.Drawing.Color.LightCoral;
            this.gridControl.HoldingTankModifiedColor = System.Drawing.Color.SkyBlue;
            this.gridControl.Location = new System.Drawing.Point(0, 0);
            this.gridControl.Name = "gridControl";
            this.gridControl.SelectedQueueIds = (System.Collections.Generic.List<string>)resources.GetObject("gridControl.SelectedQueueIds");
            this.gridControl.ShowCheckBoxSelectColumn = false;
            this.gridControl.Size = new System.Drawing.Size(1083, 293);
            this.gridControl.TabIndex = 4;

            // gridPanel
            this.gridPanel.Controls.Add(this.gridControl);
            this.gridPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gridPanel.Location = new System.Drawing.Point(0, 139);
            this.gridPanel.Name = "gridPanel";
            this.gridPanel.Size = new System.Drawing.Size(1083, 293);
            this.gridPanel.TabIndex = 9;

            // InterfaceQueueControl
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.LightGray;
            this.Controls.Add(this.gridPanel);
            this.Controls.Add(this._InterfaceQueueControl_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._InterfaceQueueControl_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._InterfaceQueueControl_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._InterfaceQueueControl_Toolbars_Dock_Area_Bottom);
            this.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.MinimumSize = new System.Drawing.Size(0, 203);
            this.Name = "InterfaceQueueControl";
            this.Size = new System.Drawing.Size(1083, 432);
            ((System.ComponentModel.ISupportInitialize)this.InterfaceQueueRibbon).EndInit();
            this.gridPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
