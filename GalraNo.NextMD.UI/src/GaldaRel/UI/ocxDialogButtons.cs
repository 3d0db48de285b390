/*
 * Hosts five dialog buttons whose visibility follows a DialogButtons bit mask. OnLoad wires every
 * click to one handler. By default that handler sets the parent form's DialogResult and hides the
 * form. When SetFormDialogResult is false, it raises ButtonClicked with the matching DialogButtons
 * value instead. Captions come from resources in LoadResStrings.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Each named value is a single bit, so values combine with |; for example OK | Cancel is 0x03.
	/// There is no [Flags] attribute, so ToString prints a combination as a number.
	/// </summary>
	enum DialogButtons
	{
		None = 0x00,
		OK = 0x01,
		Cancel = 0x02,
		Yes = 0x20,
		No = 0x40,
		Close = 0x80
	}

	internal delegate void DialogButtonClickedEventHandler( object sender, DialogButtonClickedEventArgs e );

	/// <summary>
	/// Reusable user control that displays dialog buttons.
	/// </summary>
	internal class ocxDialogButtons : ocxUserControlBase
	{
		#region Fields
		/// <summary>
		/// True from the constructor on; chooses between setting the form's result and raising
		/// ButtonClicked.
		/// </summary>
		private bool m_SetFormDialogResult;

		private IContainer components;
		private FlowLayoutPanel m_pnlBottomFlow;
		private Button m_btnClose;
		private Button m_btnCancel;
		private Button m_btnOK;
		private Button m_btnNo;
		private Button m_btnYes;
		#endregion

		#region Events
		public event DialogButtonClickedEventHandler ButtonClicked;
		#endregion

		#region Constructors
		public ocxDialogButtons()
		{
			InitializeComponent();

			m_SetFormDialogResult = true;
		}
		#endregion

		#region Methods
		protected override void LoadResStrings()
		{
			m_btnClose.Text = Resources.General_Words_Close;
			m_btnOK.Text = Resources.General_Words_OK;
			m_btnCancel.Text = Resources.General_Words_Cancel;
			m_btnYes.Text = Resources.General_Words_Yes;
			m_btnNo.Text = Resources.General_Words_No;
		}

		private void OnButtonClicked( DialogButtons button )
		{
			if ( ButtonClicked != null )
			{
				ButtonClicked( this, new DialogButtonClickedEventArgs( button ) );
			}
		}

		protected override void OnLoad( EventArgs e )
		{
			base.OnLoad( e );

			// Handlers are attached in OnLoad, so clicks are routed through MultipleButtons_Click
			// only once the control has loaded.
			this.m_btnClose.Click += new EventHandler( MultipleButtons_Click );
			this.m_btnCancel.Click += new EventHandler( MultipleButtons_Click );
			this.m_btnNo.Click += new EventHandler( MultipleButtons_Click );
			this.m_btnOK.Click += new EventHandler( MultipleButtons_Click );
			this.m_btnYes.Click += new EventHandler( MultipleButtons_Click );
		}

		/// <summary>
		/// The sender identifies the button. Close maps to DialogResult.Abort, and the other
		/// buttons map to the DialogResult of the same name. After the result is set, the form is
		/// hidden, not closed.
		/// </summary>
		private void MultipleButtons_Click( object sender, EventArgs e )
		{
			if ( m_SetFormDialogResult )
			{
				Form parentForm = this.FindForm();
				if ( parentForm == null )
				{
					throw new System.InvalidOperationException( "Cannot find form." );
				}
				if ( sender == m_btnCancel )
				{
					parentForm.DialogResult = DialogResult.Cancel;
				}
				else if ( sender == m_btnClose )
				{
					parentForm.DialogResult = DialogResult.Abort;
				}
				else if ( sender == m_btnNo )
				{
					parentForm.DialogResult = DialogResult.No;
				}
				else if ( sender == m_btnOK )
				{
					parentForm.DialogResult = DialogResult.OK;
				}
				else if ( sender == m_btnYes )
				{
					parentForm.DialogResult = DialogResult.Yes;
				}
				parentForm.Hide();
			}
			else
			{
				// In this branch the handler leaves the form alone; the event carries exactly one
				// DialogButtons flag.
				if ( sender == m_btnCancel )
				{
					OnButtonClicked( DialogButtons.Cancel );
				}
				else if ( sender == m_btnClose )
				{
					OnButtonClicked( DialogButtons.Close );
				}
				else if ( sender == m_btnNo )
				{
					OnButtonClicked( DialogButtons.No );
				}
				else if ( sender == m_btnOK )
				{
					OnButtonClicked( DialogButtons.OK );
				}
				else if ( sender == m_btnYes )
				{
					OnButtonClicked( DialogButtons.Yes );
				}
			}
		}

		protected override void Dispose( bool disposing )
		{
			if ( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Properties
		public DialogButtons Buttons
		{
			// Builds the mask from the buttons' Visible flags; for example, only OK and Cancel
			// showing gives 0x03. Visible reads false while this control or a parent is hidden, so
			// the result can be None then.
			get
			{
				DialogButtons buttons = DialogButtons.None;

				if ( m_btnCancel.Visible )
				{
					buttons |= DialogButtons.Cancel;
				}
				if ( m_btnClose.Visible )
				{
					buttons |= DialogButtons.Close;
				}
				if ( m_btnNo.Visible )
				{
					buttons |= DialogButtons.No;
				}
				if ( m_btnOK.Visible )
				{
					buttons |= DialogButtons.OK;
				}
				if ( m_btnYes.Visible )
				{
					buttons |= DialogButtons.Yes;
				}

				return buttons;
			}
			set
			{
				// Each button is shown exactly when its bit is set in value; setting None hides
				// all five.
				m_btnCancel.Visible = ( value & DialogButtons.Cancel ) == 0 ? false : true;
				m_btnClose.Visible = ( value & DialogButtons.Close ) == 0 ? false : true;
				m_btnNo.Visible = ( value & DialogButtons.No ) == 0 ? false : true;
				m_btnOK.Visible = ( value & DialogButtons.OK ) == 0 ? false : true;
				m_btnYes.Visible = ( value & DialogButtons.Yes ) == 0 ? false : true;
			}
		}

		public bool SetFormDialogResult
		{
			get { return m_SetFormDialogResult; }
			set { m_SetFormDialogResult = value; }
		}
		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Each button also gets its own DialogResult here, which WinForms applies to the
		/// containing form when that button is clicked, whatever SetFormDialogResult says.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager( typeof( ocxDialogButtons ) );
			this.m_pnlBottomFlow = new FlowLayoutPanel();
			this.m_btnClose = new Button();
			this.m_btnCancel = new Button();
			this.m_btnOK = new Button();
			this.m_btnNo = new Button();
			this.m_btnYes = new Button();
			this.m_pnlBottomFlow.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_pnlBottomFlow
			// 
			this.m_pnlBottomFlow.Controls.Add( this.m_btnClose );
			this.m_pnlBottomFlow.Controls.Add( this.m_btnCancel );
			this.m_pnlBottomFlow.Controls.Add( this.m_btnOK );
			this.m_pnlBottomFlow.Controls.Add( this.m_btnNo );
			this.m_pnlBottomFlow.Controls.Add( this.m_btnYes );
			resources.ApplyResources( this.m_pnlBottomFlow, "m_pnlBottomFlow" );
			this.m_pnlBottomFlow.Name = "m_pnlBottomFlow";
			// 
			// m_btnClose
			// 
			resources.ApplyResources( this.m_btnClose, "m_btnClose" );
			this.m_btnClose.DialogResult = DialogResult.Abort;
			this.m_btnClose.Font = Settings.Default.Std_Button_Font;
			this.m_btnClose.MinimumSize = new Size( 75, 26 );
			this.m_btnClose.Name = "m_btnClose";
			this.m_btnClose.UseVisualStyleBackColor = true;
			// 
			// m_btnCancel
			// 
			resources.ApplyResources( this.m_btnCancel, "m_btnCancel" );
			this.m_btnCancel.DialogResult = DialogResult.Cancel;
			this.m_btnCancel.Font = Settings.Default.Std_Button_Font;
			this.m_btnCancel.MinimumSize = new Size( 75, 26 );
			this.m_btnCancel.Name = "m_btnCancel";
			this.m_btnCancel.UseVisualStyleBackColor = true;
			// 
			// m_btnOK
			// 
			resources.ApplyResources( this.m_btnOK, "m_btnOK" );
			this.m_btnOK.DialogResult = DialogResult.OK;
			this.m_btnOK.Font = Settings.Default.Std_Button_Font;
			this.m_btnOK.Name = "m_btnOK";
			this.m_btnOK.UseVisualStyleBackColor = true;
			// 
			// m_btnNo
			// 
			resources.ApplyResources( this.m_btnNo, "m_btnNo" );
			this.m_btnNo.DialogResult = DialogResult.No;
			this.m_btnNo.Font = Settings.Default.Std_Button_Font;
			this.m_btnNo.Name = "m_btnNo";
			this.m_btnNo.UseVisualStyleBackColor = true;
			// 
			// m_btnYes
			// 
			resources.ApplyResources( this.m_btnYes, "m_btnYes" );
			this.m_btnYes.DialogResult = DialogResult.Yes;
			this.m_btnYes.Font = Settings.Default.Std_Button_Font;
			this.m_btnYes.Name = "m_btnYes";
			this.m_btnYes.UseVisualStyleBackColor = true;
			// 
			// ocxDialogButtons
			// 
			resources.ApplyResources( this, "$this" );
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add( this.m_pnlBottomFlow );
			this.Name = "ocxDialogButtons";
			this.m_pnlBottomFlow.ResumeLayout( false );
			this.ResumeLayout( false );
		}
		#endregion
	}

	#region Helper Classes

	/// <summary>
	/// Event data holding the single DialogButtons value of the clicked button; it is set once in
	/// the constructor and is read-only afterwards.
	/// </summary>
	internal sealed class DialogButtonClickedEventArgs : EventArgs
	{
		#region Fields
		private DialogButtons m_Button;
		#endregion

		public DialogButtonClickedEventArgs( DialogButtons button )
		{
			m_Button = button;
		}

		public DialogButtons Button
		{
			get { return m_Button; }
		}
	}


	#endregion
}
