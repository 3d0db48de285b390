/*
 * A WinForms control shows a patient's encounters as a checkable tree, with documents and ICS
 * images hung under their encounter nodes, and shows a placeholder panel instead when there is
 * nothing to choose. PopulateWithData clears the tree and builds a ModelSelectUserDocuments,
 * passing this control as its presenter along with a copied session. The Encounters, Documents and
 * ICSImages setters add nodes. Documents and images find their parent by encounter id, so
 * encounters must be added first for them to nest. Checking a node cascades to its children,
 * copies the check state into each tagged item's IsSelected and raises selection and state events.
 * A separate comparer orders top-level nodes by date, newest first, and deeper nodes by text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Core.WindowsFormsUtilities;

using GalraNo.GaldaRel.DataExchange.RemoteDataService.Serializable;

using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Managers.DataAccess;
using GalraNo.GaldaRel.Managers.DataInterface;
using GalraNo.Util;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Practice;
using System.Collections;
using GalraNo.GaldaRel.UI.Compatibility.VB6;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.ComInterop;

namespace GalraNo.GaldaRel.UI.Custom_Controls
{
    internal partial class ocxSelectUserDocuments : ocxUserControlBase, iSelectUserDocumentsPresenter
    {
        /// <summary>
        /// Stays null until PopulateWithData gets past its empty-id check, so the Documents,
        /// ICSImages and NumberSelected getters throw if read before then.
        /// </summary>
        ModelSelectUserDocuments m_Model;
        public event evtOnDocumentSelected OnDocumentedSelected;
        public event SelectDocumentsStateChanged OnStateChanged;
        public event evtOnICSImageSelected onICSImageSelected;
        public event evtOnFilterChanged onFilterChanged;
        public event evtAddExternalUserDocuemnt OnAddNewExternalDocument;
        public event GetItem GetEncounter;
        public event evtOnCheckAll OnAllItemsChecked;
        public ocxSelectUserDocuments()
        {
            try
            {
                this.InitializeComponent();
                treeView1.CheckBoxes = true;
                ocxNothingSelected1.Visible = false;
                ocxNothingSelected1.Dock = DockStyle.Fill;

                // The order of these images fixes the indexes used below: 0 for encounters and the
                // ICS group node, 1 for documents, 2 for ICS images, 3 for patient education.
                this.imageList1.Images.Add(global::GalraNo.GaldaRel.UI.Properties.Resources.png_summary_16_6);
                this.imageList1.Images.Add(global::GalraNo.GaldaRel.UI.Properties.Resources.png_msword_16_4);
                this.imageList1.Images.Add(global::GalraNo.GaldaRel.UI.Properties.Resources.png_ICSImage);
                this.imageList1.Images.Add(global::GalraNo.GaldaRel.UI.Properties.Resources.patient_education);
                treeView1.ImageList = imageList1;


                if (OnStateChanged != null)
                {
                    OnStateChanged();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }
        public NGWebObject[] Documents
        {
            get
            {
                return m_Model.Documents;
            }
            set
            {
                // A null value throws here, because Length is read before anything else.
                ocxNothingSelected1.Visible = value.Length == 0;
                treeView1.Visible = !(value.Length == 0);

                if (value.Length == 0)
                {
                    ocxNothingSelected1.lblHeader.Text = "No Documents";
                    ocxNothingSelected1.lblText.Text = "This patient does not have any documents in their chart that can be uploaded to their online account";
                }
                else
                {
                    int image;
                    TreeNode[] tn;
                    TreeNode newNode;

                    // Nodes.Find with false searches only top-level nodes, so a document goes
                    // under the encounter node keyed by its EncounterId. If that node is missing,
                    // the document is dropped without notice.
                    foreach (NGWebObject obj in value)
                    {
                        // Patient education items get image 3; every other document gets image 1.
                        image = 1;
                        if (obj is PatientEducation)
                            image = 3;

                        tn = treeView1.Nodes.Find((obj as IEmrPatientDocument).EncounterId, false);

                        if (tn.Length > 0)
                        {
                            newNode = tn[0].Nodes.Add(obj.Id, obj.Name, image, image);
                            newNode.Tag = obj;
                        }
                    }
                }
            }
        }
        public List<IICSImage> ICSImages
        {
            get
            {
                return m_Model.ICSImages;
            }
            set
            {
                // An empty list changes nothing. A non-empty one shows the tree again even if the
                // Documents setter hid it for having no documents.
                if (value.Count > 0)
                {
                    //Make treeview visible
                    if (treeView1.Visible == false)
                    {
                        ocxNothingSelected1.Visible = false;
                        treeView1.Visible = true;
                    }

                    TreeNode[] tn;

                    //Encounter Level ICS Images.
                    TreeNode encounterICSnode = treeView1.Nodes.Add(Guid.NewGuid().ToString(), "ICS Images", 0, 0);
                    foreach (IICSImage icsImage in value)
                    {
                        // An image whose encounter node exists nests under it; any other image
                        // falls back to the group node.
                        tn = treeView1.Nodes.Find(icsImage.EncounterId, false);

                        if (tn.Length > 0)
                        {
                            TreeNode individualNode = tn[0].Nodes.Add(icsImage.Id, icsImage.Name, 2, 2);
                            individualNode.Tag = icsImage;
                        }
                        else
                        {
                            TreeNode newICSImageNode = encounterICSnode.Nodes.Add(icsImage.Id, icsImage.Name, 2, 2);
                            newICSImageNode.Tag = icsImage;
                        }
                    }
                }
            }
        }
        public Practice.PatientEncounter[] Encounters
        {
            set
            {
                // Nodes are only appended here. Clearing old nodes happens in PopulateWithData.
                foreach (PatientEncounter encounter in value)
                {
                    treeView1.Nodes.Add(encounter.Id, encounter.Name, 0, 0);
                }
            }
        }
        /// <summary>
        /// Any value assigned is discarded.
        /// </summary>
        public List<ModelSelectUserDocuments.ExternalDocument> Files { set { } }
        public int NumberSelected
        {
            get
            {
                return m_Model.NumberSelected;
            }
        }
        public bool PopulateWithData(string patientId, string practiceId)
        {
            bool returnValue = true;
            try
            {
                this.SuspendLayout();
                // Missing ids show the "No Patient Selected" placeholder and report success
                // without touching the tree or the model. The finally block still raises
                // OnStateChanged and resumes layout.
                if (string.IsNullOrEmpty(patientId) || string.IsNullOrEmpty(practiceId))
                {
                    treeView1.Visible = false;
                    ocxNothingSelected1.Visible = true;
                    ocxNothingSelected1.lblHeader.Text = "No Patient Selected";
                    ocxNothingSelected1.lblText.Text = "Please select the patient to whom you would like to send documents to their online account";
                    return true;
                }

                //Specifically creating a new UserSession class with information needed instead of using the Session class directly
                //    When using multiple threads with the Session Class there can be threading issues
                GaldaRelSessionGlobals tempSession = new GaldaRelSessionGlobals();
                // Only these three values are copied into the separate session object handed to
                // the model.
                tempSession.CurrentPractice = Session.CurrentPractice;
                tempSession.CurrentUser = Session.CurrentUser;
                tempSession.CurrentEnterprise = Session.CurrentEnterprise;

                // Clearing comes before the model is created, so the previous patient's nodes are
                // gone even if construction throws.
                treeView1.Nodes.Clear();
                // m_Model is replaced only if the constructor returns. On an exception it keeps
                // its earlier value, the error goes to HandleException, and the method returns
                // false.
                m_Model = new ModelSelectUserDocuments(this, patientId, practiceId, ref tempSession);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                returnValue = false;
            }
            finally
            {
                // Runs on every path, including the early return.
                if (OnStateChanged != null)
                {
                    OnStateChanged();
                }
                this.ResumeLayout();
            }
            return returnValue;
        }

        private void treeView1_AfterSelect(object sender, TreeViewEventArgs e)
        {

        }
        private void treeView1_AfterCheck(object sender, TreeViewEventArgs e)
        {
            // Setting Checked on a child raises AfterCheck for that child too, so the cascade
            // recurses through the whole subtree. Each tagged descendant then raises its own
            // selection event.
            foreach (TreeNode node in e.Node.Nodes)
            {
                node.Checked = e.Node.Checked;
            }

            // The item's IsSelected mirrors the checkbox before the event carries the item out.
            if (e.Node.Tag is NGWebObject)
            {
                (e.Node.Tag as NGWebObject).IsSelected = (e.Node.Checked == true) ? true : false;
                OnDocumentedSelected((e.Node.Tag as NGWebObject));
            }
            if (e.Node.Tag is IICSImage)
            {
                (e.Node.Tag as IICSImage).IsSelected = (e.Node.Checked == true) ? true : false;
                onICSImageSelected((e.Node.Tag as IICSImage));
            }
            // Raised once per node whose check changes. Checking an encounter with three documents
            // raises it four times.
            if (OnStateChanged != null)
            {
                OnStateChanged();
            }
        }
    }

    /// <summary>
    /// Sort class for sorting encounters.
    /// </summary>
    class EncounterDescendingSorter : IComparer
    {
        /// <summary>
        /// The branch is chosen from the first node's level alone, so both nodes are expected to
        /// sit at the same level.
        /// </summary>
        public int Compare(object x, object y)
        {
            TreeNode firstTreeNode = (TreeNode)x;
            TreeNode secondTreeNode = (TreeNode)y;

            //There is a difference between filtering vs not filtering
            //  Need to handle filtering (encounter level) differently from not filtering (practice level)

            //Encounter level - When sorting the encounters the content in the text will be a date, need to convert the text into a actual date and sort the dates
            // Practice level - When sorting the encounters the content in the node text will be text (not a date) so just compare by text
            if (firstTreeNode.Level == 0)
            {
                // TryParse's result is ignored. Text that does not parse leaves DateTime.MinValue,
                // so such nodes sort after every real date.
                DateTime firstTreeViewEncounterDate;
                DateTime.TryParse(firstTreeNode.Text, out firstTreeViewEncounterDate);

                DateTime secondTreeViewEncounterDate;
                DateTime.TryParse(secondTreeNode.Text, out secondTreeViewEncounterDate);

                // The arguments are swapped to get descending order. If x holds the earlier date
                // and y the later one, the result is positive, so y, the newer node, comes first.
                return DateTime.Compare(secondTreeViewEncounterDate, firstTreeViewEncounterDate);
            }
            else
            {
                // Nodes below the top level use a culture-sensitive string compare in ascending
                // order.
                return String.Compare(firstTreeNode.Text, secondTreeNode.Text);
            }
        }
    }
}
