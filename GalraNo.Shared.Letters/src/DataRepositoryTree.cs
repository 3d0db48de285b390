/*
 * Shows the data fields a letter can use as a draggable tree, read from the repository field
 * tables. Load must run before the tree is used. It first fills an image list whose insertion
 * order fixes the image indexes. FillTree then optionally narrows the groups to those flagged for
 * a letter type, reads the field rows and builds up to three levels of nodes under a single "Data
 * Fields" root. SetImage is called as each node is added and finds it by the same position
 * counters FillTree keeps, so the two must stay in step.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Collections.Generic;
using System.Text;

using GalraNo.Data;
using static GalraNo.Shared.Letters.Helper;
using GalraNo.Core;
using GalraNo.Epm.Components.Images;

namespace GalraNo.Shared.Letters
{
    public class DataRepositoryTree : TreeView
    {
        #region Variable Declaration

        /// <summary>
        /// Assigned to the control's ImageList at the end of InitializeControls; each image's
        /// position in it is the index SetImage uses, from 0 for the closed folder to 20 for the
        /// budget image.
        /// </summary>
        private ImageList _ImageList = new ImageList();

        /// <summary>
        /// Each node image starts as a 1×1 bitmap and is passed by ref to SetupImage in
        /// InitializeControls, except pAppt and pAccount, which are replaced by GetImage results.
        /// </summary>
        Image pClosedFolder = new Bitmap(1, 1);
        Image pEncounter = new Bitmap(1, 1);
        Image pEarth = new Bitmap(1, 1);
        Image pData = new Bitmap(1, 1);
        Image pInsurance = new Bitmap(1, 1);
        Image pPractice = new Bitmap(1, 1);
        Image pEmployer = new Bitmap(1, 1);
        Image pSystem = new Bitmap(1, 1);
        Image pFeeTicket = new Bitmap(1, 1);
        Image pFinancial = new Bitmap(1, 1);
        Image pDataField = new Bitmap(1, 1);
        Image pRecall = new Bitmap(1, 1);
        Image pAppt = new Bitmap(1, 1);
        Image pCharges = new Bitmap(1, 1);
        Image pDiag = new Bitmap(1, 1);
        Image pClaims = new Bitmap(1, 1);
        Image pInterface = new Bitmap(1, 1);
        Image pCaseMan = new Bitmap(1, 1);
        Image pAccount = new Bitmap(1, 1);
        Image pBudget = new Bitmap(1, 1);
        #endregion

        #region Constructor
        /// <summary>
        /// Turns the background white and wires the drag handlers; no data is loaded until Load
        /// runs.
        /// </summary>
        public DataRepositoryTree()
        {
            BackColor = Color.White;
            ItemDrag += new ItemDragEventHandler(DataRepositoryTree_ItemDrag);
            DragEnter += new DragEventHandler(DataRepositoryTree_DragEnter);
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// An empty strLetterType, the default, loads every field; any other value is used as a
        /// column name in the letter default fields table to limit which groups appear.
        /// </summary>
        public void Load(string strLetterType = "")
        {
            InitializeControls();
            FillTree(strLetterType);
        }

        #endregion


        #region Private Functions

        /// <summary>
        /// Fills _ImageList in a fixed order that SetImage depends on: closed folder 0, encounter
        /// 1, world 2, list data 3, insurance 4, practice 5, employer 6, money 7, system 8, fee
        /// ticket 9, batch 10, drag field 11, recycle 12, appointment 13, procedure 14, diagnosis
        /// 15, claim 16, interface 17, case management 18, account 19, budget 20. Adding, removing
        /// or reordering an Add call shifts every later index.
        /// </summary>
        private void InitializeControls()
        {
            // Local image for the drag field, added at index 11.
            Image image = new Bitmap(1, 1);
            MITAREXImages.SetupImage(ref pClosedFolder, "ICSREDFOLDER");
            MITAREXImages.SetupImage(ref pEncounter, "ENCOUNTERTINY");
            MITAREXImages.SetupImage(ref pEarth, "WORLD");
            MITAREXImages.SetupImage(ref pData, "LISTDATA");
            MITAREXImages.SetupImage(ref pInsurance, "BCBS");
            MITAREXImages.SetupImage(ref pPractice, "LISTPRACTICE");
            MITAREXImages.SetupImage(ref pEmployer, "LISTEMPLOYER");
            MITAREXImages.SetupImage(ref pFinancial, "LISTMONEY");
            MITAREXImages.SetupImage(ref pSystem, "LISTSYSTEM");
            MITAREXImages.SetupImage(ref pFeeTicket, "LISTFEETICKET");
            MITAREXImages.SetupImage(ref pDataField, "ICSBATCH");
            MITAREXImages.SetupImage(ref image, "LABEL_DRAGFIELD");
            MITAREXImages.SetupImage(ref pRecall, "RECYCLE");
            MITAREXImages.SetupImage(ref pCharges, "PROC");
            MITAREXImages.SetupImage(ref pDiag, "DIAG");
            MITAREXImages.SetupImage(ref pClaims, "CLAIM");
            MITAREXImages.SetupImage(ref pInterface, "LISTINTERFACEINFO");
            MITAREXImages.SetupImage(ref pCaseMan, "CASEMANTINY");
            MITAREXImages.SetupImage(ref pBudget, "LISTBUDGET");
            // Appointment and account images come from GetImage rather than SetupImage; they land
            // at indexes 13 and 19.
            pAppt = MITAREXImages.GetImage("MAIN", "", "APPTBOOK ENABLED");
            pAccount = MITAREXImages.GetImage("MAIN", "", "ACCOUNT ENABLED");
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
            _ImageList.Images.Add(image);
            _ImageList.Images.Add(pRecall);
            _ImageList.Images.Add(pAppt);
            _ImageList.Images.Add(pCharges);
            _ImageList.Images.Add(pDiag);
            _ImageList.Images.Add(pClaims);
            _ImageList.Images.Add(pInterface);
            _ImageList.Images.Add(pCaseMan);
            _ImageList.Images.Add(pAccount);
            _ImageList.Images.Add(pBudget);
            ImageList = _ImageList;
        }

        /// <summary>
        /// Sets the normal and selected image of the node just added, found by position:
        /// PrimaryNode is its index under the root, SecondaryNode under that primary, TertiaryNode
        /// under that secondary. Level 0 means the root itself; otherwise a group name picks the
        /// image, and "LeafNode" marks a field whose depth comes from iLevel. The indexes must
        /// point at existing nodes or the indexer throws.
        /// </summary>
        private void SetImage(int iLevel, string sDescription, int PrimaryNode, int SecondaryNode, int TertiaryNode = -1)
        {
            switch (iLevel)
            {
                case 0:
                    Nodes[0].ImageIndex = 3;
                    Nodes[0].SelectedImageIndex = 3;
                    break;
                default:
                    // Names here are compared with the truncated group names built in FillTree.
                    // Insurance, encounter coverage, diagnosis and budget names set the image on
                    // the node at SecondaryNode, so they only fit groups added at level 2; the
                    // other listed names set it on the primary node.
                    switch (sDescription)
                    {
                        case "Patient Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 2;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 2;
                            break;
                        case "Primary Insurance":
                        case "Secondary Insurance":
                        case "Tertiary Insurance":
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 4;
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 4;
                            break;
                        case "Encounter Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 1;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 1;
                            break;
                        case "Encounter Primary":
                        case "Encounter Secondary":
                        case "Encounter Tertiary":
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 4;
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 4;
                            break;
                        case "Practice Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 5;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 5;
                            break;
                        case "Employer Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 6;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 6;
                            break;
                        case "Financial Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 7;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 7;
                            break;
                        case "System Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 8;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 8;
                            break;
                        case "Fee Ticket Options":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 9;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 9;
                            break;
                        case "Recall Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 12;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 12;
                            break;
                        case "Appointment Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 13;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 13;
                            break;
                        case "Charges":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 14;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 14;
                            break;
                        case "Diagnosis":
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 15;
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 15;
                            break;
                        case "Claim Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 16;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 16;
                            break;
                        case "Interface Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 17;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 17;
                            break;
                        case "Case Management Information":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 18;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 18;
                            break;
                        case "Account Information (only when printing from Account)":
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 19;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 19;
                            break;
                        case "Budget First":
                        case "Budget Normal":
                        case "Budget Final":
                        case "Budget Delinquent":
                        case "Budget Pre-List":
                        case "Budget Missed Payment":
                        case "Budget Underpayment":
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 20;
                            Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 20;
                            break;
                        // A field at level 1 sits directly under its primary group, so it is the
                        // secondary node; at level 2 it sits under a sub-group and is the tertiary
                        // node. Both get the batch image, index 10.
                        case "LeafNode":
                            switch (iLevel)
                            {
                                case 1:
                                    Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].ImageIndex = 10;
                                    Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].SelectedImageIndex = 10;
                                    break;
                                default:
                                    Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].Nodes[TertiaryNode].ImageIndex = 10;
                                    Nodes[0].Nodes[PrimaryNode].Nodes[SecondaryNode].Nodes[TertiaryNode].SelectedImageIndex = 10;
                                    break;
                            }
                            break;
                        // Any name not listed gets the closed-folder image, index 0, on the node
                        // at PrimaryNode, also when the call is for a level-2 group.
                        default:
                            Nodes[0].Nodes[PrimaryNode].ImageIndex = 0;
                            Nodes[0].Nodes[PrimaryNode].SelectedImageIndex = 0;
                            break;
                    }
                    break;
            }
        }


        //// POPULATE THE TREE VIEW FROM THE TABLES REPOS_FIELD, REPOS_FIELD_GROUP, & REPOS_PARENT_FIELD_GROUP
        //// THE VALUES IN THOSE TABLES ARE USED TO GENERATE A PROPER SELECT STATEMENT THAT WILL
        //// LEAVE A POPULATED RDR WHICH WE CAN LOOP THROUGH TO POPULATE THE TREEVIEW
        //// THE USE OF ROOT NODE, PARENT NODE, AND CHILD NODING SUFFICIENTLY ALLOWS US TO CREATE THE INITIAL TREE WE NEED
        //// TO BE ABLE TO DISTINGUISH DIVERGENT ENTRIES PRIMARILY BASED ON EACH ENTRIES LEVEL

        private void FillTree(string strLetterType)
        {
            // Name of the group the previous row belonged to; a change in it starts a new group
            // node.
            string strCurrentNode = null;

            // USE A WAIT CURSOR
            Cursor = Cursors.WaitCursor;

            System.Collections.Generic.List<SmartParam> smrtParams = new System.Collections.Generic.List<SmartParam>();
            System.Text.StringBuilder sbSmartQry = new System.Text.StringBuilder();

            string groupValues = string.Empty;

            // With a letter type, the groups flagged 'Y' in that type's column are collected
            // first. The type goes into the SQL as a bracketed column name, with each ']' doubled
            // so it stays one identifier.
            if (strLetterType != String.Empty)
            {
                sbSmartQry.Append("Select group_number from repos_letter_default_fields where [" + strLetterType.Replace("]", "]]") + "]= 'Y'");

                DatabaseClient db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
                try
                {
                    using (SmartDataReader rdrFill = new SmartDataReader(sbSmartQry.ToString(), db, smrtParams.ToArray()))
                    {
                        System.Text.StringBuilder sbGroup = new System.Text.StringBuilder();
                        // Each group number is followed by a comma and trailing commas are trimmed
                        // afterwards, so rows 3 and 7 give "3,7".
                        while (rdrFill.Read())
                        {
                            sbGroup.Append(((rdrFill["Group_Number"].IsNull == false) ? rdrFill["Group_Number"].GetValue().ToString() : string.Empty));
                            sbGroup.Append(",");
                        }
                        groupValues = sbGroup.ToString().TrimEnd(",".ToCharArray());
                    }
                }
                catch (Exception Ex)
                {
                    // On failure the error is shown and groupValues stays empty, so the main query
                    // below runs without a group filter.
                    MISC.MMErrorMsg(Ex, "", "");
                }
                finally
                {
                    db.Dispose();
                    db = null;
                    // The builder and parameter list are cleared because the main query is
                    // appended to the same builder.
                    smrtParams.Clear();
                    sbSmartQry.Clear();
                }
            }

            // BUILD SQL STATEMENT THEN LOOK FOR ENTRIES INTO THE REPOS_FIELD TABLE
            sbSmartQry.Append("Select rf.field_number, rfg.group_name, rf.display_name, ISNULL(rf.app_class_value,'') as app_class_value, rpfg.group_name as group_parent, rf.column_alias as ColumnToken, rf.header_default_value as HeaderDefaultValue, rf.header_field_tag as HeaderFieldTag ");
            sbSmartQry.Append("from repos_field rf, repos_field_group rfg, repos_parent_field_group rpfg ");
            sbSmartQry.Append("WHERE rf.group_number = rfg.group_number AND rfg.parent_group_number = rpfg.group_number ");

            // If no group is flagged for the letter type, the filter is left off and all fields
            // are listed.
            if (strLetterType != String.Empty && groupValues != string.Empty)
            {
                sbSmartQry.Append("AND rf.group_number in (" + groupValues + ") ");
            }

            // Sorting by display order and then group name keeps each group's rows together, which
            // the loop below needs because it starts a new group node whenever the group name
            // differs from the row before.
            sbSmartQry.Append("ORDER BY rfg.display_order, rfg.group_name, ISNULL(rf.app_class_value,''), rf.display_name");

            // CREATE THE LIST ADD HYDRATED VALUES FROM THE SELECT STATEMENT ABOVE

            List<DataRepositoryModel> DRList = new List<DataRepositoryModel>();
            string groupName = string.Empty;
            DatabaseClient dbTable = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            try
            {
                using (SmartDataReader rdrTable = new SmartDataReader(sbSmartQry.ToString(), dbTable, smrtParams.ToArray()))
                {
                    while (rdrTable.Read())
                    {
                        DataRepositoryModel DR = new DataRepositoryModel();
                        //set groupName
                        // FORMAT THE STRING IF OUR DATA CONTAINS AN ELEMENT IN PARENTHESIS AND EXCLUDE IT

                        groupName = string.Empty;
                        // Text from the first '(' onward is dropped and the rest trimmed, so
                        // "Budget First (Letters)" becomes "Budget First", the form SetImage
                        // compares. Groups that differ only after the '(' then share one name, and
                        // if adjacent in the sort they fall into a single node.
                        if ((!(rdrTable["group_name"].IsNull)))
                        {
                            groupName = rdrTable["group_name"].GetValue().ToString();
                            if (groupName.IndexOf('(') != -1)
                            {
                                groupName = groupName.Remove(groupName.IndexOf('(')).Trim();
                            }
                        }
                        // Null columns are stored as empty strings.
                        DR.FieldNumber =(!(rdrTable["field_number"].IsNull)) ? rdrTable["field_number"].GetValue().ToString() : "";
                        DR.GroupName = groupName;
                        DR.DisplayName = (!(rdrTable["display_name"].IsNull)) ? rdrTable["display_name"].GetValue().ToString() : "";
                        DR.AppClassValue = (!(rdrTable["app_class_value"].IsNull))? rdrTable["app_class_value"].GetValue().ToString(): "";
                        
                        DR.GroupParent = (!(rdrTable["group_parent"].IsNull)) ? rdrTable["group_parent"].GetValue().ToString() : "";
                        // The column token is lower-cased with spaces removed, so "Patient Name"
                        // becomes "patientname".
                        DR.ColumnToken = (!(rdrTable["ColumnToken"].IsNull)) ? rdrTable["ColumnToken"].GetValue().ToString().ToLower().Replace(" ", "") : "";
                        DR.HeaderDefaultValue = (!(rdrTable["HeaderDefaultValue"].IsNull)) ? rdrTable["HeaderDefaultValue"].GetValue().ToString() : "";
                        DR.HeaderFieldTag = (!(rdrTable["HeaderFieldTag"].IsNull)) ? rdrTable["HeaderFieldTag"].GetValue().ToString() : "";

                        DRList.Add(DR);
                    }
                }
            }
            catch (Exception Ex)
            {
                MISC.MMErrorMsg(Ex, "", "");
            }
            finally
            {
                // The client is disposed even on error; rows read before a failure stay in DRList
                // and are still shown.
                dbTable.Dispose();
                dbTable = null;
            }

            // POPULATE THE TREE
            int level = 0;
            // Positions of the current primary group, secondary node and tertiary node; -1 means
            // none has been added yet at that depth.
            int intPrimary = -1;
            int intSecondary = -1;
            int intTertiary = -1;

            // BeginUpdate suspends repainting while the tree is rebuilt; Nodes.Clear drops any
            // tree from an earlier Load.
            BeginUpdate();
            Nodes.Clear();
            // MAKE A "ROOT" NODE
            Nodes.Add("Data Fields");

            SetImage(level, "Data Fields", intPrimary, intSecondary);

            // For rows A/root/Name, A/root/DOB, B/A/Carrier: A becomes primary 0, Name and DOB
            // secondary 0 and 1, B secondary 2 at level 2, and Carrier tertiary 0 under B.
            for (int i = 0; i < DRList.Count; i++)
            {
                if (DRList[i].GroupName != strCurrentNode)
                {
                    // A parent named "root", in any letter case, makes a top-level group. Any
                    // other parent name makes a sub-group of the most recently added top-level
                    // group, whatever parent the row names, so sub-group rows must sort after
                    // their top-level group; a sub-group before any top-level group hits
                    // intPrimary -1 and throws.
                    switch (DRList[i].GroupParent.ToLower())
                    {
                        case "root":
                            Nodes[0].Nodes.Add(DRList[i].GroupName);
                            level = 1;
                            intPrimary++;
                            // Counters below a new primary reset so its children start at index 0.
                            intSecondary = -1;
                            intTertiary = -1;
                            SetImage(level, DRList[i].GroupName, intPrimary, intSecondary);
                            break;
                        default:
                            Nodes[0].Nodes[intPrimary].Nodes.Add(DRList[i].GroupName);
                            level = 2;
                            // Sub-groups and the fields of a top-level group share the secondary
                            // counter, as both are children of the primary node.
                            intSecondary++;
                            intTertiary = -1;
                            SetImage(level, DRList[i].GroupName, intPrimary, intSecondary);
                            break;
                    }
                }
                // level carries over from the group started last, so each field goes under that
                // group.
                switch (level)
                {
                    case 1:
                        Nodes[0].Nodes[intPrimary].Nodes.Add(DRList[i].DisplayName);
                        intSecondary++;
                        // The Tag keeps the whole row, so a dragged node carries its field's data.
                        Nodes[0].Nodes[intPrimary].Nodes[intSecondary].Tag = DRList[i];
                        SetImage(level, "LeafNode", intPrimary, intSecondary);
                        break;
                    default:
                        Nodes[0].Nodes[intPrimary].Nodes[intSecondary].Nodes.Add(DRList[i].DisplayName);
                        intTertiary++;
                        Nodes[0].Nodes[intPrimary].Nodes[intSecondary].Nodes[intTertiary].Tag = DRList[i];
                        SetImage(level, "LeafNode", intPrimary, intSecondary, intTertiary);
                        break;
                }
                strCurrentNode = DRList[i].GroupName;
            }
            EndUpdate();

            // EXPAND THE ROOT OF THE TREE
            Nodes[0].Expand();
            // Restores the cursor that was set to waiting at the start of FillTree.
            Cursor = Cursors.Default;

        }

        #endregion

        #region Drag and Drop

        /// <summary>
        /// Starts a move with the dragged TreeNode as the data; a drop target reaches the field
        /// through the node's Tag.
        /// </summary>
        private void DataRepositoryTree_ItemDrag(object sender, ItemDragEventArgs e)
        {
            DoDragDrop(e.Item, DragDropEffects.Move);
        }

        /// <summary>
        /// Shows a move effect for any data dragged over the tree, without checking its type.
        /// </summary>
        private void DataRepositoryTree_DragEnter(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }
        #endregion

    }
}
