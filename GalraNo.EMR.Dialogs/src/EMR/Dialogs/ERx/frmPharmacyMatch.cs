/*
 * Builds a dialog that pairs pharmacies from the erx_pharmacy_mstr directory (source side) with
 * local pharmacy_mstr records (target side) and saves the pairing. The constructor loads both
 * tables into msdtSource and msdtTarget. LoadMatches then pairs rows by NCPDP id or fax, and
 * LoadMisMatches lists the local pharmacies left over, filling four trees whose fixed root nodes
 * are kept in fields. Each pair shares a GUID MapID on its source and target PharmacyNode, which
 * the selection handlers, MapPharmacy, UnMapPharmacy and UpdateMatchedPharmacies use to find a
 * node's partner. Tree changes run between BeginUpdate and EndUpdate so the mbUpdatingNodes flag
 * mutes the AfterSelect handlers, and OK writes the pairs to msdtTarget and can insert the
 * remaining directory pharmacies.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.EMR.Dialogs.ERx
{
    public partial class frmPharmacyMatch : Form
    {
        private const string SP_GET_SURESCRIPT_PHARMACIES = "SELECT ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, service_level, store_number, surescripts_partner_account, surescripts_enroll_date, surescripts_unenroll_date, pharmacy_model FROM erx_pharmacy_mstr WHERE @Now1 >= surescripts_enroll_date AND @Now2 <= surescripts_unenroll_date ORDER BY name";

        /// <summary>
        /// Local query: every pharmacy_mstr row not flagged deleted. pharmacy_id is included
        /// because CreatePharmacyNode copies it only when the column exists and the update methods
        /// look rows up by it; active_erx_ind and rx_by_fax_ind are included so those methods can
        /// set them.
        /// </summary>
        private const string SP_GET_LOCAL_PHARMACIES = "SELECT pharmacy_id, ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, fax_extras, service_level, store_number, surescripts_partner_account, surescripts_enroll_date, surescripts_unenroll_date, active_erx_ind, rx_by_fax_ind, pharmacy_model FROM pharmacy_mstr WHERE delete_ind = 'N' ORDER BY name";

        /// <summary>
        /// Copies every currently enrolled directory row whose ncpdp_id is not yet in
        /// pharmacy_mstr, giving each a newid() key and 'Y' in both indicator columns. It splits
        /// fax so characters 1-10 go to fax and 11-20 to fax_extras: 12345678901234 becomes
        /// 1234567890 and 1234. The filter ignores the trees, so it depends on matched rows already
        /// carrying their ncpdp_id.
        /// </summary>
        private const string SP_INSERT_NEW_PHARMACIES = "INSERT INTO pharmacy_mstr (pharmacy_id, ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, fax, fax_extras, service_level, store_number, surescripts_partner_account, surescripts_enroll_date, surescripts_unenroll_date, created_by, modified_by, active_erx_ind, rx_by_fax_ind, pharmacy_model) SELECT newid(), ncpdp_id, name, address_line_1, address_line_2, city, state, zip, phone, SUBSTRING(fax, 1, 10), SUBSTRING(fax, 11, 10), service_level, store_number, surescripts_partner_account, surescripts_enroll_date, surescripts_unenroll_date, @CreatedBy, @ModifiedBy, 'Y','Y', pharmacy_model FROM erx_pharmacy_mstr WHERE @Now1 >= surescripts_enroll_date AND @Now2 <= surescripts_unenroll_date AND ncpdp_id NOT IN (SELECT ncpdp_id FROM pharmacy_mstr WHERE ncpdp_id IS NOT NULL)";

        /// <summary>
        /// Roots of the four trees, created once in CreateRootNodes. Pharmacy nodes are only ever
        /// added directly under these, which is why the handlers treat a node with no Parent as a
        /// root and skip it.
        /// </summary>
        private TreeNode mcUnmappedSourceRoot = null;
        private TreeNode mcUnmappedTargetRoot = null;
        private TreeNode mcMappedSourceRoot = null;
        private TreeNode mcMappedTargetRoot = null;
        /// <summary>
        /// Rows of pharmacy_mstr (target side). UpdateMatchedPharmacies and
        /// UpdateUnmatchedPharmacies change rows found in it and call its Update. It stays null if
        /// LoadPharmacyMstr fails.
        /// </summary>
        private SmartDataTable msdtTarget = null;
        /// <summary>
        /// Currently enrolled directory rows (source side), only read in this form; null if
        /// LoadSureScriptsPharmacyMstr fails.
        /// </summary>
        private SmartDataTable msdtSource = null;
        /// <summary>
        /// True between BeginUpdate and EndUpdate. The AfterSelect handlers return at once while it
        /// is set, so selections changed by code during a rebuild do not re-pair nodes or rewrite
        /// the labels.
        /// </summary>
        private bool mbUpdatingNodes;
        /// <summary>
        /// Written to created_by and modified_by by AddNewPharmacies.
        /// </summary>
        private string msUserID = null;

        #region Constructor
        /// <summary>
        /// Order matters: the controls must exist before CreateRootNodes adds the roots, and the
        /// roots must exist before DoStuff fills them. All loading happens here, so the trees are
        /// full before the form can be shown.
        /// </summary>
        public frmPharmacyMatch(string UserID)
        {
            InitializeComponent();
            CreateRootNodes();
            mbUpdatingNodes = false;
            msUserID = UserID;
            DoStuff();
        }
        #endregion

        #region Private methods
        private void CreateRootNodes()
        {
            try
            {
                // Roots use images 1 and 2 of ilTreeView, while pharmacy nodes get each tree's
                // default image 0. Each tree needs its own root object, since a TreeNode can
                // belong to only one tree at a time.
                mcUnmappedSourceRoot = new TreeNode("Retail Pharmacy", 1, 1);
                mcUnmappedTargetRoot = new TreeNode("Pharmacy Master", 2, 2);
                mcMappedSourceRoot = new TreeNode("Retail Pharmacy", 1, 1);
                mcMappedTargetRoot = new TreeNode("Pharmacy Master", 2, 2);
                tvMappedSource.Nodes.Add(mcMappedSourceRoot);
                tvUnmappedSource.Nodes.Add(mcUnmappedSourceRoot);
                tvMappedTarget.Nodes.Add(mcMappedTargetRoot);
                tvUnmappedTarget.Nodes.Add(mcUnmappedTargetRoot);
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "CreateRootNodes()", MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Every method here with a try block reports its failure through this box and then carries
        /// on with whatever state it had reached, instead of rethrowing.
        /// </summary>
        private void ShowMessageBox(string Message, string Title, MessageBoxIcon MsgIcon)
        {
            MessageBox.Show(Message, Title, MessageBoxButtons.OK, MsgIcon);
        }

        private void LoadPharmacyMstr()
        {
            SmartParam[] lcParams = null;
            using (DatabaseClient lcClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    lcParams = new SmartParam[] { new SmartParam("@Now1", DateTime.Now), new SmartParam("@Now2", DateTime.Now) };
                    // On failure msdtTarget stays null; the later loaders then fail when they read
                    // its rows and report that error too.
                    msdtTarget = new SmartDataTable(SP_GET_LOCAL_PHARMACIES, lcClient, lcParams);
                }
                catch (Exception ex)
                {
                    ShowMessageBox(ex.Message, "LoadPharmacyMstr()", MessageBoxIcon.Error);
                }
            }
        }

        private void LoadSureScriptsPharmacyMstr()
        {
            SmartParam[] lcParams = null;
            using (DatabaseClient lcClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    // The same moment is bound twice because the directory query names two
                    // parameters, @Now1 for the enroll bound and @Now2 for the unenroll bound.
                    lcParams = new SmartParam[] { new SmartParam("@Now1", DateTime.Now), new SmartParam("@Now2", DateTime.Now) };
                    msdtSource = new SmartDataTable(SP_GET_SURESCRIPT_PHARMACIES, lcClient, lcParams);
                }
                catch (Exception ex)
                {
                    ShowMessageBox(ex.Message, "LoadSureScriptsPharmacyMstr()", MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Both tables must load before matching. LoadMatches must run before LoadMisMatches
        /// because it clears all four roots, including the unmapped target root that LoadMisMatches
        /// fills.
        /// </summary>
        private void DoStuff()
        {
            LoadSureScriptsPharmacyMstr();
            LoadPharmacyMstr();
            LoadMatches();            
            LoadMisMatches();
        }

        /// <summary>
        /// Adds local pharmacies to the unmapped target tree according to how they compare with
        /// directory rows. The unmatched branches of the inner loop run only at the last directory row.
        /// </summary>
        private void LoadMisMatches()
        {
            try
            {
                BeginUpdate();

                // Each local row is tested against the directory rows in order, and any break ends
                // that row's scan. If msdtSource has no rows, the inner loop never runs and no
                // local pharmacy is listed.
                foreach (DataRow lcROW in msdtTarget.DataTable.Rows)
                {
                    foreach (DataRow lcROW1 in msdtSource.DataTable.Rows)
                    {
                        // Match SureScripts
                        if (string.Compare(lcROW1["ncpdp_id"].ToString(), lcROW["ncpdp_id"].ToString(), true) == 0)
                        {
                            // Same NCPDP id, ignoring case: the local row counts as matched and is
                            // not listed as unmapped. An empty id, as a NULL column gives, equals
                            // another empty id here.
                            break;
                        }
                        //Match fax
                        else if((string.Compare(lcROW1["fax"].ToString(), lcROW["fax"].ToString(), true) == 0) && (lcROW1["fax"].ToString() != string.Empty || lcROW["fax"].ToString() != string.Empty))
                        {
                            // The second condition only rejects the case where both faxes are
                            // empty. Unlike LoadMatches, the directory fax is compared whole
                            // rather than cut to ten characters, so a longer directory fax matches
                            // here only if the local value is identical.
                            break;
                        }
                        else if (lcROW1 != msdtSource.DataTable.Rows[msdtSource.DataTable.Rows.Count - 1])
                        {
                            // Not yet the last directory row, so keep looking. The test compares
                            // row references, so the branches below run only once the final row
                            // has also failed to match.
                            continue;
                        }
                        //This is UnMatched...Is SureScripts also?
                        else if(lcROW["ncpdp_id"].ToString() != string.Empty)
                        {
                            
                            // A local row with an NCPDP id but no matching directory row is listed
                            // only when its own stored window is not current; its e-Rx fields are
                            // then cleared before it is added. If the window is still current, the
                            // row goes into neither tree. Empty dates make InvalidEnrollemt show
                            // an error and return false, so such rows are skipped too.
                            if (InvalidEnrollemt(lcROW["surescripts_enroll_date"].ToString(), lcROW["surescripts_unenroll_date"].ToString()))
                            {
                                UpdateUnmatchedPharmacies(lcROW["pharmacy_id"].ToString());
                                mcUnmappedTargetRoot.Nodes.Add(CreatePharmacyNode(lcROW, string.Empty));
                                break;
                            }
                            else
                                break;
                        }
                        // UnMatched Local
                        else
                        {
                            // No NCPDP id and no fax match: a plain local pharmacy, listed with an
                            // empty MapID.
                            mcUnmappedTargetRoot.Nodes.Add(CreatePharmacyNode(lcROW, string.Empty));
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "LoadMisMatches()", MessageBoxIcon.Error);
            }
            finally
            {
                // Runs even after an error, so the tree is sorted and EndUpdate clears
                // mbUpdatingNodes.
                tvUnmappedTarget.Sort();                
                EndUpdate();
            }
        }

        /// <summary>
        /// Returns true when the enroll date is later than now or the unenroll date is earlier
        /// than now. A date that cannot be parsed shows an error and returns false.
        /// </summary>
        private bool InvalidEnrollemt(string EnrollDate, string UnenrollDate)
        {
            bool InvalidEnrollemt = false;
            try
            {
                // Parses with the current culture; an empty string, as a NULL column gives, throws
                // and lands in the catch. Example: enrolled two days ago and unenrolling in a year
                // gives false; an unenroll date of yesterday gives true.
                DateTime dtEnrollDate = DateTime.Parse(EnrollDate);
                DateTime dtUnenrollDate = DateTime.Parse(UnenrollDate);
                
                // if the enrollment dates are invalid then do not add them
                if ((DateTime.Compare(dtEnrollDate, DateTime.Now) > 0) || (DateTime.Compare(dtUnenrollDate, DateTime.Now) < 0))
                    InvalidEnrollemt = true;
                else
                    InvalidEnrollemt = false;

            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "InValidEnrollemt()", MessageBoxIcon.Error);
            }
            return InvalidEnrollemt;
        }

        /// <summary>
        /// Pairs each directory row with the first local row that has the same NCPDP id, or whose
        /// fax equals the first ten characters of the directory fax. Both rows go under the mapped
        /// roots with a new GUID MapID, and unpaired directory rows go to the unmapped source root.
        /// Matched local rows stay in the search, so one local row can be paired with several
        /// directory rows.
        /// </summary>
        private void LoadMatches()
        {
            bool Matched = false;
            DataRow lcMatchingRow = null;
			try
			{
                BeginUpdate();
                // Clearing all four roots lets this method be rerun; LoadMisMatches refills the
                // unmapped target root afterwards.
                mcUnmappedSourceRoot.Nodes.Clear();
                mcUnmappedTargetRoot.Nodes.Clear();
                mcMappedSourceRoot.Nodes.Clear();
                mcMappedTargetRoot.Nodes.Clear();

                foreach (DataRow lcROW in msdtSource.DataTable.Rows)
                {
                    foreach (DataRow lcROW1 in msdtTarget.DataTable.Rows)
                    {
                        // Set before the tests so that, after a break, it holds the matched local
                        // row.
                        lcMatchingRow = lcROW1;
                        if (string.Compare(lcROW["ncpdp_id"].ToString(), lcROW1["ncpdp_id"].ToString(), true) == 0)
                        {
                            Matched = true;
                            break;
                        }
                        else if (string.Compare(Substring(lcROW["fax"].ToString(), 0, 10), lcROW1["fax"].ToString(), true) == 0)
                        {
                            // Equal faxes count only if they are not both empty. Example:
                            // directory fax 123456789012 is cut to 1234567890 and matches a local
                            // fax of 1234567890. When both are empty there is no break, and the
                            // scan moves on with Matched unchanged.
                            if (lcROW["fax"].ToString() != string.Empty || lcROW1["fax"].ToString() != string.Empty)
                            {
                                Matched = true;
                                break;
                            }
                        }
                        else
                            Matched = false;
                    }
                    // Matched is true only after a break, so lcMatchingRow is then the partner
                    // row; a failed compare on the last row leaves it false.
                    if (Matched)
                    {
                        // One GUID shared by both nodes is what the later handlers use to find a
                        // node's partner in the other mapped tree.
                        string MapId = Guid.NewGuid().ToString();
                        mcMappedTargetRoot.Nodes.Add(CreatePharmacyNode(lcMatchingRow, MapId));
                        mcMappedSourceRoot.Nodes.Add(CreatePharmacyNode(lcROW, MapId));
                    }
                    else
                    {
                        mcUnmappedSourceRoot.Nodes.Add(CreatePharmacyNode(lcROW, string.Empty));
                    }
                    // Reset for each directory row so one row's match does not carry into the
                    // next.
                    Matched = false;
                    lcMatchingRow = null;
                }
                
			}
			catch (Exception ex)
			{
				ShowMessageBox(ex.Message, "LoadMatches()", MessageBoxIcon.Error);
			}
			finally
			{
                lcMatchingRow = null;
				EndUpdate();
			}
        }       

        /// <summary>
        /// Copies the display and e-Rx fields of a row from either table into a new PharmacyNode;
        /// NULL columns become empty strings through ToString. pharmacy_id exists only in
        /// pharmacy_mstr, so directory nodes keep PharmacyID's default. Empty dates are left unset;
        /// a date that fails to parse stops the copy there and shows an error, and the partly
        /// filled node is still returned.
        /// </summary>
        private PharmacyNode CreatePharmacyNode(DataRow row, string MapID)
        {
            PharmacyNode node = new PharmacyNode();
            try
            {
                node.Name = row["name"].ToString();
                node.NCPDPID = row["ncpdp_id"].ToString();
                node.AddressLine1 = row["address_line_1"].ToString();
                node.AddressLine2 = row["address_line_2"].ToString();
                node.City = row["city"].ToString();
                node.State = row["state"].ToString();
                node.Zip = row["zip"].ToString();
                node.Phone = row["phone"].ToString();
                node.Fax = row["fax"].ToString();
                node.ServiceLevel = row["service_level"].ToString();
                node.StoreNumber = row["store_number"].ToString();
                node.PartnetAccount = row["surescripts_partner_account"].ToString();
                node.MapID = MapID;
                node.PharmacyModel = row["pharmacy_model"].ToString();
                if (row["surescripts_enroll_date"].ToString() != string.Empty)
                    node.EnrollDate = DateTime.Parse(row["surescripts_enroll_date"].ToString());
                if (row["surescripts_unenroll_date"].ToString() != string.Empty)
                    node.UnenrollDate = DateTime.Parse(row["surescripts_unenroll_date"].ToString());
                if (row.Table.Columns.Contains("pharmacy_id"))
                    node.PharmacyID = row["pharmacy_id"].ToString();
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message,"CreatePharmacyNode()", MessageBoxIcon.Error);
            }
            return node;
        }

        /// <summary>
        /// Builds a multi-line summary for the source or target label. The second address line gets
        /// its own line only when it is not blank. With it blank the label has six lines (name,
        /// street, city-state-zip, phone, fax, NCPDPID); with it set, seven.
        /// </summary>
        private void SetAddressLabel(PharmacyNode node, bool SourceAddress)
        {
            string pharmacyInfo = string.Empty;
            try
            {
                if (node.AddressLine2.Trim() == string.Empty)
                {
                    pharmacyInfo = "{0} \r\n{1} \r\n{2}, {3}  {4} \r\nPhone: {5} \r\nFax: {6} \r\nNCPDPID: {7} ";
                    pharmacyInfo = string.Format(pharmacyInfo, node.Name, node.AddressLine1, node.City, node.State, node.Zip, node.Phone, node.Fax, node.NCPDPID);
                }
                else
                {
                    pharmacyInfo = "{0} \r\n{1} \r\n{2} \r\n{3}, {4}  {5} \r\nPhone: {6} \r\nFax: {7} \r\nNCPDPID: {8} ";
                    pharmacyInfo = string.Format(pharmacyInfo, node.Name, node.AddressLine1, node.AddressLine2, node.City, node.State, node.Zip, node.Phone, node.Fax, node.NCPDPID);
                }

                if (SourceAddress)
                    lblSourceAddress.Text = pharmacyInfo;
                else
                    lblTargetAddress.Text = pharmacyInfo;
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "SetAddressLabel()", MessageBoxIcon.Error);                
            }
        }

        /// <summary>
        /// Sets the flag and suspends drawing on each TreeView placed directly on the form. Every
        /// caller pairs this with EndUpdate in a finally block.
        /// </summary>
        private void BeginUpdate()
		{
            
			mbUpdatingNodes = true;
			foreach(Control lcCTRL in Controls)
			{
				if(lcCTRL is TreeView)
				{
                    ((TreeView)(lcCTRL)).BeginUpdate();
				}
			}
		}

		/// <summary>
		/// Clears the flag, resumes drawing and expands every tree so all pharmacy nodes under the
		/// roots are visible.
		/// </summary>
		private void EndUpdate()
		{
			mbUpdatingNodes = false;
            foreach (Control lcCTRL in Controls)
			{
				if(lcCTRL is TreeView)
				{
                    ((TreeView)(lcCTRL)).EndUpdate();
                    ((TreeView)(lcCTRL)).ExpandAll();
				}
			}
        }
        
        /// <summary>
        /// Runs SP_INSERT_NEW_PHARMACIES as one statement and returns the row count it reports, or
        /// 0 when the call fails and the error is shown. It uses the same window test as the
        /// directory load, evaluated at the time OK is pressed.
        /// </summary>
        private int AddNewPharmacies()
        {
            int returnVal = 0;
            SmartParam[] lcParams = new SmartParam[] { new SmartParam("@CreatedBy", msUserID), new SmartParam("@ModifiedBy", msUserID), new SmartParam("@Now1", DateTime.Now), new SmartParam("@Now2", DateTime.Now) };
            using (DatabaseClient lcClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    returnVal = lcClient.ExecuteNonQuery(SP_INSERT_NEW_PHARMACIES, lcParams);
                }
                catch (Exception ex)
                {
                    ShowMessageBox(ex.Message, "AddNewPharmacies()", MessageBoxIcon.Error);
                }
            }
            return returnVal;
        }

        /// <summary>
        /// For each mapped source node, finds the target node with the same MapID, looks up its
        /// local row by PharmacyID and copies the directory values into it. It then calls
        /// msdtTarget.Update once for all pairs. Fax is cut to ten characters, the width the insert
        /// query stores in fax, and both indicators are set to 'Y'.
        /// </summary>
        private void UpdateMatchedPharmacies()
        {
            try
            {
                foreach (TreeNode sourceNode in mcMappedSourceRoot.Nodes)
                {
                    foreach (TreeNode targetNode in mcMappedTargetRoot.Nodes)
                    {
                        if (((PharmacyNode)(targetNode)).MapID == ((PharmacyNode)(sourceNode)).MapID)
                        {
                            // A null result skips just this pair; the break leaves the inner loop,
                            // since each MapID belongs to a single target node.
                            SmartRow smartRow = msdtTarget.Find(((PharmacyNode)targetNode).PharmacyID);
                            if (smartRow == null)
                            {
                                break;
                            }
                            smartRow["ncpdp_id"] = new SmartValue(((PharmacyNode)sourceNode).NCPDPID);
                            smartRow["surescripts_enroll_date"] = new SmartValue(((PharmacyNode)sourceNode).EnrollDate);
                            smartRow["surescripts_unenroll_date"] = new SmartValue(((PharmacyNode)sourceNode).UnenrollDate);
                            smartRow["surescripts_partner_account"] = new SmartValue(((PharmacyNode)sourceNode).PartnetAccount);
                            smartRow["fax"] = new SmartValue(Substring(((PharmacyNode)sourceNode).Fax, 0, 10));
                            smartRow["service_level"] = new SmartValue(((PharmacyNode)sourceNode).ServiceLevel);
                            smartRow["store_number"] = new SmartValue(((PharmacyNode)sourceNode).StoreNumber);
                            smartRow["active_erx_ind"] = new SmartValue("Y");
                            smartRow["rx_by_fax_ind"] = new SmartValue("Y");
                            smartRow["pharmacy_model"] = new SmartValue(((PharmacyNode)sourceNode).PharmacyModel);
                            break;
                        }
                    }
                }
                // Called once after all pairs are copied, and also when there are none.
                msdtTarget.Update();
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "UpdateMatchedPharmacies()", MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Moves the selected mapped pair back to the unmapped trees. Both selections must be
        /// pharmacy nodes with the same MapID; otherwise it returns, and the finally block still
        /// ends the update.
        /// </summary>
        private void UnMapPharmacy()
        {
            PharmacyNode pSourceNode = null;
            PharmacyNode pTargetNode = null;
            try
            {
                BeginUpdate();
                if (tvMappedSource.SelectedNode == null || tvMappedSource.SelectedNode.Parent == null ||
                    tvMappedTarget.SelectedNode == null || tvMappedTarget.SelectedNode.Parent == null)
                    return;
                pSourceNode = ((PharmacyNode)(tvMappedSource.SelectedNode));
                pTargetNode = ((PharmacyNode)(tvMappedTarget.SelectedNode));
                if (pSourceNode.MapID != pTargetNode.MapID)
                    return;

                // MapID is cleared so the nodes no longer pair with anything. Each node is
                // detached from its mapped root before being added to an unmapped root, since a
                // TreeNode may have only one parent.
                pSourceNode.MapID = string.Empty;
                pTargetNode.MapID = string.Empty;
                tvMappedSource.Nodes.Remove(tvMappedSource.SelectedNode);
                tvMappedTarget.Nodes.Remove(tvMappedTarget.SelectedNode);
                mcUnmappedSourceRoot.Nodes.Add(pSourceNode);
                mcUnmappedTargetRoot.Nodes.Add(pTargetNode);
                tvUnmappedTarget.Sort();
                tvUnmappedSource.Sort();
                // Clears the local row's e-Rx fields through UpdateUnmatchedPharmacies, which
                // calls msdtTarget.Update right away rather than waiting for OK.
                UpdateUnmatchedPharmacies(pTargetNode.PharmacyID);
                // Both selections are gone, so the button is disabled here; the AfterSelect
                // handlers are muted during the update and would not do it.
                cmdUnmap.Enabled = false;
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "UnMapPharmacy()", MessageBoxIcon.Error);
            }
            finally
            {
                pSourceNode = null;
                pTargetNode = null;
                EndUpdate();
            }
        }

        /// <summary>
        /// Pairs the selected unmapped source and target under a new shared MapID and moves both to
        /// the mapped roots. Nothing is saved here; the pair reaches pharmacy_mstr only through
        /// UpdateMatchedPharmacies on OK. There is no selection check: a missing or root selection
        /// makes the cast or the MapID access throw, and the error is shown.
        /// </summary>
        private void MapPharmacy()
        {
            string MapId = Guid.NewGuid().ToString();
            PharmacyNode pSourceNode = null;
            PharmacyNode pTargetNode = null;
            try
            {
                BeginUpdate();
                pSourceNode = ((PharmacyNode)(tvUnmappedSource.SelectedNode));
                pTargetNode = ((PharmacyNode)(tvUnmappedTarget.SelectedNode));
                pSourceNode.MapID = MapId;
                pTargetNode.MapID = MapId;
                tvUnmappedSource.Nodes.Remove(tvUnmappedSource.SelectedNode);
                tvUnmappedTarget.Nodes.Remove(tvUnmappedTarget.SelectedNode);
                mcMappedSourceRoot.Nodes.Add(pSourceNode);
                mcMappedTargetRoot.Nodes.Add(pTargetNode);
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "MapPharmacy()", MessageBoxIcon.Error);
            }
            finally
            {
                pSourceNode = null;
                pTargetNode = null;
                EndUpdate();
            }
        }

        /// <summary>
        /// Works like string.Substring but clamps the length to the end of Value:
        /// ("12345678901234", 0, 10) gives "1234567890", and ("555", 0, 10) gives "555". Start must
        /// not exceed Value.Length, and Value must not be null.
        /// </summary>
        private string Substring(string Value, int Start, int Length)
        {
            return Value.Substring(Start, (Start + Length) <= Value.Length ? Length : Value.Length - Start);
        }

        /// <summary>
        /// Strips the e-Rx link from one local row. NCPDP id, enrollment dates, partner account,
        /// service level and model become NULL and active_erx_ind becomes 'N', while fax, store
        /// number and rx_by_fax_ind are kept. msdtTarget.Update is called at once, and a PharmacyID
        /// not found in msdtTarget changes nothing.
        /// </summary>
        private void UpdateUnmatchedPharmacies(string PharmacyID)
        {
            try
            {
                SmartRow smartRow = msdtTarget.Find(PharmacyID);
                if (smartRow != null)
                {
                    if (smartRow["ncpdp_id"] != new SmartValue(System.DBNull.Value))
                    {
                        smartRow["ncpdp_id"] = new SmartValue(System.DBNull.Value);
                        smartRow["surescripts_enroll_date"] = new SmartValue(System.DBNull.Value);
                        smartRow["surescripts_unenroll_date"] = new SmartValue(System.DBNull.Value);
                        smartRow["surescripts_partner_account"] = new SmartValue(System.DBNull.Value);
                        smartRow["service_level"] = new SmartValue(System.DBNull.Value);
                        smartRow["active_erx_ind"] = new SmartValue("N");
                        smartRow["pharmacy_model"] = new SmartValue(System.DBNull.Value);
                        msdtTarget.Update();
                    }
                }
            }
            catch (Exception ex)
            {
                ShowMessageBox(ex.Message, "UpdateUnmatchedPharmacies()", MessageBoxIcon.Error);
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Disposes both tables whether the form closes by OK or Cancel; cmdOK_Click has finished
        /// its saving before this runs.
        /// </summary>
        private void frmPharmacyMatch_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (msdtTarget != null)
                msdtTarget.Dispose();
            if (msdtSource != null)
                msdtSource.Dispose();
            mcUnmappedSourceRoot = null;
            mcUnmappedTargetRoot = null;
            mcMappedSourceRoot = null;
            mcMappedTargetRoot = null;    
        }
        #region Node events
        /// <summary>
        /// Selecting a mapped source node finds the target node with the same MapID and selects it
        /// too, which can raise tvMappedTarget_AfterSelect to show the target address. The Parent
        /// test comes first, so the root, a plain TreeNode, is never cast.
        /// </summary>
        private void tvMappedSource_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (mbUpdatingNodes)
                return;

            foreach (TreeNode tn in mcMappedTargetRoot.Nodes)
            {
                if ((e.Node.Parent != null) && ((PharmacyNode)(tn)).MapID == ((PharmacyNode)(e.Node)).MapID)
                {
                    tvMappedTarget.SelectedNode = tn;
                    SetAddressLabel(((PharmacyNode)(e.Node)), true);
                    break;
                }
            }
            // Unmap is allowed only when both mapped trees have a pharmacy node, not a root,
            // selected.
            cmdUnmap.Enabled = ((tvMappedSource.SelectedNode != null) && (tvMappedSource.SelectedNode.Parent != null) && 
                                (tvMappedTarget.SelectedNode != null) && (tvMappedTarget.SelectedNode.Parent != null));
        }

        /// <summary>
        /// Mirrors tvMappedSource_AfterSelect: shows the target address and selects the partner
        /// source node.
        /// </summary>
        private void tvMappedTarget_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (mbUpdatingNodes)
                return;

            foreach (TreeNode tn in mcMappedSourceRoot.Nodes)
            {
                if ((e.Node.Parent != null) && ((PharmacyNode)(tn)).MapID == ((PharmacyNode)(e.Node)).MapID)
                {
                    SetAddressLabel(((PharmacyNode)(e.Node)), false);
                    tvMappedSource.SelectedNode = tn;
                    break;
                }
            }
            cmdUnmap.Enabled = ((tvMappedSource.SelectedNode != null) && (tvMappedSource.SelectedNode.Parent != null) && 
                                (tvMappedTarget.SelectedNode != null) && (tvMappedTarget.SelectedNode.Parent != null));
        }

        /// <summary>
        /// Unmapped nodes have no partner, so a selection only updates the source label and
        /// rechecks whether Map can be used.
        /// </summary>
        private void tvUnmappedSource_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if(mbUpdatingNodes)
                return;
            if (e.Node.Parent != null)
                SetAddressLabel(((PharmacyNode)(e.Node)), true);
            // Map needs a pharmacy node selected in both unmapped trees; selecting a root disables
            // it.
            cmdMap.Enabled = ((tvUnmappedSource.SelectedNode != null) && (tvUnmappedSource.SelectedNode.Parent != null)
                               && (tvUnmappedTarget.SelectedNode != null) && (tvUnmappedTarget.SelectedNode.Parent != null));
        }

        private void tvUnmappedTarget_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if(mbUpdatingNodes)
                return;
            if (e.Node.Parent != null)
                SetAddressLabel(((PharmacyNode)(e.Node)), false);
            cmdMap.Enabled = ((tvUnmappedSource.SelectedNode != null) && (tvUnmappedSource.SelectedNode.Parent != null)
                               && (tvUnmappedTarget.SelectedNode != null) && (tvUnmappedTarget.SelectedNode.Parent != null));
        }
        #endregion

        #region Button events
        private void cmdMap_Click(object sender, EventArgs e)
        {            
            MapPharmacy();            
        }

        private void cmdUnmap_Click(object sender, EventArgs e)
        {            
            UnMapPharmacy();            
        }

        /// <summary>
        /// Saves in a fixed order. Matched pairs go first, so their NCPDP ids are in pharmacy_mstr
        /// once saved, and the insert query, which skips ids already present, does not add those
        /// directory pharmacies again as new rows.
        /// </summary>
        private void cmdOK_Click(object sender, EventArgs e)
        {
            UpdateMatchedPharmacies();
            //New Pharmacies
            if (chkAddUnmappedPharmacies.Checked)
                AddNewPharmacies();
        }
        #endregion
        #endregion


    }
}
