/*
 * Draws light gray grid lines at a fixed pixel spacing onto a Graphics surface. It can draw across
 * a whole area, over a narrow vertical strip as new points arrive, or only inside a clip
 * rectangle. The strip and clip methods test pixel positions against multiples of the spacing, so
 * their partial redraws line up with the lines of a full draw.
 */
using System.Drawing;

namespace DORDEREX.Stress
{
    class MajorGrid
    {
        /// <summary>
        /// Spacing in pixels between lines. It must be positive, because the while loops advance by
        /// it and the modulo tests divide by it.
        /// </summary>
        private int m_MajorGrid;
        public Pen Gp;

        public MajorGrid(int MajorGrid)
        {
            m_MajorGrid = MajorGrid;
            Gp = new Pen(Color.LightGray);
        }

        public void DrawGrid(Graphics grfx, int Width, int Height)
        {
            int ypos = 0, xpos = 0;
            while (ypos < Height)
            {
                grfx.DrawLine(Gp, 0, ypos, Width, ypos);
                ypos += m_MajorGrid;
            }
            while (xpos < Width)
            {
                grfx.DrawLine(Gp, xpos, 0, xpos, Height);
                xpos += m_MajorGrid;
            }
        }

        /// <summary>
        /// Redraws only columns CurX through CurX+NumPoints-1. For example, spacing 25, CurX 90 and
        /// NumPoints 20 give horizontal segments from 90 to 110 and one vertical line, at 100.
        /// </summary>
        public void DrawRtGrid(Graphics grfx, int CurX, int NumPoints, int Width, int Height)
        {
            if (NumPoints <= 0)
                return;

            int nNumPoints = CurX + NumPoints;
            int ypos = 0;
            while (ypos < Height)
            {
                grfx.DrawLine(Gp, CurX, ypos, nNumPoints, ypos);
                ypos += m_MajorGrid;
            }
            for (int ix = CurX; ix < (nNumPoints); ix++)
            {
                if (ix % m_MajorGrid == 0)
                    grfx.DrawLine(Gp, ix, 0, ix, Height);
            }
        }

        /// <summary>
        /// Both loops include Bottom and Right, so a line lying exactly on the rectangle's far edge
        /// is also drawn.
        /// </summary>
        public void DrawClipGrid(Graphics grfx, Rectangle clipRect)
        {
            for (int i = clipRect.Y; i <= clipRect.Bottom; i++)
            {
                if (i % m_MajorGrid == 0)
                    grfx.DrawLine(Gp, clipRect.X, i, clipRect.Right, i);
            }
            for (int i = clipRect.X; i <= clipRect.Right; i++)
            {
                if (i % m_MajorGrid == 0)
                    grfx.DrawLine(Gp, i, clipRect.Y, i, clipRect.Bottom);
            }
        }
    }
}
