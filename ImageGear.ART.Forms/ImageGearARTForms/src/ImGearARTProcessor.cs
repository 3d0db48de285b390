/*
 * Holds the shared state and helpers of the annotation mouse processors: a page view, its
 * Graphics, the annotation page and the current mark. InteractionAreaLimiter clamps points and
 * rectangles to the image bounds when InteractionArea is Image, converting device points to image
 * coordinates and back, and PointArray runs each stored point through it. HitTest probes a small
 * cross of pixels around the pointer, so marks near it still count as hit. Subclasses supply the
 * mouse handlers, Complete and OnScroll. The PageView setter wires OnScroll to scrolling and must
 * run before any coordinate conversion, which the constructor ensures.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Windows.Forms;
using ImageGear.Display;
namespace ImageGear.ART.Forms
{
	internal abstract class ImGearARTProcessor
	{
        #region Protected members
        protected ImGearPageView m_PageView     = null;
        protected Graphics       m_Graphics     = null;
        protected ImGearARTPage  m_ARTPage      = null;
        /// <summary>
        /// Pointer positions in device coordinates; subclasses write the current mouse position
        /// into its last slot on every move.
        /// </summary>
        protected PointArray     m_SelPoints    = null;
        /// <summary>
        /// The mark that a mouse-down began interacting with, read later by the move and up
        /// handlers.
        /// </summary>
        protected ImGearARTMark  m_CurMark      = null;
        protected InteractionAreaLimiter m_interactionLimiter = null;
        /// <summary>
        /// Device, the default, leaves points unchanged; Image clamps them to the page bitmap.
        /// </summary>
        protected ImGearARTInteractionArea m_interactionArea = ImGearARTInteractionArea.Device;

        /// <summary>
        /// Point buffer whose writes pass through the limiter, so a stored point is already clamped
        /// to the interaction area.
        /// </summary>
        protected internal class PointArray
        {
            protected InteractionAreaLimiter m_interactionLimiter = null;
            protected Point[] m_array = null;

            /// <summary>
            /// Starts with one point at the origin, so index Length - 1 is valid at once.
            /// </summary>
            public PointArray(InteractionAreaLimiter interactionLimiter)
            {
                m_interactionLimiter = interactionLimiter;
                m_array = new Point[1];
            }

            public PointArray(InteractionAreaLimiter interactionLimiter, int arrayCapacity)
            {
                m_interactionLimiter = interactionLimiter;
                m_array = new Point[arrayCapacity];
            }

            /// <summary>
            /// Returns a copy, so changes to the result do not alter the buffer.
            /// </summary>
            public Point[] ToArray()
            {
                return (Point[])m_array.Clone();
            }

            /// <summary>
            /// Reads return the stored point, but writes store the clamped value, so reading back
            /// may differ from what was set.
            /// </summary>
            public virtual Point this[int index]
            {
                get
                {
                    return m_array[index];
                }
                set
                {
                    m_array[index] = m_interactionLimiter.Evaluate(value);
                }
            }

            public virtual int Length
            {
                get
                {
                    return m_array.Length;
                }
            }

            /// <summary>
            /// Grows by one through a full copy, costing time linear in the length; the added point
            /// is clamped like indexed writes.
            /// </summary>
            public virtual void Add(Point point)
            {
                Point[] array = new Point[m_array.Length + 1];

                for (int i = 0; i < m_array.Length; i++)
                {
                    array[i] = m_array[i];
                }

                point = m_interactionLimiter.Evaluate(point);

                array[m_array.Length] = point;
                m_array = array;
            }

            /// <summary>
            /// Keeps at least one point: on a one-element buffer it does nothing, so Length - 1
            /// stays a valid index.
            /// </summary>
            public virtual void RemoveLast()
            {
                if (m_array.Length > 1)
                {
                    Point[] array = new Point[m_array.Length - 1];

                    for (int i = 0; i < (array.Length); i++)
                    {
                        array[i] = m_array[i];
                    }
                    m_array = array;
                }
            }
        }

        /// <summary>
        /// Bounds points and rectangles by the page bitmap's size when the owning processor's
        /// InteractionArea is Image, and passes them through otherwise. It reads the processor's
        /// view, Graphics and page on each call, so those must be set first.
        /// </summary>
        protected internal class InteractionAreaLimiter
        {
            public InteractionAreaLimiter(ImGearARTProcessor processor)
            {
                m_processor = processor;
            }

            /// <summary>
            /// Works in image coordinates and returns a new point; each axis clamps to 0..width or
            /// 0..height inclusive, so with width 100 the point (120, -5) becomes (100, 0).
            /// </summary>
            public IImGearPoint Evaluate(IImGearPoint point)
            {
                IImGearPoint newPoint = new ImGearPoint(point);
                if (m_processor.InteractionArea == ImGearARTInteractionArea.Image)
                {
                    int width = m_processor.m_PageView.Display.Page.DIB.Width;
                    int height = m_processor.m_PageView.Display.Page.DIB.Height;

                    if (point.X > width)
                    {
                        newPoint.X = width;
                    }
                    if (point.Y > height)
                    {
                        newPoint.Y = height;
                    }
                    if (point.X < 0)
                    {
                        newPoint.X = 0;
                    }
                    if (point.Y < 0)
                    {
                        newPoint.Y = 0;
                    }
                }
                return newPoint;
            }

            /// <summary>
            /// Shrinks a move delta so the moved rectangle stays in the image. With width 100,
            /// Right 90 and dx 20, the offset puts Right at 110 and clamping brings it to 100, so dx
            /// becomes 100 - 90 = 10.
            /// </summary>
            public void Evaluate(IImGearRectangle rect, ref int dx, ref int dy)
            {
                if (rect == null)
                {
                    return;
                }
                if (m_processor.InteractionArea == ImGearARTInteractionArea.Image)
                {

                    int initLeft   = rect.Left;
                    int initTop    = rect.Top;
                    int initRight  = rect.Right;
                    int initBottom = rect.Bottom;

                    // Moves the rectangle by the full delta first, so the clamped result shows how
                    // far each edge could actually go.
                    rect.Offset(dx, dy);
                    IImGearRectangle minMaxRect = this.Evaluate(rect);

                    // The sign of the delta picks the leading edge, and a negative or zero delta
                    // is measured at the left or top. For Left 5 and dx -10, Left becomes -5,
                    // clamps to 0, and dx becomes 0 - 5 = -5.
                    dx = (dx > 0) ? (minMaxRect.Right - initRight) : (minMaxRect.Left - initLeft);
                    dy = (dy > 0) ?  (minMaxRect.Bottom - initBottom) : (minMaxRect.Top - initTop);
                }
            }

            /// <summary>
            /// Clamps both corners on their own, so a rectangle lying wholly past the right edge
            /// collapses to zero width at the border.
            /// </summary>
            public IImGearRectangle Evaluate(IImGearRectangle rect)
            {
                IImGearPoint leftTopPoint = Evaluate(new ImGearPoint(rect.Left, rect.Top));
                IImGearPoint bottomRightPoint = Evaluate(new ImGearPoint(rect.Right, rect.Bottom));

                IImGearRectangle newRect = new ImGearRectangle(leftTopPoint, bottomRightPoint);

                return newRect;
            }

            /// <summary>
            /// Takes a device point, converts it to image coordinates, clamps it there and converts
            /// it back, so the result lands on the device position of the nearest image border
            /// point.
            /// </summary>
            public Point Evaluate(Point point)
            {
                if (m_processor.InteractionArea == ImGearARTInteractionArea.Image)
                {
                    ImGearPoint[] converted = new ImGearPoint[]{new ImGearPoint(point.X, point.Y)};
                    m_processor.m_ARTPage.ConvertCoordinates(m_processor.m_PageView,
                                                       m_processor.m_PageView.Display,
                                                       m_processor.m_Graphics,
                                                       ImGearCoordConvModes.DEVICE_TO_IMAGE, converted);
                    converted[0] = (ImGearPoint)Evaluate(converted[0]);
                    m_processor.m_ARTPage.ConvertCoordinates(m_processor.m_PageView,
                                                       m_processor.m_PageView.Display,
                                                       m_processor.m_Graphics,
                                                       ImGearCoordConvModes.IMAGE_TO_DEVICE, converted);

                    return new Point(converted[0].X, converted[0].Y);
                }
                
                return point;
            }

            /// <summary>
            /// Tests in image coordinates with inclusive bounds, so a point exactly on the width or
            /// height is inside; in Device mode nothing counts as outside.
            /// </summary>
            public bool IsPointOutOfArea(Point point)
            {
                if (m_processor.InteractionArea == ImGearARTInteractionArea.Image)
                {
                    int width = m_processor.m_PageView.Display.Page.DIB.Width;
                    int height = m_processor.m_PageView.Display.Page.DIB.Height;

                    ImGearPoint[] converted = new ImGearPoint[]{new ImGearPoint(point.X, point.Y)};
                    m_processor.m_ARTPage.ConvertCoordinates(m_processor.m_PageView,
                                                       m_processor.m_PageView.Display,
                                                       m_processor.m_Graphics,
                                                       ImGearCoordConvModes.DEVICE_TO_IMAGE, converted);

                    return (converted[0].X < 0 ||
                            converted[0].Y < 0 ||
                            converted[0].X > width ||
                            converted[0].Y > height);
                }
                return false;
            }
            private ImGearARTProcessor m_processor;
        }
        #endregion
		public		abstract				void SetCursor(int X, int Y);
        public		abstract				void MouseDown(object sender, MouseEventArgs e);
		public		abstract				void MouseUp  (object sender, MouseEventArgs e);
		public		abstract				void MouseMove(object sender, MouseEventArgs e);
		public		abstract				void Complete ();
        internal    abstract                void OnScroll(object sender, EventArgs e);
		public		ImGearPageView			PageView
		{
			get  
            {
                return m_PageView;
            }
			// Subscribes OnScroll to the view's Scroll event and creates a Graphics from the view
			// for coordinate conversion and hit tests; the value must not be null, since it is
			// dereferenced.
			set  
			{
				m_PageView = value;
                m_PageView.Scroll +=new ScrollEventHandler(OnScroll);
				m_Graphics = value.CreateGraphics();
			}
		}
		public		virtual ImGearARTPage	Page
		{
			get 
            { 
                return m_ARTPage; 
            }
			set 
			{ 
				// Lets the current interaction finish against the old page before the page
				// changes.
				Complete(); 
				m_ARTPage = value; 
			}
		}
        public virtual ImGearARTInteractionArea InteractionArea 
        { 
            get 
            { 
                return m_interactionArea; 
            }
            set 
            {
                this.m_interactionArea = value;
            } 
        }
		public		ImGearARTForms.DelegateHotSpotAction	HotSpotAction = null;
		public		ImGearARTForms.DelegateButtonAction	ButtonAction  = null;
		public		bool						AggregateSelect	= false;
		public		ImGearARTToolBar			ToolBar			= null;

        #region Public methods
        /// <summary>
        /// Setting PageView through the property first creates the Graphics that the limiter and
        /// HitTest need; the one-slot point buffer makes index Length - 1 valid for the first mouse
        /// move.
        /// </summary>
        public ImGearARTProcessor(ImGearPageView PageView, ImGearARTPage Page) : base()
        {
            this.PageView = PageView;
            m_ARTPage = Page;
            m_interactionLimiter = new InteractionAreaLimiter(this);
            m_interactionArea = ImGearARTInteractionArea.Device;
            m_SelPoints = new PointArray(m_interactionLimiter, 1);
        }

		public int HitTest(int X, int Y)
		{
            // Probes the pointer, then one and two pixels left and right, then one and two pixels
            // up and down, in that order.
            ImGearPoint[] offsets = 
                new ImGearPoint[]{new ImGearPoint(X, Y),
							      new ImGearPoint(X - 1, Y),
							      new ImGearPoint(X + 1, Y),
							      new ImGearPoint(X - 2, Y),
							      new ImGearPoint(X + 2, Y),
							      new ImGearPoint(X, Y - 1),
							      new ImGearPoint(X, Y + 1),
							      new ImGearPoint(X, Y - 2),
							      new ImGearPoint(X, Y + 2)};

			int Index = -1;
			// Stops at the first probe that hits, so the nearer probes win: if a mark lies only at
			// X + 2, the first four probes miss and the fifth returns its index. With no hit the
			// result stays -1.
			for (int i = 0; i < offsets.Length; i++)
			{
				Index = m_ARTPage.HitTest( offsets[i], m_PageView, m_PageView.Display, m_Graphics, 0,0);
				if (Index >= 0)
					break;
			}
			return Index;
		}
        #endregion
    }
}
