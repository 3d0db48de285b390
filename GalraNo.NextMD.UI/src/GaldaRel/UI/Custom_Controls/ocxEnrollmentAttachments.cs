/*
 * Shows a checkbox tree of items that can be attached to an enrollment and keeps the enrollment's
 * attachment lists in step with the check marks. The tree holds patient documents and education
 * items grouped by encounter, interactive medical form complaints as a hierarchy, online template
 * sets, local files and ICS images. SetupControl loads the database collections first and then
 * calls each Load method, which rebuilds one root's children and pre-checks nodes whose Id already
 * appears in the enrollment's Attachements or ICSImageAttachments list. Checking a node adds its
 * Tag object to the matching list, and unchecking removes it. The change then cascades to child
 * and parent nodes. m_DisableEvents only gates the default-attachments checkbox handler, so the
 * tree's AfterCheck handler still runs while the Load methods set check marks.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using GalraNo.GaldaRel.UI.Extensions;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Licensing;
using GalraNo.GaldaRel.NGWebSecurity;
using GalraNo.Security;
using GalraNo.GaldaRel.Core;
using SC.Util;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.GaldaRel.Maintenance;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.Security;
using GalraNo.GaldaRel.Audit;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.ComInterop;


namespace GalraNo.GaldaRel.UI.Custom_Controls
{
	/// <summary>
	/// Each attachment node carries its source object in Tag, and every selection change goes
	/// through that Tag into m_CurrentEnrollment, so SetupControl must run before any check mark
	/// changes.
	/// </summary>
	internal class ocxEnrollmentAttachments : ocxUserControlBase
	{
		#region Constant Variables

		/// <summary>
		/// Root node keys used with Nodes[...] lookups and by the sorter; the first three roots are
		/// built in InitializeComponent, the last two are added at runtime.
		/// </summary>
		private const string DOCUMENTS_ROOT_NODE_NAME = "ndDocuments";
		private const string ONLINE_FORMS_ROOT_NODE_NAME = "ndOnlineForms";
		private const string IMH_FORMS_ROOT_NODE_NAME = "ndImhForms";
		private const string GENERAL_ROOT_ATTCH_NODE_NAME = "ndAttachment";
		private const string ICSIMAGES_ROOT_ATTCH_NODE_NAME = "ndIcsImages";

		#endregion
        
        #region Variables
		
		/// <summary>
		/// Read only by m_chkDefaultAttachmentsOnly_CheckedChanged, which returns early while this
		/// is true.
		/// </summary>
		private bool m_DisableEvents;
		/// <summary>
		/// Target of every add and remove; set by SetupControl.
		/// </summary>
		private NGWebEnrollment m_CurrentEnrollment;

		private EMRPatientDocumentCollection m_Documents;
		/// <summary>
		/// Online forms and IMH forms depend only on the current practice, so they are created once
		/// per control instance and reused on later SetupControl calls.
		/// </summary>
		private GaldaRelTemplateSetCollection m_OnlineForms;
		private NGWebIMHPracticeComplaintCollection m_ImhForms;
		private List<IICSImage>	m_ICSImages;
		private PatientEducationCollection m_PatientEducations;
		/// <summary>
		/// Documents and patient education items merged into one list so LoadDocuments can place
		/// both kinds under encounter nodes in a single loop.
		/// </summary>
		private NGWebArrayList<NGWebObject> m_AlDocuments;

		private IContainer components;
		private TreeView m_trvAttachments;
		private CheckBox m_chkDefaultAttachmentsOnly;

		#endregion

		#region Constructor
		public ocxEnrollmentAttachments()
		{
			InitializeComponent();
			// With a sorter set, the tree keeps its nodes ordered by EnrollmentAttachmentSorter,
			// so the Load methods can add nodes in any order.
			this.m_trvAttachments.TreeViewNodeSorter = new EnrollmentAttachmentSorter();
			this.m_CurrentEnrollment = null;

			// The order of these images defines the indexes used elsewhere: 1 document and local
			// file, 2 folder for roots, encounters and IMH parents, 3 IMH leaf, 4 template set and
			// the selected ICS image, 5 ICS image, 6 patient education.
			ImageList imgList = new ImageList();
			imgList.Images.Add(Resources.png_summary_16_6);
			imgList.Images.Add(Resources.png_msword_16_4);
			imgList.Images.Add(Resources.icoFolder);
			imgList.Images.Add(Resources.png_drafts_16_12);
			imgList.Images.Add(Resources.icoTemplate);
			imgList.Images.Add(Resources.icoFile);
			imgList.Images.Add(Resources.patient_education);
			this.m_trvAttachments.ImageList = imgList;

            m_AlDocuments = new NGWebArrayList<NGWebObject>();
           
		}
		#endregion

		public void SetupControl(NGWebEnrollment currentEnrollment)
		{
			// The checkbox is reset with the flag raised so its handler does not clear the
			// previous selections and re-enable the tree mid-setup.
			this.m_DisableEvents = true;
			this.m_chkDefaultAttachmentsOnly.Checked = false;
			this.m_trvAttachments.Enabled = true;
			this.m_DisableEvents = false;

			m_CurrentEnrollment = currentEnrollment;
			
			using (ClientDatabaseConnection enterpriseConnection = new ClientDatabaseConnection())
			{
				// Load the documents
                m_Documents = new EMRPatientDocumentCollection(enterpriseConnection, GaldaRelSessionGlobals.Instance.CurrentPracticeEmrId, currentEnrollment.Person.Id);
                // Rebuilt on every call, unlike the online and IMH form collections, because
                // documents belong to the enrollment's person.
                m_AlDocuments = new NGWebArrayList<NGWebObject>();
               
                foreach (NGWebObject _objEMRPatientDocument in m_Documents)
                {
                    m_AlDocuments.Add(_objEMRPatientDocument);
                }
                    

				m_PatientEducations = new PatientEducationCollection(enterpriseConnection, currentEnrollment.Person.Id, GaldaRelSessionGlobals.Instance.CurrentPracticeEmrId);
				foreach (NGWebObject _objPatientEducations in m_PatientEducations)
				{
                    m_AlDocuments.Add(_objPatientEducations); 
				}

				// Instantiate the Online Forms collection if we have not done so already
				if (this.m_OnlineForms == null)
				{
					m_OnlineForms = new GaldaRelTemplateSetCollection(
						enterpriseConnection,
						GaldaRelSessionGlobals.Instance.CurrentPractice);
				}

				// Instantiate the IMH Forms collection if we have not done so already
				if (this.m_ImhForms == null)
				{
					m_ImhForms = new NGWebIMHPracticeComplaintCollection(enterpriseConnection, GaldaRelSessionGlobals.Instance.CurrentPractice.Id);
				}
			}

			// Load the documents
			this.LoadDocuments(m_CurrentEnrollment);

			// Load the Imh Forms
			this.LoadImhForms(m_CurrentEnrollment);

			// Load the Online Forms
			this.LoadOnlineForms(m_CurrentEnrollment);

			// Load the Local Files
			this.LoadLocalFiles(m_CurrentEnrollment);

			// Load ICS saved images
			this.LoadICSImages(m_CurrentEnrollment);

			// Checking the box here runs the handler with the flag down, which unchecks
			// everything, checks only default online forms and disables the tree.
			if (this.m_CurrentEnrollment.DefaultAttachmentsSelected)
			{
				this.m_chkDefaultAttachmentsOnly.Checked = true;
			}
		}

		/// <summary>
		/// Builds Documents root &gt; encounter &gt; document nodes. Any exception is swallowed and
		/// reported as false, which can leave the subtree partly built.
		/// </summary>
		private bool LoadDocuments(NGWebEnrollment enrollee)
		{
			bool result = true;

			try
			{
				this.SuspendLayout();
				this.m_DisableEvents = true;


				using (ClientDatabaseConnection enterpriseConnection = new ClientDatabaseConnection())
				{
					TreeNode rootDocumentsNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.DOCUMENTS_ROOT_NODE_NAME];
					rootDocumentsNode.ImageIndex = 2;
					rootDocumentsNode.SelectedImageIndex = 2;

					rootDocumentsNode.Nodes.Clear();

					// The suffix is appended only once. If the list is empty and the suffix is
					// already present, control falls to the else branch, whose loop then has
					// nothing to add.
					if (m_AlDocuments.Count == 0 && rootDocumentsNode.Text.Contains(" (None Exist)") == false)
					{
						rootDocumentsNode.Text += " (None Exist)";
					}
					else
					{
						// Encounter names come from this dictionary; the node keyed by encounter
						// Id becomes the grouping folder.
						PatientEncounterDictionary encounters = new PatientEncounterDictionary(enterpriseConnection, enrollee.Person.Id, GaldaRelSessionGlobals.Instance.CurrentPracticeEmrId);
                        
                        foreach (NGWebObject _docTypeObj in m_AlDocuments)
                        {
                            var encounterId = string.Empty;
                            var description = string.Empty;
                            // Documents default to image 1; patient education switches to 6. An
                            // object of neither type keeps an empty encounter Id and description.
                            var imageIndex = 1;

                            if (_docTypeObj is EMRPatientDocument)
                            {
                                var _doc = _docTypeObj as EMRPatientDocument;
                                encounterId = _doc.EncounterId;
                                description = _doc.Description;
                            }

                            if (_docTypeObj is PatientEducation)
                            {
                                var _doc = _docTypeObj as PatientEducation;
                                encounterId = _doc.EncounterId;
                                description = _doc.Description;
                                imageIndex = 6;
                            }

                            // Searches the whole tree, including descendants, for a node keyed by
                            // the encounter Id. For example, two documents in encounter E1: the
                            // first finds nothing and creates an E1 folder, and the second finds
                            // that folder and is added under it.
                            TreeNode[] nodesResults = m_trvAttachments.Nodes.Find(encounterId, true);
                            if (nodesResults.Length > 0)
                            {
                                TreeNode treeDocument = nodesResults[0].Nodes.Add(_docTypeObj.Id, description, imageIndex, imageIndex);
                                treeDocument.Tag = _docTypeObj;
                                treeDocument.Checked = IsSelectedAttch(_docTypeObj);
                            }
                            else
                            {
                                PatientEncounter encounter = encounters[encounterId];
                                TreeNode encounterNode = rootDocumentsNode.Nodes.Add(encounter.Id, encounter.Name, 2, 2);
                                TreeNode treeDocument = encounterNode.Nodes.Add(_docTypeObj.Id, description, imageIndex, imageIndex);
                                treeDocument.Tag = _docTypeObj;
                                treeDocument.Checked = IsSelectedAttch(_docTypeObj);
                            }
                        }
					}
				}
			}
			catch (Exception)
			{
				result = false;
			}
			finally
			{
				this.ResumeLayout();
				this.m_DisableEvents = false;
			}

			return result;
		}

		/// <summary>
		/// Lists each template set flat under the Online Forms root with image 4 and pre-checks
		/// those already attached.
		/// </summary>
		private bool LoadOnlineForms(NGWebEnrollment enrollee)
		{
			bool result = true;

			try
			{
				this.SuspendLayout();
				this.m_DisableEvents = true;

				// Onlineforms
				TreeNode rootOnlineFormsNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.ONLINE_FORMS_ROOT_NODE_NAME];
				rootOnlineFormsNode.SelectedImageIndex = 2;
				rootOnlineFormsNode.ImageIndex = 2;

				rootOnlineFormsNode.Nodes.Clear();

				if (m_OnlineForms.Count == 0 && rootOnlineFormsNode.Text.Contains(" (None Exist)") == false)
				{
					rootOnlineFormsNode.Text += " (None Exist)";
				}
				else
				{
					foreach (GaldaRelTemplateSet templateSet in m_OnlineForms)
					{
						TreeNode node = rootOnlineFormsNode.Nodes.Add(templateSet.Id, templateSet.Name, 4, 4);
						node.Tag = templateSet;
						node.Checked = IsSelectedAttch(templateSet);
					}
				}
			}
			catch (Exception)
			{
				result = false;
			}
			finally
			{
				this.ResumeLayout();
				this.m_DisableEvents = false;
			}

			return result;
		}

		/// <summary>
		/// Unlike the other collections, ICS images are fetched again on every call. The root is
		/// created if absent.
		/// </summary>
		private bool LoadICSImages(NGWebEnrollment enrollee)
		{
			bool result = true;

			try
			{
				this.SuspendLayout();
				this.m_DisableEvents = true;

				ICSImageManager _icsImageMgr = new ICSImageManager(this.Session);
				m_ICSImages = new List<IICSImage>(_icsImageMgr.FetchPatientICSImages(enrollee.PersonID, Convert.ToInt32(Session.CurrentUserId), Session.CurrentEnterpriseEmrId, Session.CurrentPracticeEmrId));

				TreeNode rootIcsImgNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.ICSIMAGES_ROOT_ATTCH_NODE_NAME];
				if (rootIcsImgNode == null)
					rootIcsImgNode = m_trvAttachments.Nodes.Add(ocxEnrollmentAttachments.ICSIMAGES_ROOT_ATTCH_NODE_NAME, "ICS Images", 2, 2);

				rootIcsImgNode.SelectedImageIndex = 2;
				rootIcsImgNode.ImageIndex = 2;

				rootIcsImgNode.Nodes.Clear();

				if (m_ICSImages.Count == 0 && rootIcsImgNode.Text.Contains(" (None Exist)") == false)
				{
					rootIcsImgNode.Text += " (None Exist)";
				}
				else
				{
					foreach (IICSImage img in m_ICSImages)
					{
						// Image 5 is shown normally and image 4 when the node is selected.
						TreeNode node = rootIcsImgNode.Nodes.Add(img.Id, img.Name, 5, 4);
						node.Tag = img;
						node.Checked = IsICSImageSelected(img);
					}
				}
			}
			catch (Exception)
			{
				result = false;
			}
			finally
			{
				this.ResumeLayout();
				this.m_DisableEvents = false;
			}

			return result;
		}

		/// <summary>
		/// Empties every root, unchecks it and strips the " (None Exist)" marker so the Load
		/// methods can rebuild from a blank tree.
		/// </summary>
		private void ResetRootNodes()
		{
			foreach (TreeNode rootNode in this.m_trvAttachments.Nodes)
			{
				if (rootNode.Nodes.Count > 0)
				{
					rootNode.Nodes.Clear();
				}

				rootNode.Checked = false;
				rootNode.Text = rootNode.Text.Replace(" (None Exist)", "");
			}
		}

		/// <summary>
		/// Retrieves the Imh practice complaints from the enterprise and populates them in a hierarchical tree.
		/// </summary>
		/// <param name="enrollee"></param>
		/// <returns></returns>
		private bool LoadImhForms(NGWebEnrollment enrollee)
		{
			// Exceptions, including a missing -1 key when no complaint is top level or a
			// non-numeric Id, are caught and reported as false.
			bool result = true;

			try
			{
				this.SuspendLayout();
				this.m_DisableEvents = true;

				TreeNode rootImhFormsNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.IMH_FORMS_ROOT_NODE_NAME];
				rootImhFormsNode.ImageIndex = rootImhFormsNode.SelectedImageIndex = 2;
				rootImhFormsNode.Nodes.Clear();

				if (m_ImhForms.Count == 0 && rootImhFormsNode.Text.Contains(" (None Exist)") == false)
				{
					rootImhFormsNode.Text += " (None Exist)";
				}
				else
				{
					// Example: A (Id 10, parent -1), B (11, parent 10), C (12, parent 10) gives
					// {-1: [A], 10: [B, C]}. A goes under the root with image 2, and B and C go
					// under A with image 3.
					Dictionary<int, List<NGWebIMHComplaints>> itemsIndexedByParentId = IndexByParent(m_ImhForms);
					foreach (NGWebIMHComplaints topLevelItem in itemsIndexedByParentId[-1])
					{
						AddItemAndRecurseChildren(topLevelItem, itemsIndexedByParentId, rootImhFormsNode, 3, 2);
					}
				}
			}
			catch (Exception)
			{
				result = false;
			}
			finally
			{
				this.ResumeLayout();
				this.m_DisableEvents = false;
			}

			return result;
		}

		/// <summary>
		/// Indexes the given collection by parent ids
		/// </summary>
		/// <param name="collection"></param>
		/// <returns></returns>
		private Dictionary<int, List<NGWebIMHComplaints>> IndexByParent(NGWebIMHPracticeComplaintCollection collection)
		{
			Dictionary<int, List<NGWebIMHComplaints>> parentIndex = new Dictionary<int, List<NGWebIMHComplaints>>();

			foreach (NGWebIMHComplaints complaint in collection)
			{
				if (parentIndex.ContainsKey(complaint.ParentComplaintID) == false)
				{
					parentIndex.Add(complaint.ParentComplaintID, new List<NGWebIMHComplaints>());
				}
				parentIndex[complaint.ParentComplaintID].Add(complaint);
			}

			return parentIndex;
		}

		/// <summary>
		/// Adds the give node to the tree as a child to the given parent, and then recursively adds all its children.
		/// </summary>
		/// <param name="item"></param>
		/// <param name="childrenIndex">Index to look up an item's children</param>
		/// <param name="parent"></param>
		private void AddItemAndRecurseChildren(NGWebIMHComplaints item, Dictionary<int, List<NGWebIMHComplaints>> childrenIndex, TreeNode parent)
		{
			// Passing -1 for both image indexes leaves node images unset.
			AddItemAndRecurseChildren(item, childrenIndex, parent, -1, -1);
		}

		/// <summary>
		/// Adds the give node to the tree as a child to the given parent, and then recursively adds all its children.
		/// </summary>
		/// <param name="item"></param>
		/// <param name="childrenIndex">Index to look up an item's children</param>
		/// <param name="parent"></param>
		/// <param name="lastNodeImgIndex">The image index to use for nodes with no children; -1 to not set images</param>
		/// <param name="parentImgIndex">The image index to use for parent nodes; -1 to not set images</param>
		private void AddItemAndRecurseChildren(NGWebIMHComplaints item, Dictionary<int, List<NGWebIMHComplaints>> childrenIndex, TreeNode parent, int lastNodeImgIndex, int parentImgIndex)
		{
            // In the designer nothing is added, so the subtree stays empty.
            if (DesignMode == true) return;

			TreeNode addedNode = parent.Nodes.Add(item.Id, item.Name);
			addedNode.Tag = item;
			addedNode.Checked = IsSelectedAttch(item);

			// Item Ids are strings but parent Ids are ints, so the Id is parsed for the lookup; a
			// non-numeric Id throws.
			if (childrenIndex.ContainsKey(int.Parse(item.Id)))
			{
				foreach (NGWebIMHComplaints childItem in childrenIndex[int.Parse(item.Id)])
				{
					AddItemAndRecurseChildren(childItem, childrenIndex, addedNode, lastNodeImgIndex, parentImgIndex);
				}

				// The image is set after the children are added, so it depends only on whether
				// this item has children.
				if (parentImgIndex >= 0)
				{
					// This parent has children, so set the image according to the node type and exit
					addedNode.ImageIndex = addedNode.SelectedImageIndex = parentImgIndex;
				}
			}
			else
			{
				// This node does not have children, so set its image accordingly
				if (lastNodeImgIndex >= 0)
				{
					addedNode.ImageIndex = addedNode.SelectedImageIndex = lastNodeImgIndex;
				}
			}
		}

		/// <summary>
		/// Setting a root's Checked still raises AfterCheck, since that handler does not look at
		/// m_DisableEvents.
		/// </summary>
		private void SetAllCheckedState(bool checkedState)
		{
			this.m_DisableEvents = true;

			foreach (TreeNode rootNode in this.m_trvAttachments.Nodes)
			{
				rootNode.Checked = checkedState;
                SetCheckedStateRecursive(rootNode, checkedState);
                if (checkedState)
                {
                    // All roots shown here have no Tag, so SaveAttachment receives null and
                    // returns without adding anything.
                    SaveAttachment(rootNode.Tag as NGWebObject); 
                }
			}

			this.m_DisableEvents = false;
		}

        /// <summary>
        /// Only ever clears check marks and removes attachments. With checkedState true it walks
        /// the subtree but changes nothing, so checking a parent does not check its children.
        /// </summary>
        private void SetCheckedStateRecursive(TreeNode treeNode, bool checkedState)
		{
			
            foreach (TreeNode treeNodeItem in treeNode.Nodes)
			{
                if (!checkedState)
                {
                    treeNodeItem.Checked = checkedState;
                }

                if (treeNodeItem.Tag != null)
                {
                    if (treeNodeItem.Tag is NGWebObject)
                    {
                        NGWebObject nodeTag = (NGWebObject)treeNodeItem.Tag;
                        if (!checkedState)
                        {
                            // Removes the Tag from the enrollment even if the node was already
                            // unchecked.
                            m_CurrentEnrollment.Attachements.Remove(nodeTag);
                        }
                    }
                    else if (treeNodeItem.Tag is IICSImage)
                    {
                        IICSImage nodeTag = (IICSImage)treeNodeItem.Tag;
                        if (!checkedState)
                        {
                            m_CurrentEnrollment.ICSImageAttachments.Remove(nodeTag);
                        }
                    }
                }
				SetCheckedStateRecursive(treeNodeItem, checkedState);
			}
		}
		
		/// <summary>
		/// Updates the enrollment for the node the user changed, then cascades to its children and
		/// parents.
		/// </summary>
		private void m_trvAttachments_AfterCheck(object sender, TreeViewEventArgs e)
		{
            if (e.Node.Tag != null)
            {
                if (e.Node.Tag is NGWebObject)
                {
                    if (e.Node.Checked)
                    {
                        this.SaveAttachment((NGWebObject)e.Node.Tag);
                    }
                    else
                    {
                        m_CurrentEnrollment.Attachements.Remove(e.Node.Tag as NGWebObject);
                    }
                }
                else if (e.Node.Tag is IICSImage)
                {
                    if (e.Node.Checked)
                    {
                        this.SaveICSImage((IICSImage)e.Node.Tag);
                    }
                    else
                    {
                        m_CurrentEnrollment.ICSImageAttachments.Remove(e.Node.Tag as IICSImage);
                    }
                }
            }

            // Detached while cascading so the Checked changes made to other nodes do not re-enter
            // this handler. As a result, those nodes' Tags are not added to or removed from the
            // enrollment.
            m_trvAttachments.AfterCheck -= new TreeViewEventHandler(m_trvAttachments_AfterCheck);
            SetCheckedStateRecursive(e.Node, e.Node.Checked);
            SetParentCheckedStateRecursive(e.Node);
            SetNGWebObjectIsSelected(e.Node);
            m_trvAttachments.AfterCheck += new TreeViewEventHandler(m_trvAttachments_AfterCheck);
		}

		/// <summary>
		/// A parent ends up checked when any of its children is checked, not all of them. Example:
		/// unchecking the last checked document in an encounter unchecks the encounter, and the
		/// Documents root too if no other encounter is checked.
		/// </summary>
		private void SetParentCheckedStateRecursive(TreeNode treeNode)
		{
			if (treeNode.Parent != null)
			{
				bool checkAllSiblings = false;
				foreach (TreeNode nodeSibiling in treeNode.Parent.Nodes)
				{
					if (nodeSibiling.Checked == true)
					{
						checkAllSiblings = true;
						break;
					}
				}

				treeNode.Parent.Checked = checkAllSiblings;
				SetParentCheckedStateRecursive(treeNode.Parent);
			}
		}

		/// <summary>
		/// Mirrors the check mark onto the Tag's IsSelected, but only for the node passed in, not
		/// for nodes changed by the cascade.
		/// </summary>
		private void SetNGWebObjectIsSelected(TreeNode node)
		{
			if(node.Tag is IICSImage)
			{
				IICSImage icsImage;
				icsImage = icsImage = node.Tag as IICSImage;
				if (icsImage != null)
					icsImage.IsSelected = node.Checked;
			}
			else
			{
				NGWebObject ngWebObj = node.Tag as NGWebObject;
				if (ngWebObj != null)
					ngWebObj.IsSelected = node.Checked;
			}
		}
        
		/// <summary>
		/// Expands only branches that contain checked items so the current selection is visible,
		/// then selects the Documents root.
		/// </summary>
		private void ExpandTreeNodes()
		{
            foreach (TreeNode rootNode in this.m_trvAttachments.Nodes)
			{
				ExpandTreeNodesRecursive(rootNode);
			}

			this.m_trvAttachments.SelectedNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.DOCUMENTS_ROOT_NODE_NAME];
		}

		/// <summary>
		/// A node expands when at least one direct child is checked. Example: an encounter with one
		/// checked document of three expands, while one with none checked collapses.
		/// </summary>
		private void ExpandTreeNodesRecursive(TreeNode node)
		{
			if (node.Nodes.Count > 0)
			{
				bool expandNode = false;
				foreach (TreeNode childNode in node.Nodes)
				{
					if (childNode.Checked == true)
					{
						expandNode = true;
					}
				}

				if (expandNode)
				{
					node.Expand();
				}
				else
				{
					node.Collapse();
				}

				foreach (TreeNode childNode in node.Nodes)
				{
					ExpandTreeNodesRecursive(childNode);
				}
			}
		}

		private void m_chkDefaultAttachmentsOnly_CheckedChanged(object sender, EventArgs e)
		{
			// Skipped while SetupControl resets the checkbox.
			if (m_DisableEvents)
				return;

            // Always clears first, so turning the option off also drops every earlier selection.
            SetAllCheckedState(false);

			if (m_chkDefaultAttachmentsOnly.Checked)
			{
				// Get the smart forms root node
				TreeNode rootOnlineFormsNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.ONLINE_FORMS_ROOT_NODE_NAME];
				GaldaRelTemplateSet currentTemplateSet;
				foreach (TreeNode treeNode in rootOnlineFormsNode.Nodes)
				{
					currentTemplateSet = treeNode.Tag as GaldaRelTemplateSet;
					if (currentTemplateSet != null)
					{
						// Setting Checked here raises AfterCheck, which adds each default template
						// set to the enrollment.
						treeNode.Checked = currentTemplateSet.Default;
					}
				}

				// Disable the tree view since only the default attachments are sent
				m_trvAttachments.Enabled = false;
			}
			else
			{
				// Enable the tree view since they want to select attachments themselves
				m_trvAttachments.Enabled = true;
			}
        
			this.ExpandTreeNodes();
			// Stored on the enrollment so the next SetupControl can restore the checkbox.
			this.m_CurrentEnrollment.DefaultAttachmentsSelected = m_chkDefaultAttachmentsOnly.Checked;
		}

		/// <summary>
		/// Ids are compared without hyphens and ignoring case, so "AB-12" and "ab12" count as the
		/// same attachment.
		/// </summary>
		private bool IsSelectedAttch(NGWebObject attch)
		{
			if (attch == null)
			{
				return false;
			}

			Predicate<NGWebObject> _predicate = (cmpData) => string.Compare(cmpData.Id.Replace("-", ""), attch.Id.Replace("-", ""), true, CultureInfo.InvariantCulture) == 0;
			return m_CurrentEnrollment.Attachements.Find(_predicate) != null;
		}

		/// <summary>
		/// Same matching rule as IsSelectedAttch, applied to the ICS image list.
		/// </summary>
		private bool IsICSImageSelected(IICSImage img)
		{
			if (img == null)
			{
				return false;
			}

			Predicate<IICSImage> _predicate = (cmpData) => string.Compare(cmpData.Id.Replace("-", ""), img.Id.Replace("-", ""), true, CultureInfo.InvariantCulture) == 0;
			return m_CurrentEnrollment.ICSImageAttachments.Find(_predicate) != null;
		}

		/// <summary>
		/// The duplicate check keeps repeated checks of the same item from adding it twice.
		/// </summary>
		private void SaveAttachment(NGWebObject attch)
		{
			if (attch == null)
				return;

			if (!IsSelectedAttch(attch))
				m_CurrentEnrollment.Attachements.Add(attch);
		}

		private void SaveICSImage(IICSImage img)
		{
			if (img == null)
				return;

			if (!IsICSImageSelected(img))
				m_CurrentEnrollment.ICSImageAttachments.Add(img);
		}

		/// <summary>
		/// Nodes here are keyed by item.Name, so a second item with a name already listed only
		/// re-checks the existing node and is not added. Checking a node raises AfterCheck, which
		/// adds its Tag to the enrollment.
		/// </summary>
		public void AddComAttachments(NGWebObject item)
		{
            if (DesignMode == true) return;

			TreeNode generalRootNode = m_trvAttachments.Nodes[ocxEnrollmentAttachments.GENERAL_ROOT_ATTCH_NODE_NAME];
			TreeNode addedNode;

			if (generalRootNode == null)
			{
				generalRootNode = m_trvAttachments.Nodes.Add(ocxEnrollmentAttachments.GENERAL_ROOT_ATTCH_NODE_NAME, "Local Files", 2, 2);
				// Checking a root raises AfterCheck, but with no Tag and no parent this changes
				// nothing beyond the mark.
				generalRootNode.Checked = true;
			}

			addedNode = generalRootNode.Nodes[item.Name];

			if (addedNode != null)
			{
				addedNode.Checked = true;
				return;
			}


			// The end index does not fix the position; the tree's sorter decides the final order.
			addedNode = generalRootNode.Nodes.Insert(generalRootNode.Nodes.Count, item.Name, item.Name, 1, 1);
			addedNode.Tag = item;
			addedNode.Checked = true;
		}

		/// <summary>
		/// Shows under Local Files every enrollment attachment that is not one of the types the
		/// other roots display.
		/// </summary>
		private void LoadLocalFiles(NGWebEnrollment enrollment)
		{
            if (DesignMode == true) return;
			if (enrollment == null) return;

			// Added on every call, with no check for an existing Local Files root.
			m_trvAttachments.Nodes.Add(ocxEnrollmentAttachments.GENERAL_ROOT_ATTCH_NODE_NAME, "Local Files", 2, 2);
			
			foreach (NGWebObject attch in enrollment.Attachements)
			{
				if ((attch is GaldaRelTemplateSet) 
					|| attch is NGWebIMHComplaints
					|| attch is EMRPatientDocument
					|| attch is NGWebIMHPracticeComplaint
					|| attch is PatientEducation)
				{
					continue;
				}

				AddComAttachments(attch);
			}
		}

		#region Component Designer generated code

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The three fixed roots get the key names the Load methods look up. Both event handlers
		/// are wired at the end of setup.
		/// </summary>
		private void InitializeComponent()
		{
			TreeNode documentsNode = new TreeNode("Documents");
			TreeNode imhFormsNode = new TreeNode("Interactive Medical Forms");
			TreeNode onlineFormsNode = new TreeNode("Online Forms");
			this.m_trvAttachments = new TreeView();
			this.m_chkDefaultAttachmentsOnly = new CheckBox();
			this.SuspendLayout();
			// 
			// m_trvAttachments
			// 
			this.m_trvAttachments.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom)
				| AnchorStyles.Left)
				| AnchorStyles.Right)));
			this.m_trvAttachments.CheckBoxes = true;
			this.m_trvAttachments.Location = new Point(13, 36);
			this.m_trvAttachments.Name = "m_trvAttachments";
			documentsNode.Name = DOCUMENTS_ROOT_NODE_NAME;
			documentsNode.NodeFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			documentsNode.Text = "Documents";
			imhFormsNode.Name = IMH_FORMS_ROOT_NODE_NAME;
			imhFormsNode.NodeFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			imhFormsNode.Text = "Interactive Medical Forms";
			onlineFormsNode.Name = ONLINE_FORMS_ROOT_NODE_NAME;
			onlineFormsNode.NodeFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			onlineFormsNode.Text = "Online Forms";
			this.m_trvAttachments.Nodes.AddRange(new TreeNode[] {
				documentsNode,
				imhFormsNode,
				onlineFormsNode});
			this.m_trvAttachments.Size = new Size(457, 297);
			this.m_trvAttachments.TabIndex = 0;
			this.m_trvAttachments.AfterCheck += new TreeViewEventHandler(this.m_trvAttachments_AfterCheck);
			// 
			// m_chkDefaultAttachmentsOnly
			// 
			this.m_chkDefaultAttachmentsOnly.AutoSize = true;
			this.m_chkDefaultAttachmentsOnly.Location = new Point(13, 13);
			this.m_chkDefaultAttachmentsOnly.Name = "m_chkDefaultAttachmentsOnly";
			this.m_chkDefaultAttachmentsOnly.Size = new Size(169, 17);
			this.m_chkDefaultAttachmentsOnly.TabIndex = 1;
			this.m_chkDefaultAttachmentsOnly.Text = "Send default attachments only";
			this.m_chkDefaultAttachmentsOnly.UseVisualStyleBackColor = true;
			this.m_chkDefaultAttachmentsOnly.CheckedChanged += new EventHandler(this.m_chkDefaultAttachmentsOnly_CheckedChanged);
			// 
			// ocxEnrollmentAttachments
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.m_chkDefaultAttachmentsOnly);
			this.Controls.Add(this.m_trvAttachments);
			this.Name = "ocxEnrollmentAttachments";
			this.Padding = new Padding(10);
			this.Size = new Size(483, 346);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		#region Attachment Sorter

		/// <summary>
		/// Root nodes sort alphabetically by text. Under Documents, encounter folders sort by the
		/// date parsed from their text, and deeper nodes sort alphabetically.
		/// </summary>
		private class EnrollmentAttachmentSorter : IComparer
		{
			#region IComparer Members

			public int Compare(object x, object y)
			{
				TreeNode firstNode = (TreeNode)x;
				TreeNode secondNode = (TreeNode)y;

				if (firstNode.Level == 0)
				{
					return string.Compare(firstNode.Text, secondNode.Text);
				}
				else
				{
					string rootNodeName = GetParentRootNode(firstNode).Name;

					if (rootNodeName == DOCUMENTS_ROOT_NODE_NAME)
					{
                        // Level 1 under Documents holds the encounter folders. The later date
                        // comes first, and text that fails to parse becomes DateTime.MinValue, so
                        // those folders sort last.
                        if(firstNode.Level == 1)
						{
                            DateTime firstDate;
							DateTime.TryParse(firstNode.Text, out firstDate); 

                            DateTime secondDate;
                            DateTime.TryParse(secondNode.Text, out secondDate); 
							return DateTime.Compare(secondDate, firstDate);
						}

						return string.Compare(firstNode.Text, secondNode.Text);
					}
					else
					{
						return string.Compare(firstNode.Text, secondNode.Text);
					}
				}
			}

			#endregion

			#region Helper methods

			/// <summary>
			/// Walks up to the level-0 ancestor, whose Name tells which root section the node is
			/// in.
			/// </summary>
			private TreeNode GetParentRootNode(TreeNode node)
			{
				TreeNode parentNode = node;
				while (parentNode.Parent != null)
				{
					parentNode = parentNode.Parent;
				}
				return parentNode;
			}

			#endregion
		}
		#endregion
	}
}
