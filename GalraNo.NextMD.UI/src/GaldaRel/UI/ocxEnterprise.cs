/*
 * Edits an enterprise's name and two notification addresses through a docked user control. The
 * constructor builds the controls with text-box events off, and OnLoad caps each box's length from
 * MaxLength attributes on the enterprise type. It then subscribes to the undo service's
 * before/after notifications, and only at the end wires the text-box handlers. Edits are pushed
 * through DoCmd, and DataChanged lets the host hear about them.
 */
namespace GalraNo.GaldaRel.UI
{
    using System;
    using System.Windows.Forms;
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.Contracts;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Practice;
    using GalraNo.GaldaRel.UI.Commands;
    using GalraNo.GaldaRel.Models.Managers;
    using GalraNo.GaldaRel.Managers;
    using GalraNo.GaldaRel.UI;


    /// <summary>
	/// User control for editing an enterprise's name and notification e-mail addresses.
	/// </summary>
	internal sealed partial class ocxEnterprise: ocxUserControlBase
        {

		#region Constructors

		public ocxEnterprise()
		{
			this.InitializeComponent();
			// The flag is already false here, so nothing is attached or removed; handlers stay off
			// until OnLoad sets the flag true.
			this.TextboxEventsEnabled=false;
			this.Dock=DockStyle.Fill;
		}

		#endregion Constructors

		#region Events
		
		private event System.EventHandler m_DataChanged;

		protected override void OnLoad(System.EventArgs e)
		{
			base.OnLoad(e);

			//initialize max lengths from attributes
			GalraNo.GaldaRel.Attributes.MaxLengthAttribute attr;

			// A null result leaves the text box at its default MaxLength, so a member without the
			// attribute gets no cap.
			attr = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(typeof(GalraNo.GaldaRel.Practice.GaldaRelEnterprise), "Name");
            if (attr != null)
			{ 
                this.m_txtName.MaxLength = attr.Value;
			}

			attr = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(typeof(GalraNo.GaldaRel.Practice.GaldaRelEnterprise), "PrimaryNotificationEmail");
            if (attr != null)
			{ 
                this.m_txtPrimaryNotificationAddr.MaxLength = attr.Value;
			}

			attr = GalraNo.Util.ReflectionUtility.FindMemberAttribute<GalraNo.GaldaRel.Attributes.MaxLengthAttribute>(typeof(GalraNo.GaldaRel.Practice.GaldaRelEnterprise), "SecondaryNotificationEmail");
            if (attr != null)
			{ 
                this.m_txtSecondaryNotificationAddr.MaxLength = attr.Value;
			}

			//listen for undo and redo notifications
			UndoManager undoManager=(UndoManager)GetService(typeof(UndoManager));
			// Without an undo service, nothing resyncs the display after undo or redo, and DoCmd
			// runs commands directly.
			if (undoManager!=null)
			{
				undoManager.BeforeUndo+=new EventHandler(Undo_BeforeUndoOrRedo);
				undoManager.BeforeRedo+=new EventHandler(Undo_BeforeUndoOrRedo);
				undoManager.AfterUndo+=new EventHandler(Undo_AfterUndoOrRedo);
				undoManager.AfterRedo+=new EventHandler(Undo_AfterUndoOrRedo);
			}

			//Finally activate the events on our text boxes
			TextboxEventsEnabled=true;
		}
              
		/// <summary>
		/// Handlers land on m_DataChanged, which OnDataChanged raises after edits, swallowing any
		/// exception a handler throws.
		/// </summary>
		public event System.EventHandler DataChanged
		{
			add
			{
				this.m_DataChanged += value;
			}
			remove
			{
				this.m_DataChanged -= value;
			}
		}

		#endregion Events
		}
}
