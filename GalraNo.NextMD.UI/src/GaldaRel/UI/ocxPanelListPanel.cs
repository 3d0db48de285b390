using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

using Resx = GalraNo.GaldaRel.UI.Properties.Resources;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Base for one row in a panel list. Dragging one panel over another of the same type swaps
	/// their screen position and tab order.
	/// </summary>
	[System.ComponentModel.DesignerCategory("Code")]
	class ocxPanelListPanel : ocxUserControlBase
	{
		public ocxPanelListPanel() {
			m_OrdinalPosition = -1;			// not yet in the PanelList
			InitializeComponent();
		}
		#region Events
		public event AfterPanelSwapEventHandler AfterPanelSwap;

		protected virtual void OnAfterPanelSwap( AfterPanelSwapEventArgs e) {
			if (AfterPanelSwap != null) try {
				AfterPanelSwap( this, e);
			} catch {								// in case handler tries reconfigure
			}										// on top of our own reconfiguring
		}
		#endregion

		#region Drag Drop
		/// <summary>
		/// this event happens continuously as the mouse is over this control
		/// and the mouse button is down.
		/// </summary>
		/// <param name="drgevent">mouse data</param>
		/// <remarks>
		/// We don't worry about mouse button not down because typically, when 
		/// the mouse is released while in this control, it no longer is being 
		/// dragged, and so we only get one final OnDragOver event which won't
		/// result in any swapping (unless the mouse was really low in the control)
		/// 
		/// We only swap when the mouse is in the lower half of the control.
		/// </remarks>
		protected override void OnDragOver( DragEventArgs drgevent) {
			base.OnDragOver (drgevent);
			
			if (DesignMode) return;

			// The drag data is the dragged panel itself, put there by DoDragDrop in OnMouseMove.
			// GetType() is the runtime type, so only panels of the same derived type are accepted.
			if (drgevent.Data.GetDataPresent(GetType())) {
				ocxPanelListPanel panel = (ocxPanelListPanel) drgevent.Data.GetData(GetType());
				// Hovering over itself still shows the Move cursor but never swaps.
				if (panel == this) {
					drgevent.Effect = DragDropEffects.Move;
					return;
				}

				drgevent.Effect = DragDropEffects.Move;

				// For a panel 132 high, a swap happens only once the pointer reaches Y 66 or lower
				// in this panel.
				if (PointToClient( new Point(drgevent.X, drgevent.Y)).Y < Height / 2) return;
				
				// Panels with the same Top are never swapped.
				if (Top > panel.Top) SwapWith( panel);
				else if (Top < panel.Top) SwapWith( panel);
			}
		}

		#endregion
		#region Mouse Events
		/// <summary>
		/// what happens when the mouse is moving over the control
		/// </summary>
		/// <param name="e"></param>
		/// <remarks>
		/// we pretty much only check for left Down button (which means the
		/// mouse button is currently pressed down)
		/// </remarks>
		protected override void OnMouseMove( MouseEventArgs e) {
			if (DesignMode) return;

			if (e.Button == MouseButtons.Left) {
				// DoDragDrop does not return until the drag ends. Each drag starts from a mouse
				// move with the left button held.
				DoDragDrop( this, DragDropEffects.Move);
			}

			base.OnMouseMove (e);
		}
		#endregion

		#region Properties
		/// <summary>
		/// while in the collection of panels in the ocxPanelList, this is the index of the
		/// panel in that collection.
		/// </summary>
		/// <remarks>
		/// This is used to reorder the panels to see which is next, prev etc.
		/// </remarks>
		[Browsable(false)]
		public int OrdinalPosition {
			get { return m_OrdinalPosition; }
			set {
				// Unchanged values are ignored so derived classes only react to real moves.
				if (value == m_OrdinalPosition) return;
				
				m_OrdinalPosition = value;
				OnOrdinalPositionChanged();
			}
		}
		#endregion
		#region Non-designer code
		protected virtual void OnOrdinalPositionChanged() {

		}
		/// <summary>
		/// AllowDrop must stay true or this panel never receives OnDragOver.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxPanelListPanel));
			this.SuspendLayout();

			this.Name = "ocxPanelListPanel";
			this.AllowDrop = true;
			this.BackColor = Color.FromName( "Control");
			this.Margin = new Padding( Margin.Left, 1, Margin.Right, 1);

			this.ResumeLayout(false);
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// performs a swap of the info in the two panels' screen location
		/// </summary>
		private void SwapPanels(ocxPanelListPanel x, ocxPanelListPanel y) {
			// Layout is suspended so the parent does not lay out between the two moves. TabIndex
			// is swapped with Top so keyboard order follows screen order.
			Parent.SuspendLayout();
			int tmp = y.Top;
			y.Top = x.Top;
			x.Top = tmp;
			tmp = y.TabIndex;
			y.TabIndex = x.TabIndex;
			x.TabIndex = tmp;
			Parent.ResumeLayout();
		}

		#endregion

		/// <summary>
		/// AfterPanelSwap is raised only after both panels have moved, and it carries the other
		/// panel.
		/// </summary>
		public void SwapWith( ocxPanelListPanel panel) {
			SwapPanels( this, panel);
			AfterPanelSwapEventArgs args = new AfterPanelSwapEventArgs( panel);
			OnAfterPanelSwap( args);
		}

		private IContainer components;
		private int m_OrdinalPosition;

	}
}
