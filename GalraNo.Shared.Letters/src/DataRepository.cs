/*
 * Shows the repository's data fields as a tree that the user can drag fields out of. On Load,
 * InitializeControls fills an ImageList whose add order fixes the image indexes that SetImage and
 * FillTree use. FillTree then reads every field, sorted by group, and builds a tree under one
 * "Data Fields" root: groups whose parent is "root" sit under it, other groups nest under the most
 * recent root group, and each field node carries its DataRepositoryModel row in Tag. Dragging any
 * node starts a move drag whose payload is the TreeNode itself.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Text;
using GalraNo.Data;
using System.Drawing;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Security;
using GalraNo.Epm.Components.Images;
using GalraNo.Epm.Base;
using GalraNo.Core;

namespace GalraNo.Shared.Letters
{
    public partial class DataRepository: Form
    {
        /// <summary>
        /// Builds the designer controls first, then keeps the supplied misc object in gcMisc.
        /// </summary>
        public DataRepository(MITAREXMisc misc)
        {
            InitializeComponent();
            gcMisc = misc;
        }

        /// <summary>
        /// InitializeControls must run before FillTree so the tree already has the ImageList that
        /// FillTree's and SetImage's index numbers point into.
        /// </summary>
        private void DataRepository_Load(object sender, System.EventArgs e)
        {
            InitializeControls();
            FillTree();
        }

        /// <summary>
        /// Sets the image fields listed here to null so the form stops holding them.
        /// </summary>
        private void ClearVars()
        {
            pClosedFolder = null;
            pEncounter = null;
            pEarth = null;
            pData = null;
            pInsurance = null;
            pPractice = null;
            pEmployer = null;
            pFinancial = null;
            pDataField = null;
            pSystem = null;
            pFeeTicket = null;
            pRecall = null;
            pAppt = null;
            pCharges = null;
            pDiag = null;
            pClaims = null;
            pCaseMan = null;
        }

        /// <summary>
        /// Each SetupImage call gets its field by ref, so the call can assign a loaded image in
        /// place of the 1x1 placeholder bitmap set in the field initializer.
        /// </summary>
        private void InitializeControls()
        {
            // The drag-field image lives only in this local; its one use is to fill list slot 11.
            System.Drawing.Image pDragfield = new System.Drawing.Bitmap(1, 1);
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pClosedFolder, "LISTFOLDER");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pEncounter, "ENCOUNTERTINY");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pEarth, "WORLDTINY");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pData, "LISTDATA");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pInsurance, "LISTINSURANCE");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pPractice, "LISTPRACTICE");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pEmployer, "LISTEMPLOYER");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pFinancial, "LISTMONEY");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pSystem, "LISTSYSTEM");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pFeeTicket, "LISTFEETICKET");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pDataField, "LISTDATAFIELD");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pDragfield, "LABEL_DRAGFIELD");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pRecall, "LISTRECALL");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pAppt, "LISTAPPT");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pCharges, "PROC");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pDiag, "DIAG");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pClaims, "CLAIM");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pInterface, "LISTINTERFACEINFO");
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(ref pCaseMan, "CASEMANTINY");

            // The add order is the index map: 0 folder, 1 encounter, 2 earth, 3 data, 4 insurance,
            // 5 practice, 6 employer, 7 financial, 8 system, 9 fee ticket, 10 data field, 11 drag
            // field, 12 recall, 13 appointment, 14 charges, 15 diagnosis, 16 claims, 17 interface,
            // 18 case management. Reordering or inserting here shifts every hard-coded index in
            // SetImage and FillTree.
            _ImageList.Images.Add(pClosedFolder);
            _ImageList.Images.Add(pEncounter);
            _ImageList.Images.Add(pEarth);
            _ImageList.Images.Add(pData);
            _ImageList.Images.Add(pInsurance);
            _ImageList.Images.Add(pPractice);
            _ImageList.Images.Add(pEmployer);
            _ImageList.Images.Add(pFinancial);
            _ImageList.Images.Add(pSystem);
            _ImageList.Images.Add(pFeeTicket);
            _ImageList.Images.Add(pDataField);
            _ImageList.Images.Add(pDragfield);
            _ImageList.Images.Add(pRecall);
            _ImageList.Images.Add(pAppt);
            _ImageList.Images.Add(pCharges);
            _ImageList.Images.Add(pDiag);
            _ImageList.Images.Add(pClaims);
            _ImageList.Images.Add(pInterface);
            _ImageList.Images.Add(pCaseMan);

            treeView.ImageList = _ImageList;
        }

        /// <summary>
        /// Drops the image references when the form starts closing.
        /// </summary>
        private void DataRepository_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            ClearVars();
        }

        /// <summary>
        /// Disposes the form, and with it the designer components, once it has closed.
        /// </summary>
        private void DataRepository_FormClosed(object eventSender, System.Windows.Forms.FormClosedEventArgs e)
        {
            Dispose();
        }

        /// <summary>
        /// Sets a group node's normal and selected image. Level 0 means the root, which gets index
        /// 3. For any other level only the group name matters. PrimaryNode is the child index under
        /// the root, and SecondaryNode is the child index under that group.
        /// </summary>
        private void SetImage(int iLevel, string sDescription, int PrimaryNode, int SecondaryNode)
        {
            if (iLevel == 0)
            {
                treeView.Nodes[0].ImageIndex = 3;
                treeView.Nodes[0].SelectedImageIndex = 3;
            }
            else
            {

                // Most names pick an image for the root-level group at PrimaryNode. The insurance
                // and Diagnosis names instead target the subgroup at PrimaryNode/SecondaryNode, so
                // FillTree must already have added that subgroup and advanced SecondaryNode. For
                // example, "Primary Insurance" with PrimaryNode 1 and SecondaryNode 3 sets
                // Nodes[0].Nodes[1].Nodes[3] to index 4.
                switch (sDescription)
                {
                    case "Patient Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 2;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 2;
                        break;
                    case "Primary Insurance":
                    case "Secondary Insurance":
                    case "Tertiary Insurance":
                        treeView.Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 4;
                        treeView.Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 4;
                        break;
                    case "Encounter Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 1;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 1;
                        break;
                    case "Encounter Primary":
                    case "Encounter Secondary":
                    case "Encounter Tertiary":
                        treeView.Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 4;
                        treeView.Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 4;
                        break;
                    case "Practice Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 5;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 5;
                        break;
                    case "Employer Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 6;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 6;
                        break;
                    case "Financial Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 7;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 7;
                        break;
                    case "System Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 8;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 8;
                        break;
                    case "Fee Ticket Options":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 9;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 9;
                        break;
                    case "Recall Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 12;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 12;
                        break;
                    case "Appointment Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 13;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 13;
                        break;
                    case "Charges":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 14;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 14;
                        break;
                    case "Diagnosis":
                        treeView.Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 15;
                        treeView.Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 15;
                        break;
                    case "Claim Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 16;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 16;
                        break;
                    case "Interface Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 17;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 17;
                        break;
                    case "Case Management Information":
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 18;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 18;
                        break;
                    // Any other name gives the group at PrimaryNode under the root the folder
                    // image, index 0.
                    default:
                        treeView.Nodes[0].Nodes[PrimaryNode].ImageIndex = 0;
                        treeView.Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 0;
                        break;
                }
            }
        }

        /// <summary>
        /// Loads every field row into a list first, then builds the tree from it. Group starts are
        /// found by comparing each row's GroupName with the previous row's, so the tree is only
        /// right if the ORDER BY keeps all rows of one group together.
        /// </summary>
        private void FillTree()
        {
            // Starting at null makes the first row always open a group, because the reader maps
            // null columns to "" and GroupName is never null.
            string sGroup = null;

            this.Cursor = Cursors.WaitCursor;

            // The query takes no parameters, so an empty array is passed to the reader.
            List<SmartParam> oParams = new List<SmartParam>();

            StringBuilder sql = new StringBuilder();
            // ISNULL makes a missing app_class_value read as '' and sort as '' rather than NULL;
            // the column alias comes back as ColumnToken.
            sql.Append("Select rf.field_number, rfg.group_name, rf.display_name, ISNULL(rf.app_class_value,'') as app_class_value, rpfg.group_name as group_parent, rf.column_alias as ColumnToken ");
            sql.Append("from repos_field rf, repos_field_group rfg, repos_parent_field_group rpfg ");
            sql.Append("WHERE rf.group_number = rfg.group_number AND rfg.parent_group_number = rpfg.group_number ");
            // Sorting by the group's display_order and then group_name keeps each group's rows
            // contiguous; within a group, fields sort by app class value and then display name.
            sql.Append("ORDER BY rfg.display_order, rfg.group_name, ISNULL(rf.app_class_value,''), rf.display_name");

            var rows = new List<DataRepositoryModel>();

            // The using block disposes the database client whether the read succeeds or throws.
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    using (SmartDataReader dataReader = new SmartDataReader(sql.ToString(), db, oParams.ToArray()))
                    {
                        while (dataReader.Read())
                        {
                            DataRepositoryModel row = new DataRepositoryModel();
                            // Each column is turned into a string, with SQL NULL becoming "".
                            row.FieldNumber = !dataReader["field_number"].IsNull ? dataReader["field_number"].GetValue().ToString() : "";
                            row.GroupName = !dataReader["group_name"].IsNull ? dataReader["group_name"].GetValue().ToString() : "";
                            row.DisplayName = !dataReader["display_name"].IsNull ? dataReader["display_name"].GetValue().ToString() : "";
                            row.AppClassValue = !dataReader["app_class_value"].IsNull ? dataReader["app_class_value"].GetValue().ToString() : "";
                            row.GroupParent = !dataReader["group_parent"].IsNull ? dataReader["group_parent"].GetValue().ToString() : "";
                            row.ColumnToken = !dataReader["ColumnToken"].IsNull ? dataReader["ColumnToken"].GetValue().ToString() : "";

                            rows.Add(row);
                        }
                    }
                }
                catch (Exception exp)
                {
                    // On a read failure the exception text is shown and the method goes on
                    // building the tree from the rows read so far, possibly none.
                    MessageBox.Show(exp.ToString());
                }
            }

            // Each counter holds the index of the last node added at its depth, with -1 meaning
            // none yet. iLevel tells whether the current group sits directly under the root (1) or
            // is a subgroup (2).
            int iLevel = 0;
            int iPrimaryNode = -1;
            int iSecondaryNode = -1;
            int iTertiaryNode = -1;

            treeView.BeginUpdate();

            // The root is always Nodes[0], and every later path starts from it.
            treeView.Nodes.Add("Data Fields");
            SetImage(iLevel, "Data Fields", iPrimaryNode, iSecondaryNode);

            for (int i = 0; i < rows.Count; i++)
            {
                if (rows[i].GroupName != sGroup)
                {
                    // The parent is compared with "root" case-insensitively through ToLower.
                    if (rows[i].GroupParent.ToLower() == "root")
                    {
                        treeView.Nodes[0].Nodes.Add(rows[i].GroupName);
                        iLevel = 1;

                        // A new root-level group restarts the child and grandchild counts.
                        iPrimaryNode = iPrimaryNode + 1;
                        iSecondaryNode = -1;
                        iTertiaryNode = -1;
                        SetImage(iLevel, rows[i].GroupName, iPrimaryNode, iSecondaryNode);
                    }
                    else
                    {
                        // A non-root group is added under the latest root-level group. The first
                        // group in the sorted rows must therefore be a root group; otherwise
                        // iPrimaryNode is still -1 here.
                        treeView.Nodes[0].Nodes[iPrimaryNode].Nodes.Add(rows[i].GroupName);
                        iLevel = 2;

                        iSecondaryNode = iSecondaryNode + 1;
                        iTertiaryNode = -1;
                        SetImage(iLevel, rows[i].GroupName, iPrimaryNode, iSecondaryNode);
                    }
                }

                // iSecondaryNode counts every child of the current root group, both fields and
                // subgroups. For example, root group A with fields f1 and f2 reaches 1; a
                // following subgroup B becomes child 2, and B's fields go under Nodes[2].
                if (iLevel == 1)
                {
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes.Add(rows[i].DisplayName);

                    iSecondaryNode++;

                    // Field nodes use the data-field image, index 10, and carry their row in Tag
                    // so that whatever receives the dragged node can read the field's data.
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].ImageIndex = 10;
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].SelectedImageIndex = 10;
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].Tag = rows[i];
                }
                else
                {
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].Nodes.Add(rows[i].DisplayName);

                    iTertiaryNode++;

                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].Nodes[iTertiaryNode].ImageIndex = 10;
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].Nodes[iTertiaryNode].SelectedImageIndex = 10;
                    treeView.Nodes[0].Nodes[iPrimaryNode].Nodes[iSecondaryNode].Nodes[iTertiaryNode].Tag = rows[i];
                }

                // This is compared with the next row's group to detect where a new group starts.
                sGroup = rows[i].GroupName;
            }

            // The updates batched since BeginUpdate are shown now, and only the root is expanded,
            // leaving groups collapsed.
            treeView.EndUpdate();
            treeView.Nodes[0].Expand();
            this.Cursor = Cursors.Default;
        }

        private void treeView_ItemDrag(object sender, ItemDragEventArgs e)
        {
            // The dragged TreeNode itself is the drag data, offered as a move.
            this.DoDragDrop(e.Item, DragDropEffects.Move);
        }

        private void treeView_DragEnter(object sender, DragEventArgs e)
        {
            // Any drag entering the tree is shown as a move, whatever its data format.
            e.Effect = DragDropEffects.Move;
        }
    }

    /// <summary>
    /// One row of the field query. FillTree fills only the first six properties; the header
    /// properties keep their defaults (null strings and 0) unless code elsewhere sets them.
    /// </summary>
    [Serializable]
    public class DataRepositoryModel
    {
        public string FieldNumber { get; set; }
        public string GroupName { get; set; }
        public string DisplayName { get; set; }
        public string AppClassValue { get; set; }
        public string GroupParent { get; set; }
        public string ColumnToken { get; set; }
        public string HeaderDefaultValue { get; set; }
        public string HeaderFieldTag { get; set; }
        public int HeaderDefaultOrder { get; set; }
    }
}
