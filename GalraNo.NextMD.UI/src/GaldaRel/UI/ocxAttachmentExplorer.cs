/*
 * Tabbed picker for attachments with three tabs: documents and images, IMH forms, and templates.
 * Callers show or hide whole tabs by attachment type and call SetupForm with a patient to fill the
 * documents tab. They then read SelectedItems and SelectedEntities, which collect picks only from
 * tabs still present in the TabControl. The templates list loads once from the session's current
 * practice, the first time its tab passes through TabPageVisible. Document and image picks on the
 * inner control are relayed outward as OnDocumentedSelected and OnICSImageSelected.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;

using GalraNo.Core.ExceptionHandling;

using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
	[System.Diagnostics.CodeAnalysis.SuppressMessage( "Microsoft.StyleCop.CSharp.MaintainabilityRules", "SA1402:FileMayOnlyContainASingleClass", Justification = "Containerizing causes problems with visual studio" )]
	internal class ocxAttachmentExplorer : ocxUserControlBase
	{
		#region Constant Members

		/// <summary>
		/// Index of subItem that refers to file/folder path
		/// </summary>
		private const int SUB_ITEM_FULLPATH = 3;

		#endregion

		#region Fields
		private GaldaRelPatient m_Patient;
		private List<NGWebObject> m_SelectedItems;
		/// <summary>
		/// Set after the templates control has been filled, so later visibility changes do not
		/// reload it.
		/// </summary>
		private bool m_TemplateListPopulated;
		private List<NGWebEntity> m_SelectedEntities;

		private IContainer components;
		private TabControl m_Tabs;
		private TabPage m_tpDocuments;
		private TabPage m_tpTemplates;
		private TabPage m_tpIMHForms;
		private OpenFileDialog m_dlgOpenFile;
		private ocxPracticeIMHTreeView m_ocxIMH;
		private Custom_Controls.ocxSelectUserDocuments ocxSelectUserDocuments1;
		private ocxSelectTemplates m_ocxTemplates;

		#endregion

		#region Events - both raise and proxy declarations

		public event evtOnDocumentSelected OnDocumentedSelected;
		public event evtOnICSImageSelected OnICSImageSelected;

		#endregion

		#region Constructors
		/// <summary>
		/// InitializeComponent adds all three tabs, so every attachment type starts out visible
		/// until a caller hides it.
		/// </summary>
		public ocxAttachmentExplorer()
		{
			InitializeComponent();
			m_SelectedItems = new List<NGWebObject>();
			m_SelectedEntities = new List<NGWebEntity>();
		}
		#endregion

		#region Overridden Methods
		protected override void Dispose( bool disposing )
		{
			if ( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Methods
		/// <summary>
		/// Maps an attachment type to its tab and adds or removes that tab. File throws
		/// ArgumentException. The five document-like types share one tab, so hiding any of them
		/// hides them all. Showing IMHForm calls Populate on the tree every time it is made
		/// visible. A value not listed here does nothing.
		/// </summary>
		public void AttachmentTypeVisible( GaldaRelCommAttachmentType type, bool visible )
		{
			switch ( type )
			{
				case GaldaRelCommAttachmentType.Template:
				{
					TabPageVisible( m_tpTemplates, visible );
					break;
				}
				case GaldaRelCommAttachmentType.IMHForm:
				{
					TabPageVisible( m_tpIMHForms, visible );

					if ( visible )
						m_ocxIMH.Populate();

					break;
				}
				case GaldaRelCommAttachmentType.File:
				{
					throw new ArgumentException( "This dialog does not show file attachments." );
				}
				case GaldaRelCommAttachmentType.GraphicInternal:
				case GaldaRelCommAttachmentType.SigBody:
				case GaldaRelCommAttachmentType.Image:
				case GaldaRelCommAttachmentType.Scan:
				case GaldaRelCommAttachmentType.Other:
				{
					TabPageVisible( m_tpDocuments, visible );
					break;
				}
			}
		}

		private void TabPageVisible( TabPage tp, bool visible )
		{
			// The Contains checks stop the tab from being added twice or removed when it is
			// absent. A re-added tab is appended after the tabs already present, so tab order can
			// change.
			if ( visible && !m_Tabs.TabPages.Contains( tp ) )
				m_Tabs.TabPages.Add( tp );
			else if ( !visible && m_Tabs.TabPages.Contains( tp ) )
				m_Tabs.TabPages.Remove( tp );

			// This check does not look at the visible flag, so even hiding the templates tab loads
			// its list the first time.
			if ( tp == m_tpTemplates && !m_TemplateListPopulated )
			{
				// Needs a GaldaRelSessionGlobals service from the site; without one the session is
				// null and the next line throws.
				GaldaRelSessionGlobals session = ( GaldaRelSessionGlobals )GetService( typeof( GaldaRelSessionGlobals ) );
				m_ocxTemplates.PopulateWithData( session.CurrentPractice );
				m_TemplateListPopulated = true;
			}
		}

		/// <summary>
		/// Visibility here means membership in m_Tabs.TabPages, not the Visible property; File
		/// always reports false.
		/// </summary>
		public bool AttachmentTypeVisible( GaldaRelCommAttachmentType type )
		{
			bool visible = false;
			switch ( type )
			{
				case GaldaRelCommAttachmentType.Template:
				{
					visible = m_Tabs.TabPages.Contains( m_tpTemplates );
					break;
				}
				case GaldaRelCommAttachmentType.IMHForm:
				{
					visible = m_Tabs.TabPages.Contains( m_tpIMHForms );
					break;
				}
				case GaldaRelCommAttachmentType.File:
				{
					visible = false;
					break;
				}
				case GaldaRelCommAttachmentType.GraphicInternal:
				case GaldaRelCommAttachmentType.SigBody:
				case GaldaRelCommAttachmentType.Image:
				case GaldaRelCommAttachmentType.Scan:
				case GaldaRelCommAttachmentType.Other:
				{
					visible = m_Tabs.TabPages.Contains( m_tpDocuments );
					break;
				}
			}
			return visible;
		}
		
		/// <summary>
		/// Double-clicking an IMH entry accepts the host form with OK and closes it. FindForm must
		/// find a form, or this throws NullReferenceException.
		/// </summary>
		private void m_ocxIMH_DoubleClick(object sender, EventArgs e)
		{
			this.FindForm().DialogResult = DialogResult.OK;
			this.FindForm().Close();
		}
		#endregion

		#region Properties
		/// <summary>
		/// Builds a new list on every read. When the IMH tab is present, it adds one IMH complaint
		/// object built from the tree's SelectedId and opens a client database connection to do so.
		/// Then it adds the selected templates, then each document whose IsSelected is true.
		/// </summary>
		public List<NGWebObject> SelectedItems
		{
			get
			{
				List<NGWebObject> Items = new List<NGWebObject>();

				if ( m_Tabs.TabPages.Contains( m_tpIMHForms ) )
				{
					GaldaRelSessionGlobals session = ( GaldaRelSessionGlobals )GetService( typeof( GaldaRelSessionGlobals ) );
					using ( GalraNo.NextMD.Data.ClientDatabaseConnection cnClient = new GalraNo.NextMD.Data.ClientDatabaseConnection() )
					{
						Items.Add( new GalraNo.GaldaRel.InstantMedicalHistory.NGWebIMHPracticeComplaint( cnClient, m_ocxIMH.SelectedId, session.CurrentPractice.Id ) );
					}
				}
				if ( m_Tabs.TabPages.Contains( m_tpTemplates ) )
				{
					// The foreach casts each selected item to GaldaRelTemplateSet; an item of any
					// other type throws InvalidCastException.
					foreach ( GaldaRelTemplateSet ts in m_ocxTemplates.Templates.GetSelectedItems() )
					{
						Items.Add( ts );
					}
				}
				if ( m_Tabs.TabPages.Contains( m_tpDocuments ) )
				{
					foreach ( NGWebObject doc in ocxSelectUserDocuments1.Documents )
					{
						if ( doc.IsSelected )
						{
							Items.Add( doc );
						}
					}
				}

				return Items;
			}
		}

		/// <summary>
		/// Only images from the documents tab count. Each IICSImage is cast to NGWebEntity, so an
		/// image object that is not one throws InvalidCastException.
		/// </summary>
		public List<NGWebEntity> SelectedEntities
		{
			get
			{
				List<NGWebEntity> Items = new List<NGWebEntity>();

				if ( m_Tabs.TabPages.Contains( m_tpDocuments ) )
				{
					NGWebEntity doc;
					foreach ( Documents.IICSImage image in ocxSelectUserDocuments1.ICSImages )
					{
						doc = ( NGWebEntity )image;
						if ( doc.IsSelected )
						{
							Items.Add( doc );
						}
					}
				}

				return Items;
			}
		}
		#endregion

		#region Code to support member controls
		/// <summary>
		/// Needs the GaldaRelSessionGlobals service, so the control must already be sited. Any
		/// exception, such as a null patient or session, goes to ExceptionHandler and the method
		/// returns false. The relay handlers are attached only after PopulateWithData succeeds, so
		/// a failed call attaches none.
		/// </summary>
		public bool SetupForm(GaldaRelPatient patient )
		{
			bool rtn = true;

			try
			{
				GaldaRelSessionGlobals session = ( GaldaRelSessionGlobals )GetService( typeof( GaldaRelSessionGlobals ) );
				m_Patient = patient;
				ocxSelectUserDocuments1.PopulateWithData( m_Patient.PersonId, session.CurrentPracticeEmrId );
				ocxSelectUserDocuments1.OnDocumentedSelected += this.SelectUserDocuments_OnDocumentedSelected;
				ocxSelectUserDocuments1.onICSImageSelected += this.ocxSelectUserDocuments1_onICSImageSelected;
			}
			catch ( Exception ex )
			{
				ExceptionHandler.HandleException( ex );
				rtn = false;
			}
			return rtn;
		}

		private void ocxSelectUserDocuments1_onICSImageSelected( GalraNo.GaldaRel.Documents.IICSImage img )
		{
			// Raised only when a handler is subscribed to OnICSImageSelected.
			evtOnICSImageSelected handler = OnICSImageSelected;
			if ( handler != null )
				handler( img );
		}

        private void SelectUserDocuments_OnDocumentedSelected(NGWebObject doc)
		{
			// The event is copied to a local before the null check, so a handler removed in
			// between cannot cause a call through null.
			evtOnDocumentSelected handler = OnDocumentedSelected;
			if ( handler != null )
				handler( doc );
		}
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Fonts come from Settings.Default and layout and text from the control's resources.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager( typeof( ocxAttachmentExplorer ) );
			this.m_Tabs = new TabControl();
			this.m_tpDocuments = new TabPage();
			this.ocxSelectUserDocuments1 = new Custom_Controls.ocxSelectUserDocuments();
			this.m_tpIMHForms = new TabPage();
			this.m_ocxIMH = new ocxPracticeIMHTreeView();
			this.m_tpTemplates = new TabPage();
			this.m_dlgOpenFile = new OpenFileDialog();
			this.m_ocxTemplates = new ocxSelectTemplates();
			this.m_Tabs.SuspendLayout();
			this.m_tpDocuments.SuspendLayout();
			this.m_tpIMHForms.SuspendLayout();
			( ( ISupportInitialize )( this.m_ocxIMH ) ).BeginInit();
			this.m_tpTemplates.SuspendLayout();
			( ( ISupportInitialize )( this ) ).BeginInit();
			this.SuspendLayout();
			// 
			// m_Tabs
			// 
			this.m_Tabs.Controls.Add( this.m_tpDocuments );
			this.m_Tabs.Controls.Add( this.m_tpIMHForms );
			this.m_Tabs.Controls.Add( this.m_tpTemplates );
			resources.ApplyResources( this.m_Tabs, "m_Tabs" );
			this.m_Tabs.Font = Settings.Default.Std_Label_Font;
			this.m_Tabs.Name = "m_Tabs";
			this.m_Tabs.SelectedIndex = 0;
			// 
			// m_tpDocuments
			// 
			this.m_tpDocuments.Controls.Add( this.ocxSelectUserDocuments1 );
			this.m_tpDocuments.Font = Settings.Default.Std_Label_Font;
			resources.ApplyResources( this.m_tpDocuments, "m_tpDocuments" );
			this.m_tpDocuments.Name = "m_tpDocuments";
			this.m_tpDocuments.UseVisualStyleBackColor = true;
			// 
			// ocxSelectUserDocuments1
			// 
			resources.ApplyResources( this.ocxSelectUserDocuments1, "ocxSelectUserDocuments1" );
			this.ocxSelectUserDocuments1.Name = "ocxSelectUserDocuments1";
			// 
			// m_tpIMHForms
			// 
			this.m_tpIMHForms.Controls.Add( this.m_ocxIMH );
			this.m_tpIMHForms.Font = Settings.Default.Std_Label_Font;
			resources.ApplyResources( this.m_tpIMHForms, "m_tpIMHForms" );
			this.m_tpIMHForms.Name = "m_tpIMHForms";
			this.m_tpIMHForms.UseVisualStyleBackColor = true;
			// 
			// m_ocxIMH
			// 
			this.m_ocxIMH.AllowDrop = true;
			this.m_ocxIMH.BorderStyle = BorderStyle.Fixed3D;
			this.m_ocxIMH.CurrentNode = null;
			resources.ApplyResources( this.m_ocxIMH, "m_ocxIMH" );
			this.m_ocxIMH.DragAndDropEventsEnabled = true;
			this.m_ocxIMH.ExpandAll = false;
			this.m_ocxIMH.Mode = ocxPracticeIMHTreeView.Modes.Practice;
			this.m_ocxIMH.Name = "m_ocxIMH";
			this.m_ocxIMH.ReadOnly = false;
			this.m_ocxIMH.SelectedId = -1;
			this.m_ocxIMH.DoubleClick += new EventHandler( this.m_ocxIMH_DoubleClick );
			// 
			// m_tpTemplates
			// 
			this.m_tpTemplates.Controls.Add( this.m_ocxTemplates );
			this.m_tpTemplates.Font = Settings.Default.Std_Label_Font;
			resources.ApplyResources( this.m_tpTemplates, "m_tpTemplates" );
			this.m_tpTemplates.Name = "m_tpTemplates";
			this.m_tpTemplates.UseVisualStyleBackColor = true;
			// 
			// m_dlgOpenFile
			// 
			resources.ApplyResources( this.m_dlgOpenFile, "m_dlgOpenFile" );
			// 
			// m_ocxTemplates
			// 
			resources.ApplyResources( this.m_ocxTemplates, "m_ocxTemplates" );
			this.m_ocxTemplates.Name = "m_ocxTemplates";
			this.m_ocxTemplates.ReadOnly = true;
			// 
			// ocxAttachmentExplorer
			// 
			resources.ApplyResources( this, "$this" );
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add( this.m_Tabs );
			this.Name = "ocxAttachmentExplorer";
			this.m_Tabs.ResumeLayout( false );
			this.m_tpDocuments.ResumeLayout( false );
			this.m_tpIMHForms.ResumeLayout( false );
			( ( ISupportInitialize )( this.m_ocxIMH ) ).EndInit();
			this.m_tpTemplates.ResumeLayout( false );
			( ( ISupportInitialize )( this ) ).EndInit();
			this.ResumeLayout( false );
		}
		#endregion
	}
}
