/*
 * Wraps an XML callout record in a change-notifying object and draws it, and defines a four-sided
 * thickness value type with value equality. Every callout property reads and writes the shared
 * XmlCallout record directly, so edits made through this wrapper and edits seen in the XML stay
 * the same data. DrawCallout picks an anchor point on one edge of a rectangle facing the tip
 * point, then draws a line or filled triangle from that anchor to the tip.
 */
using System;
using ImageGear.ART.XML;
using System.Drawing;
using App.Annotations;
using INotifyPropertyChanged = System.ComponentModel.INotifyPropertyChanged;

namespace ImageGear.ART
{
    public class ImGearARTCallout : INotifyPropertyChanged
    {
        /// <summary>
        /// Backing record for every property; the wrapper keeps no separate copies of type,
        /// position or line.
        /// </summary>
        internal ImGearARTXMLcallout XmlCallout;

        internal ImGearARTCallout(ImGearARTXMLcallout callout)
        {
            XmlCallout = callout;
        }

        public ImGearARTCallout(ImGearARTCalloutType type, int pointX, int pointY)
        {
            XmlCallout = XmlConverter.CreateCallout((int)type, pointX, pointY);
        }

        public ImGearARTCallout(ImGearARTCalloutType type, int pointX, int pointY, ImGearARTBorder line)
        {
            XmlCallout = XmlConverter.CreateCallout((int)type, pointX, pointY, line);
        }

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
        protected void OnPropertyChanged(string name)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(name));
        }

        /// <summary>
        /// Like X, Y and Line, the setter raises PropertyChanged only when the stored value
        /// actually differs, so assigning the current value stays silent.
        /// </summary>
        public ImGearARTCalloutType Type
        {
            get { return (ImGearARTCalloutType)XmlCallout.Type; }
            set 
            {
                if (XmlCallout.Type != (int)value)
                {
                    XmlCallout.Type = (int)value;
                    OnPropertyChanged(StringTable.ReadString(0x15CD));
                }
            }
        }

        public int X
        {
            get { return XmlCallout.X; }
            set
            {
                if (XmlCallout.X != value)
                {
                    XmlCallout.X = value;
                    OnPropertyChanged(StringTable.ReadString(0x0072));
                }
            }
        }

        public int Y
        {
            get { return XmlCallout.Y; }
            set
            {
                if (XmlCallout.Y != value)
                {
                    XmlCallout.Y = value;
                    OnPropertyChanged(StringTable.ReadString(0x0075));
                }
            }
        }

        public ImGearARTBorder Line
        {
            get
            {
                // A new border wrapper is built from the XML line on each read, and
                // lineMonitorChanged is hooked to it so edits made through that border are
                // reported as a change of this callout's Line.
                ImGearARTBorder line = XmlConverter.ToBorder(XmlCallout.Line);
                if (line != null)
                    line.PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(lineMonitorChanged);
                return line;
            }
            set
            {
                ImGearARTXMLline xmlLine = XmlConverter.ToXmlLine(value);
                // Compared by reference after conversion, so only replacing the underlying XML
                // line object counts as a change.
                if ((object)XmlCallout.Line != (object)xmlLine)
                {
                    XmlCallout.Line = xmlLine;
                    OnPropertyChanged(StringTable.ReadString(0x15D6));
                }
            }
        }

        private void lineMonitorChanged(Object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            // A border obtained earlier may no longer wrap the current line after Line was
            // reassigned; its edits are then ignored rather than reported for this callout.
            if ((object)((ImGearARTBorder)sender).xmlLine == (object)XmlCallout.Line)
                OnPropertyChanged(StringTable.ReadString(0x15D6));
        }

        /// <summary>
        /// p1 is the tip; bounds.Height must be nonzero because it is used as a divisor. The two
        /// diagonals of bounds split the plane into right, top, bottom and left regions, and p1's
        /// region picks the edge carrying the anchor p2. Integer arithmetic throughout: with bounds
        /// (0,0,100,50) and p1 (150,10), dx-dy*W/H is 150-20=130&gt;0 and (150-100)+20=70&gt;0, so
        /// the right edge is chosen; height is 50/8=6 and, since 10&lt;25, p2 is (100,12).
        /// </summary>
        internal Object DrawCallout(Graphics g, Pen pen, Brush brush, Rectangle bounds, Point p1)
        {
            Point p2;
            int width=0;
            int height=0;

            p2= new Point(p1.X-bounds.Left, p1.Y-bounds.Top);
            // Positive when p1 lies on the upper-right side of the diagonal from the top-left to
            // the bottom-right corner.
            if (p2.X-p2.Y*bounds.Width/bounds.Height>0)
            {
                p2= new Point(p1.X-bounds.Right, p1.Y-bounds.Top);
                // Positive when p1 lies on the lower-right side of the opposite diagonal, from the
                // top-right to the bottom-left corner.
                if (p2.X + p2.Y*bounds.Width/bounds.Height>0)
                {
                    // Half the triangle base is set along the edge the anchor sits on: height for
                    // the left and right edges, width for the top and bottom edges; the other
                    // stays zero.
                    height= bounds.Height/8; 
                    // The anchor goes to the quarter or three-quarter point of the edge, whichever
                    // half is nearer the tip.
                    if (p1.Y<bounds.Top+bounds.Height/2)
                        p2=new Point(bounds.Right,bounds.Top+bounds.Height/4);
                    else
                        p2=new Point(bounds.Right,bounds.Top+bounds.Height*3/4);
                        
                }
                else
                {
                    width=bounds.Width/8; 
                    if (p1.X<bounds.Left+bounds.Width/2)
                        p2=new Point(bounds.Left+bounds.Width/4,bounds.Top);
                    else
                        p2=new Point(bounds.Left+bounds.Width*3/4,bounds.Top);
                }
            }
            else
            {
                p2= new Point(p1.X-bounds.Right, p1.Y-bounds.Top);
                if (p2.X + p2.Y*bounds.Width/bounds.Height>0)
                {
                    width=bounds.Width/8; 
                    if (p1.X<bounds.Left+bounds.Width/2)
                        p2=new Point(bounds.Left+bounds.Width/4,bounds.Bottom);
                    else
                        p2=new Point(bounds.Left+bounds.Width*3/4,bounds.Bottom);        
                }
                else
                {
                    height= bounds.Height/8; 
                    if (p1.Y<bounds.Top+bounds.Height/2)
                        p2=new Point(bounds.Left,bounds.Top+bounds.Height/4);
                    else
                        p2=new Point(bounds.Left,bounds.Top+bounds.Height*3/4);
                }
            }
            
            switch (Type)
            {
                case ImGearARTCalloutType.LINE:
                    if (pen!=null)
                        g.DrawLine(pen, p2, p1);
                    // The line case returns the unchanged rectangle, boxed as an object.
                    return bounds;

                case ImGearARTCalloutType.TRIANGLE:
                    Point[] points = new Point[3];
                    // The base endpoints straddle p2 along its edge: in the example they are
                    // (100,6) and (100,18), with the tip (150,10) as the third corner.
                    points[0].X=p2.X-width; points[0].Y=p2.Y-height;
                    points[1].X = p2.X + width; points[1].Y = p2.Y+height;
                    points[2].X = p1.X; points[2].Y = p1.Y;
                    if (brush != null)
                        g.FillPolygon(brush, points);
                    // Only the two sides meeting at the tip are stroked; the base lies on the
                    // rectangle edge and is left undrawn.
                    if (pen != null)
                    {
                        g.DrawLine(pen, p1, points[0]);
                        g.DrawLine(pen, p1, points[1]);
                    }
                    // Builds a six-point outline of the rectangle that starts at one base
                    // endpoint, walks the four corners away from the gap, and ends at the other
                    // endpoint, leaving the triangle base open.
                    Point[] clip = new Point[6];
                    clip[0]=points[0];
                    clip[5]=points[1];
                    // The edge tests run in this order, so an anchor that matches several edges is
                    // treated as lying on the first one that matches.
                    if (p2.X == bounds.Left)
                    {
                        clip[1]=new Point(bounds.Left,bounds.Top);
                        clip[2] = new Point(bounds.Right, bounds.Top);
                        clip[3] = new Point(bounds.Right, bounds.Bottom);
                        clip[4] = new Point(bounds.Left, bounds.Bottom);
                    }
                    else if (p2.X == bounds.Right)
                    {
                        clip[1] = new Point(bounds.Right, bounds.Top);
                        clip[2] = new Point(bounds.Left, bounds.Top);
                        clip[3] = new Point(bounds.Left, bounds.Bottom);
                        clip[4] = new Point(bounds.Right, bounds.Bottom);
                    }
                    else if (p2.Y == bounds.Top)
                    {
                        clip[1] = new Point(bounds.Left, bounds.Top);
                        clip[2] = new Point(bounds.Left, bounds.Bottom);
                        clip[3] = new Point(bounds.Right, bounds.Bottom);
                        clip[4] = new Point(bounds.Right, bounds.Top);
                    }
                    else if (p2.Y == bounds.Bottom)
                    {
                        clip[1] = new Point(bounds.Left, bounds.Bottom);
                        clip[2]=new Point(bounds.Left,bounds.Top);
                        clip[3] = new Point(bounds.Right, bounds.Top);
                        clip[4] = new Point(bounds.Right, bounds.Bottom);
                    }

                    return clip;

                default:
                    // Any other callout type draws nothing and yields null.
                    return null;
            }
        }
    }

    /// <summary>
    /// Specifies the thickness of a frame around the four sides (Left, Top, Right, and Bottom).
    /// </summary>
    public struct ImGearARTThickness
    {
        /// <summary>
        /// Struct fields behind the four public side properties.
        /// </summary>
        private int m_bottom;
        private int m_left;
        private int m_right;
        private int m_top;

        /// <summary>
        /// Chaining to this() zeroes the fields first, which lets the constructor assign through
        /// the property setters.
        /// </summary>
        public ImGearARTThickness(int uniformLength)
            : this()
        {
            Left = Top = Right = Bottom = uniformLength;
        }

        public ImGearARTThickness(int left, int top, int right, int bottom)
            : this()
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        public static bool operator ==(ImGearARTThickness t1, ImGearARTThickness t2)
        {
            // Two thicknesses are equal when all four sides match.
            return t1.Left == t2.Left && t1.Right == t2.Right &&
                   t1.Top == t2.Top && t1.Bottom == t2.Bottom;
        }

        public static bool operator !=(ImGearARTThickness t1, ImGearARTThickness t2)
        {
            return !(t1 == t2);
        }

        // Public Properties

        public int Bottom
        {
            get { return m_bottom; }
            set { m_bottom = value; }
        }

        public int Left
        {
            get { return m_left; }
            set { m_left = value; }
        }

        public int Right
        {
            get { return m_right; }
            set { m_right = value; }
        }

        public int Top
        {
            get { return m_top; }
            set { m_top = value; }
        }

        public override bool Equals(Object obj)
        {
            // Anything that is not a boxed thickness, null included, compares unequal.
            if (obj is ImGearARTThickness)
            {
                ImGearARTThickness t = (ImGearARTThickness)obj;
                return t == this;
            }
            return false;
        }

        public bool Equals(ImGearARTThickness t)
        {
            return t == this;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }
}
