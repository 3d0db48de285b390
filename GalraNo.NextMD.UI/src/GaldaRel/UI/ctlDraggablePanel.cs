/*
 * Lets the user drag a panel around its parent with the left mouse button. It starts a
 * drag-and-drop operation that carries the panel itself and repositions the panel on each
 * drag-over.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    [DesignerCategory("code")]
    class ctlDraggablePanel : Panel
    {
        Point m_DragStartedAt;
        Point m_LocationAtDragStart;
        public ctlDraggablePanel()
        {
            AllowDrop = true;

        }

        protected override void OnDragOver(DragEventArgs drgevent)
        {
            base.OnDragOver(drgevent);

            Point desiredLocation = Location;

            if (DesignMode) return;
            if (drgevent.Data.GetDataPresent(this.GetType()))
            {
                // Control.MousePosition is in screen coordinates, so only the offset from the
                // start point matters. For example, a start at (100,50) with location (10,10) and
                // the mouse now at (130,40) gives location (40,0).
                desiredLocation.Y = m_LocationAtDragStart.Y + (Control.MousePosition.Y - m_DragStartedAt.Y);
                desiredLocation.X = m_LocationAtDragStart.X + (Control.MousePosition.X - m_DragStartedAt.X);
                Location = desiredLocation;
                drgevent.Effect = DragDropEffects.Move;
            }
        }
        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (DesignMode) return;
            if (e.Button == System.Windows.Forms.MouseButtons.Left)
            {
                // Both anchors are captured before DoDragDrop, which blocks until the drop
                // finishes, so OnDragOver reads them during the drag.
                m_DragStartedAt = Control.MousePosition;
                m_LocationAtDragStart = Location;
                DoDragDrop(this, DragDropEffects.Move);
            }
            base.OnMouseMove(e);
        }
    }
}
