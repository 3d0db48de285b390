/*
 * Draws a ruled grid on a Graphics surface, with major lines every five minor spacings and
 * optional minor lines between them, in one of three color pairs. The constructor sets the spacing
 * and creates both pens. GridColor recolors those same pens, and DrawMajorMinorGrid uses whichever
 * colors are current, so a color change shows on the next draw.
 */
using System.Drawing;

namespace DORDEREX.Stress
{
    internal class MajorMinorGrid
    {
        protected bool m_bShowMinorGrid;
        protected int m_MajorGrid;
        protected int m_MinorGrid;
        private Pen m_PenMinor;
        private Pen m_PenMajor;
        private GRID_COLOR m_GridColor;


        public MajorMinorGrid(int majorGrid, bool bShowMinorGrid)
        {
            this.MajorGrid = majorGrid;
            m_bShowMinorGrid = bShowMinorGrid;
            m_PenMinor = new Pen(Color.LightGray, 0.25f);
            m_PenMajor = new Pen(Color.Gray, 0.5f);
            // The pens already carry the gray pair, so the result is the same even if the setter
            // returns early because the field already equals BLACK.
            GridColor = GRID_COLOR.BLACK;
        }

        //set major grid and minor grid are hard coded to 5 separate lines
        //
        public int MajorGrid
        {
            get { return m_MajorGrid; }
            set
            {
                // Integer division snaps the major spacing down to a multiple of five: 47 gives a
                // minor spacing of 9 and a major spacing of 45. Values below 5 give a spacing of
                // 0.
                m_MinorGrid = value / 5;
                m_MajorGrid = m_MinorGrid * 5;
            }
        }


        public int MinorGrid
        {
            get { return m_MinorGrid; }
            // Sets only the minor spacing; the major spacing stays as MajorGrid last derived it.
            set { m_MinorGrid = value; }
        }

        public bool ShowMinorGrid
        {
            get { return m_bShowMinorGrid; }
            set { m_bShowMinorGrid = value; }
        }

        public GRID_COLOR GridColor
        {
            get { return m_GridColor; }
            set
            {
                if (m_GridColor == value)
                {
                    return;
                }
                m_GridColor = value;
                Color major;
                Color minor;

                switch (m_GridColor)
                {
                    case GRID_COLOR.RED:
                        {
                            major = Color.DarkOrange;
                            minor = Color.PeachPuff;
                        }
                        break;
                    case GRID_COLOR.GREEN:
                        {
                            major = Color.Green;
                            minor = Color.DarkSeaGreen;
                        }
                        break;
                    // Any value other than RED or GREEN gets the gray pair.
                    default:
                    case GRID_COLOR.BLACK:
                        {
                            major = Color.Gray;
                            minor = Color.LightGray;
                        }
                        break;
                }
                m_PenMinor.Color = minor;
                m_PenMajor.Color = major;
            }
        }

        // draws major (and maybe minor) grid lines on graphic context
        // assumes context is zeroed at upper left corner of control
        //
        public void DrawMajorMinorGrid(Graphics grfx, int Width, int Height)
        {
            int line = 0;
            int index = 0;

            // With minor lines hidden, the major lines use the light, thin pen. Only when minor
            // lines are shown do the majors switch to the darker, heavier pen.
            Pen penUse = m_PenMinor;
            if (m_bShowMinorGrid)
            {
                penUse = m_PenMajor;
                while (line <= Height)
                {
                    // The step comes before the draw, so the first line sits one spacing below the
                    // top, not at 0. The last line drawn may lie up to one spacing past Height.
                    line += m_MinorGrid;
                    grfx.DrawLine(m_PenMinor, 0, line, Width, line);
                }
                while (index < Width)
                {
                    index += m_MinorGrid;
                    grfx.DrawLine(m_PenMinor, index, 0, index, Height);
                }
            }

            index = line = 0;
            int cnt = 0;
            while (line <= Height)
            {
                cnt++;
                line += m_MajorGrid;
                grfx.DrawLine(penUse, 0, line, Width, line);
            }

            cnt = 0;
            while (index < Width)
            {
                index += m_MajorGrid;
                grfx.DrawLine(penUse, index, 0, index, Height);
            }
        }
    }
}
