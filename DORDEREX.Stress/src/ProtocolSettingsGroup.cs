using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for ProtocolSettingsGroup.
	/// </summary>
	internal class ProtocolSettingsGroup : System.Windows.Forms.UserControl
	{
		/// <summary>
		/// Base panel for protocol editors. It holds the settings object, the unit flag and a dirty
		/// flag that subclasses set.
		/// </summary>
		private ProtocolSettings m_ProtocolSettings = null;

		private bool m_UsingMetric = false;
		private bool m_SettingsChanged = false;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public ProtocolSettingsGroup()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}

		/// <summary>
		/// The base has nothing to load or validate, so it always succeeds. Subclasses override
		/// this.
		/// </summary>
		public virtual bool UpdateData(bool bSaveAndValidate)
		{
			return true;
		}

		public ProtocolSettings ProtocolSettings
		{
			get
			{
				return m_ProtocolSettings;
			}
			set
			{
				m_ProtocolSettings = value;
			}
		}

		public bool UsingMetric
		{
			get
			{
				return m_UsingMetric;
			}
			set
			{
				m_UsingMetric = value;
			}
		}

		/// <summary>
		/// This flag is never cleared here; the owner resets it.
		/// </summary>
		public bool SettingsChanged
		{
			get
			{
				return m_SettingsChanged;
			}
			set
			{
				m_SettingsChanged = value;
			}
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing ) {
				if (components != null) 
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			components = new System.ComponentModel.Container();
		}
	}
}
