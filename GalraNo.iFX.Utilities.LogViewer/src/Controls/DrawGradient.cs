/*
 * Paints a control's background with a linear gradient, with optional rounded corners and a border
 * ring that is either solid or a reversed gradient. Designer-visible properties hold the colors,
 * mode, border and blend. The blend comes either from five custom factor and position values
 * parsed from comma-separated text, or from a preset chosen through SpectrumCentering. A control
 * calls PaintGradientBack from its paint handler. That method builds the brushes, applies the
 * blend through HandleBlendAndGamma and GetIntensitiesAndPositions, and fills the shapes made by
 * the path helpers. Rounded paints also leave behind a background path, and possibly a corner
 * clipping region, for the caller to read afterwards.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// ExpandableObjectConverter lets a property grid show an instance as an expandable group of
    /// its public properties, so a host control can expose a single DrawGradient property.
    /// </summary>
    [TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
    public class DrawGradient
    {
        /// <summary>
        /// Custom means paints use the two arrays below; any other value makes each paint use a
        /// fixed preset and leaves the arrays untouched.
        /// </summary>
        protected SpectrumTypes m_Spectrum = SpectrumTypes.Custom;

        /// <summary>
        /// Blend factors, one per position: 0 gives ColorBegin, 1 gives ColorEnd, and values
        /// between mix the two. The setters overwrite entries in place and never replace the array.
        /// </summary>
        protected float[] m_fRelativeIntensities = new float[] { 0.0F, 0.4F, 0.5F, 0.6F, 1.0F };
        /// <summary>
        /// Positions along the gradient, 0 at the start and 1 at the end, paired by index with the
        /// factors.
        /// </summary>
        protected float[] m_fRelativePositions = new float[] { 0.0F, 0.4F, 0.5F, 0.6F, 1.0F };
        /// <summary>
        /// Text form shown in the designer. The setters store the text as given whether or not the
        /// parse accepted it, so the string and the array can differ.
        /// </summary>
        protected String m_sRelativeIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
        protected String m_sRelativePositions = "0.0, 0.4, 0.5, 0.6, 1.0";
        /// <summary>
        /// Exact number of comma-separated values the text setters accept; it also fixes the index
        /// of the last position at 4.
        /// </summary>
        protected Int32 m_nNumElements = 5;

        protected Color m_cLeft = Color.White;
        protected Color m_cRight = Color.FromArgb(192, 0xd3, 0xf3);
        protected Color m_cBorderLeft = Color.Black;
        protected NGBorderStyles m_NGBorderStyle = NGBorderStyles.None;
        protected Int32 m_nBorderWidth = 1;
        protected Boolean m_bMatchParent = false;
        protected int m_nRoundEdgeRadius = 0;
        protected LinearGradientMode m_gmMode = LinearGradientMode.Vertical;
        /// <summary>
        /// Background path left by the latest rounded paint; null until one has happened, and not
        /// cleared by later square-cornered paints. Read through GetBackGroundRegion.
        /// </summary>
        private GraphicsPath m_gpEraseBackPath;
        /// <summary>
        /// Corner region outside the rounded outline, set only when painting the gradient panel
        /// type named in PaintGradientBack; otherwise it keeps its previous value.
        /// </summary>
        public Region rgnClippingRegion;

        public DrawGradient()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Always)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Bindable(true)]

        public String SpectRelIntensities
        {
            get
            {
                return m_sRelativeIntensities;
            }
            set
            {
                // Exceptions from text that does not parse as a number are not caught here and
                // reach the caller.
                GetFloatArrayFromString(value, ref m_fRelativeIntensities);
                m_sRelativeIntensities = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [Bindable(true)]
        [Browsable(true)]
        public String SpectRelPositions
        {
            get
            {
                return m_sRelativePositions;
            }
            set
            {
                GetFloatArrayFromString(value, ref m_fRelativePositions);
                if (m_fRelativePositions.Length > 0)
                {
                    // GDI+ accepts a Blend only when its positions start at 0 and end at 1, so
                    // both ends are pinned whatever the text says. For example, "0.2, 0.4, 0.5,
                    // 0.6, 0.8" is used as 0, 0.4, 0.5, 0.6, 1.
                    m_fRelativePositions[0] = 0.0F; //force this to be 0.0; 
                    m_fRelativePositions[m_nNumElements - 1] = 1.0F; //force this to be 1.0;
                }
                m_sRelativePositions = value;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Always)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Bindable(true)]
        protected void GetFloatArrayFromString(String sString, ref float[] fFloat)
        {
            String[] sArray;
            char[] delimiters = ",".ToCharArray(); ;
            sArray = sString.Split(delimiters, m_nNumElements);
            if (sArray.Length != m_nNumElements)
                return; //must have lenth = m_nNumElements;
            if (fFloat.Length != m_nNumElements)
                return; //must have lenth = m_nNumElements;
            for (int i = 0; i < sArray.Length; i++)
            {
                Decimal convertDec;
                convertDec = Convert.ToDecimal(sArray[i]);
                float fThis = (float)convertDec;
                if (fThis > 1.0 || fThis < 0.0)
                    return; //Doesn't parse, each element must be a floating point between 0 and 1
                fFloat[i] = fThis;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Bindable(true)]
        [Browsable(true)]
        public SpectrumTypes SpectrumCentering
        {
            get
            {
                return m_Spectrum;
            }
            set
            {
                m_Spectrum = value;
                // A preset is not copied into the custom arrays. Paints look it up afresh, so
                // switching back to Custom brings back the earlier custom values.
                if (m_Spectrum != SpectrumTypes.Custom)
                {
                    float[] i, p;
                    i = null; p = null;
                    GetIntensitiesAndPositions(ref i, ref p);
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Always)]
        [Bindable(true)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Color ColorBegin
        {
            get
            {
                return m_cLeft;
            }
            set
            {
                m_cLeft = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(true)]
        [Bindable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public Color ColorEnd
        {
            get
            {
                return m_cRight;
            }
            set
            {
                m_cRight = value;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Always)]
        [Browsable(true)]
        [Bindable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public LinearGradientMode GradientMode
        {
            get
            {
                return m_gmMode;
            }
            set
            {
                m_gmMode = value;
            }
        }

        /// <summary>
        /// When true and no area is given, the gradient is laid out over the parent's full extent,
        /// so it lines up with the parent instead of restarting at the control's corner.
        /// </summary>
        [Bindable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public Boolean MatchParentSize
        {
            get
            {
                return m_bMatchParent;
            }
            set
            {
                m_bMatchParent = value;
            }
        }

        /// <summary>
        /// Corner radius in pixels. 0 paints square corners; above 0 switches PaintGradientBack to
        /// rounded paths and raises its minimum painted size to 2 × radius + 2.
        /// </summary>
        public Int32 RoundedEdgeRadius
        {
            get
            {
                return m_nRoundEdgeRadius;
            }
            set
            {
                m_nRoundEdgeRadius = value;
            }
        }

        [Bindable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public NGBorderStyles NGBorder
        {
            get
            {
                return m_NGBorderStyle;
            }
            set
            {
                m_NGBorderStyle = value;
            }
        }

        /// <summary>
        /// Thickness of the border ring, inset from the outer edge. With rounded corners, a value
        /// below 1 drops the border entirely.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Always)]
        [Bindable(true)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Int32 NGBorderWidth
        {
            get
            {
                return m_nBorderWidth;
            }
            set
            {
                m_nBorderWidth = value;
            }
        }

        /// <summary>
        /// Solid border color; the ReverseGradient style ignores it and uses ColorEnd-to-ColorBegin
        /// instead.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Always)]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Bindable(true)]
        public Color NGBorderBeginColor
        {
            get
            {
                return m_cBorderLeft;
            }
            set
            {
                m_cBorderLeft = value;
            }
        }

        /// <summary>
        /// Paints over the whole control, or over its parent's extent when MatchParentSize is set;
        /// the empty area tells the overload to work that out.
        /// </summary>
        public void PaintGradientBack(Control ctlThis, PaintEventArgs e)
        {
            PaintGradientBack(ctlThis, e, new Rectangle(0, 0, 0, 0));
        }

        /// <summary>
        /// Paints into e.Graphics in the control's coordinates. An area with zero width or height
        /// means the area is derived; any other area is used as given. Any failure, including a
        /// missing Parent while MatchParentSize is on, is traced and then rethrown through
        /// CatchHandler.
        /// </summary>
        public void PaintGradientBack(Control ctlThis, PaintEventArgs e, Rectangle area)
        {
            int nLine = 0;
            try
            {
                // A collapsed control has nothing to paint.
                if (ctlThis.Width == 0 || ctlThis.Height == 0)
                    return;

                Rectangle rcRect = Rectangle.Empty;
                if (area.Width == 0 || area.Height == 0)
                {
                    if (!m_bMatchParent)
                        rcRect = new Rectangle(0, 0, ctlThis.Width, ctlThis.Height);
                    else
                    {
                        // Offsetting by minus the control's location puts the parent's top-left
                        // corner at the origin. Example: a control at (10, 20) in a 200×100 parent
                        // gives (-10, -20, 200, 100), so the gradient spans the parent.
                        Point ptLocation = new Point(-ctlThis.Location.X, -ctlThis.Location.Y);
                        Size szNew = new Size(-ctlThis.Location.X + ctlThis.Parent.Width - ptLocation.X, -ctlThis.Location.Y + ctlThis.Parent.Height - ptLocation.Y);
                        rcRect = new Rectangle(ptLocation, szNew);
                    }
                }
                else
                    rcRect = area;
                // Leaves room for two corner arcs plus a pixel, and keeps the brush rectangle
                // non-empty. With radius 5, an 8×30 area grows to 12×30.
                if (rcRect.Width < (m_nRoundEdgeRadius * 2 + 2))
                    rcRect.Width = m_nRoundEdgeRadius * 2 + 2;
                if (rcRect.Height < (m_nRoundEdgeRadius * 2 + 2))
                    rcRect.Height = m_nRoundEdgeRadius * 2 + 2;
                //Create the gradients
                LinearGradientBrush lBrush = new LinearGradientBrush(rcRect, m_cLeft, m_cRight, m_gmMode);
                // Same rectangle with the colors swapped, used only to fill a ReverseGradient
                // border.
                LinearGradientBrush lBrushReverse = new LinearGradientBrush(rcRect, m_cRight, m_cLeft, m_gmMode);

                SolidBrush sBrushBorder = new SolidBrush(m_cBorderLeft);

                Blend bGradient = new Blend();

                // Both brushes share one Blend object, so they carry identical factors and
                // positions.
                HandleBlendAndGamma(bGradient, lBrush);
                HandleBlendAndGamma(bGradient, lBrushReverse);
                if (m_nRoundEdgeRadius > 0)
                {
                    GraphicsPath gp, gpInnerRect;
                    GraphicsPath gpBorder;
                    gp = null; gpInnerRect = null; gpBorder = null;
                    Rectangle rcInner = new Rectangle(rcRect.X, rcRect.Y, rcRect.Width, rcRect.Height);
                    // A negative inflate shrinks each side by the border width: a 100×50 rectangle
                    // with width 2 gives a 96×46 inner rectangle at (x+2, y+2).
                    rcInner.Inflate(m_nBorderWidth * -1, m_nBorderWidth * -1);
                    CreateRoundedRectPath(ref gp, rcRect, m_nRoundEdgeRadius);
                    CreateRoundedRectPath(ref gpInnerRect, rcInner, m_nRoundEdgeRadius);

                    GraphicsPath gpRoundedCorners = null;

                    // The false flag yields the four straight border-width strips along the edges
                    // rather than the corner slivers.
                    CreateRoundedRectCorners(ref gpRoundedCorners, rcRect, m_nRoundEdgeRadius, false);

                    // Rebuilt on each rounded paint from the full rectangle, the inner rounded
                    // outline and the edge strips. A region later made from it follows this path's
                    // fill mode over the overlapping parts.
                    m_gpEraseBackPath = new GraphicsPath();
                    m_gpEraseBackPath.AddRectangle(rcRect);
                    m_gpEraseBackPath.AddPath(gpInnerRect, true);
                    m_gpEraseBackPath.AddPath(gpRoundedCorners, true);

                    // With no border, or a width below 1, the outer rounded shape is filled in one
                    // go.
                    if (m_NGBorderStyle == NGBorderStyles.None || m_nBorderWidth < 1)
                        e.Graphics.FillPath(lBrush, gp);
                    else
                    {
                        // Puts the outer and inner outlines in one path, so GraphicsPath's default
                        // alternate fill mode paints only the ring between them. The interior is
                        // filled first with the normal gradient.
                        gpBorder = new GraphicsPath();
                        gpBorder.AddPath(gp, true);
                        gpBorder.AddPath(gpInnerRect, true);
                        e.Graphics.FillPath(lBrush, gpInnerRect);
                        if (m_NGBorderStyle == NGBorderStyles.ReverseGradient)
                            e.Graphics.FillPath(lBrushReverse, gpBorder);
                        else
                            e.Graphics.FillPath(sBrushBorder, gpBorder);
                        gpBorder.Dispose();
                    }
                    // The corner region is published only when the runtime type name matches
                    // exactly. The rectangle XORed with the rounded outline leaves the four corner
                    // areas outside the curve.
                    var ctlType = ctlThis.GetType();
                    if (ctlType.ToString() == "GalraNo.Controls.WinForms.Panels.GradientPanel")
                    {
                        Region rgRectangle = new Region(rcRect);
                        Region rgInner = new Region(gp);
                        rgRectangle.Xor(rgInner);
                        rgnClippingRegion = rgRectangle;
                    }
                }
                else
                {
                    // Square corners: None fills the whole rectangle, and any other style paints a
                    // ring m_nBorderWidth wide with the gradient inside it. A width of 0 makes
                    // both rectangles equal and the ring empty.
                    if (m_NGBorderStyle == NGBorderStyles.None)
                        e.Graphics.FillRectangle(lBrush, rcRect);
                    else
                    {
                        Rectangle rcOuter = rcRect;
                        Rectangle rcInner = rcRect;
                        rcInner.Inflate(m_nBorderWidth * -1, m_nBorderWidth * -1);
                        GraphicsPath gpBorder = new GraphicsPath();
                        gpBorder.AddRectangle(rcOuter);
                        gpBorder.AddRectangle(rcInner);
                        if (m_NGBorderStyle == NGBorderStyles.ReverseGradient)
                            e.Graphics.FillPath(lBrushReverse, gpBorder);
                        else
                            e.Graphics.FillPath(sBrushBorder, gpBorder);
                        e.Graphics.FillRectangle(lBrush, rcInner);
                    }
                }
                lBrush.Dispose();
                lBrushReverse.Dispose();
                sBrushBorder.Dispose();
            }
            catch (Exception eEx)
            {
                // Traces before rethrowing so the failure also appears in trace output.
                Trace.WriteLine("Tracing " + nLine);
                CatchHandler(eEx, "PaintGradientBack()");
            }
        }//end PaintGradientBack

        /// <summary>
        /// Loads the current factors and positions into blend only when their lengths match,
        /// otherwise leaving blend's own arrays in place. It then attaches blend to gBrush and
        /// turns on gamma correction for the color interpolation. Errors are rethrown through
        /// CatchHandler.
        /// </summary>
        protected void HandleBlendAndGamma(Blend blend, LinearGradientBrush gBrush)
        {
            try
            {
                float[] fRelativeIntensities = null;
                float[] fRelativePositions = null;
                GetIntensitiesAndPositions(ref fRelativeIntensities, ref fRelativePositions);
                if (fRelativeIntensities.Length == fRelativePositions.Length)
                {
                    blend.Factors = fRelativeIntensities;
                    blend.Positions = fRelativePositions;
                }

                gBrush.Blend = blend;
                gBrush.GammaCorrection = true;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "HandleBlendAndGamma");
            }
        }

        /// <summary>
        /// Returns a Region built from the last rounded paint's background path, or null if no
        /// rounded paint has happened yet. Each call creates a new Region, which the caller owns
        /// and should dispose.
        /// </summary>
        public void GetBackGroundRegion(ref Region rgnBack)
        {
            if (m_gpEraseBackPath == null)
                rgnBack = null;
            else
                rgnBack = new Region(m_gpEraseBackPath);
        }

        /// <summary>
        /// For Custom, returns the member arrays themselves rather than copies, so a caller that
        /// edits them changes later paints. Any other value gets fresh preset arrays from
        /// GetHardcodedSpectrum.
        /// </summary>
        protected void GetIntensitiesAndPositions(ref float[] fRelativeIntensities, ref float[] fRelativePositions)
        {
            try
            {
                if (m_Spectrum == SpectrumTypes.Custom)
                {
                    fRelativeIntensities = m_fRelativeIntensities;
                    fRelativePositions = m_fRelativePositions;
                }
                else
                {
                    GetHardcodedSpectrum(m_Spectrum, ref fRelativeIntensities, ref fRelativePositions);
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "GetIntensitiesAndPositions");
            }
        }
        /// <summary>
        /// Fills both outputs with five-entry presets that use positions 0, 0.4, 0.5, 0.6, 1,
        /// except for CenterWide. Linear maps factor to position one to one. Centered runs from
        /// ColorBegin at both ends to ColorEnd in the middle, and CenterReverse is its mirror.
        /// Custom leaves both references as passed in.
        /// </summary>
        protected void GetHardcodedSpectrum(SpectrumTypes SpecType, ref float[] fRelativeIntensities, ref float[] fRelativePositions)
        {
            try
            {
                if (SpecType == SpectrumTypes.Linear)
                {
                    fRelativeIntensities = new float[] { 0.0F, 0.4F, 0.5F, 0.6F, 1.0F };
                    fRelativePositions = new float[] { 0.0F, 0.4F, 0.5F, 0.6F, 1.0F };
                }
                else if (SpecType == SpectrumTypes.Centered)
                {
                    fRelativeIntensities = new float[] { 0.0F, 0.9F, 1.0F, 0.9F, 0.0F };
                    fRelativePositions = new float[] { 0.0F, 0.4F, 0.5F, 0.6F, 1.0F };
                }
                else if (SpecType == SpectrumTypes.CenterReverse)
                {
                    fRelativeIntensities = new float[] { 1.0F, 0.1F, 0.0F, 0.1F, 1.0F };
                    fRelativePositions = new float[] { 0.0F, 0.4F, 0.5F, 0.6F, 1.0F };
                }
                else if (SpecType == SpectrumTypes.CenterWide)
                {
                    // Same peak as Centered, but the 0.9 factor is already reached at positions
                    // 0.1 and 0.9, so the end color covers most of the width.
                    fRelativeIntensities = new float[] { 0.0F, 0.9F, 1.0F, 0.9F, 0.0F };
                    fRelativePositions = new float[] { 0.0F, 0.1F, 0.5F, 0.9F, 1.0F };
                }
                else if (SpecType != SpectrumTypes.Custom)
                {
                    fRelativeIntensities = new float[5];
                    fRelativePositions = new float[5];
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "GetHardcodedSpectrum");
            }
        }
        /// <summary>
        /// Builds a closed rounded-rectangle outline clockwise from the top edge, with each corner
        /// a 90° arc inside a square of side 2 × radius. GDI+ joins consecutive segments within a
        /// figure, so line ends need not meet the arcs exactly. Example: rectangle (0, 0, 100, 50)
        /// with radius 5 puts the top-right arc in (90, 0, 10, 10), sweeping from 270° to 360°. The
        /// new path replaces whatever gpPath held, and the caller owns it.
        /// </summary>
        public static void CreateRoundedRectPath(ref GraphicsPath gpPath, Rectangle rcRect, float radius)
        {
            try
            {
                float x = rcRect.X;
                float y = rcRect.Y;
                float width = rcRect.Width;
                float height = rcRect.Height;
                gpPath = new GraphicsPath();
                gpPath.AddLine(x + radius, y, x + width - (radius * 2), y);
                gpPath.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90);
                gpPath.AddLine(x + width, y + radius, x + width, y + height - (radius * 2));
                gpPath.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90);
                gpPath.AddLine(x + width - (radius * 2), y + height, x + radius, y + height);
                gpPath.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90);
                gpPath.AddLine(x, y + height - (radius * 2), x, y + radius);
                gpPath.AddArc(x, y, radius * 2, radius * 2, 180, 90);
                gpPath.CloseFigure();
            }
            catch (Exception eEx)
            {
                CatchHandlerStatic(eEx, "CreateRoundedRectPath");
            }
        }
 
        /// <summary>
        /// Builds a rounded outline whose corners are ellipses using aoSize's full width and
        /// height, so unequal width and height give oval corners.
        /// </summary>
        GraphicsPath GetRoundedRectanglarPath(Rectangle aoRectangle, Size aoSize)
        {
            GraphicsPath loGraphicsPath = new GraphicsPath();
            loGraphicsPath.AddLine(aoRectangle.Left + aoSize.Height/2, aoRectangle.Top,               aoRectangle.Right - aoSize.Height/2,  aoRectangle.Top);
            loGraphicsPath.AddArc(aoRectangle.Right - aoSize.Width, aoRectangle.Top, aoSize.Width, aoSize.Height, 270, 90);
            loGraphicsPath.AddLine(aoRectangle.Right, aoRectangle.Top + aoSize.Height, aoRectangle.Right, aoRectangle.Bottom - aoSize.Height/2);
            loGraphicsPath.AddArc(aoRectangle.Right - aoSize.Width, aoRectangle.Bottom - aoSize.Height, aoSize.Width, aoSize.Height, 0, 90);
            loGraphicsPath.AddLine(aoRectangle.Right - aoSize.Width/2, aoRectangle.Bottom,            aoRectangle.Left + aoSize.Width/2,    aoRectangle.Bottom);
            loGraphicsPath.AddArc(aoRectangle.Left, aoRectangle.Bottom - aoSize.Height, aoSize.Width, aoSize.Height, 90, 90);
            loGraphicsPath.AddLine(aoRectangle.Left, aoRectangle.Bottom - aoSize.Height/2, aoRectangle.Left, aoRectangle.Top + aoSize.Height/2);
            loGraphicsPath.AddArc(aoRectangle.Left, aoRectangle.Top, aoSize.Width, aoSize.Height, 180, 90);
            return loGraphicsPath;
        }

        /// <summary>
        /// With bRounded true, adds four closed slivers, each the area between a corner's square
        /// and its arc. The top-left sliver, for example, follows the arc to (x+r, y), goes to the
        /// corner (x, y), then down to (x, y+r). With false, adds border-width strips along the
        /// straight edges between the corners. That branch reads m_nRoundEdgeRadius and
        /// m_nBorderWidth rather than the radius argument.
        /// </summary>
        private void CreateRoundedRectCorners(ref GraphicsPath gpPath, Rectangle rcRect, float radius, Boolean bRounded)
        {
            try
            {
                float x = rcRect.X;
                float y = rcRect.Y;
                float width = rcRect.Width;
                float height = rcRect.Height;
                gpPath = new GraphicsPath();
                if (bRounded)
                {
                    gpPath.AddArc(x, y, radius * 2, radius * 2, 180, 90);
                    gpPath.AddLine(x + radius, y, x, y);
                    gpPath.AddLine(x, y, x, y + radius);
                    gpPath.CloseFigure();
                    gpPath.AddLine(x, y + height - radius, x, y + height);
                    gpPath.AddLine(x, y + height, x + radius, y + height);
                    gpPath.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90);
                    gpPath.CloseFigure();
                    gpPath.AddLine(x + width - radius, y, x + width, y);
                    gpPath.AddLine(x + width, y, x + width, y + radius);
                    gpPath.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90);
                    gpPath.CloseFigure();
                    gpPath.AddLine(x + width, y + height - radius, x + width, y + height);
                    gpPath.AddLine(x + width, y + height, x + width - radius, y + height);
                    gpPath.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90);
                    gpPath.CloseFigure();
                }
                else
                {
                    // Example: rectangle (0, 0, 100, 50) with radius 5 and width 2 gives left (0,
                    // 5, 2, 40), right (98, 5, 2, 40), top (5, 0, 90, 2) and bottom (5, 48, 90,
                    // 2).
                    Rectangle rect;
                    rect = new Rectangle();
                    rect.X = rcRect.X;
                    rect.Y = rcRect.Y + m_nRoundEdgeRadius;
                    rect.Width = m_nBorderWidth;
                    rect.Height = rcRect.Height - (m_nRoundEdgeRadius * 2);
                    gpPath.AddRectangle(rect);
                    Rectangle rect1 = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height);
                    rect1.X = rcRect.X + rcRect.Width - m_nBorderWidth;
                    gpPath.AddRectangle(rect1);
                    Rectangle rect2;
                    rect2 = new Rectangle();
                    rect2.X = rcRect.X + m_nRoundEdgeRadius;
                    rect2.Y = rcRect.Y;
                    rect2.Width = rcRect.Width - (m_nRoundEdgeRadius * 2);
                    rect2.Height = m_nBorderWidth;
                    gpPath.AddRectangle(rect2);
                    Rectangle rect3 = new Rectangle(rect2.X, rect2.Y, rect2.Width, rect2.Height);
                    rect3.Y = rcRect.Y + rcRect.Height - m_nBorderWidth;
                    gpPath.AddRectangle(rect3);
                    gpPath.CloseAllFigures();
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "CreateRoundedRectCorners");
            }

        }
        /// <summary>
        /// Builds an outline from the four corner arcs alone, clockwise from the top-right. GDI+
        /// draws straight connectors between consecutive arcs, giving a rounded-rectangle shape.
        /// </summary>
        public static void CreateRoundedEdgePath(ref GraphicsPath gpPath, Rectangle rcRect, float radius)
        {
            try
            {
                float x = rcRect.X;
                float y = rcRect.Y;
                float width = rcRect.Width;
                float height = rcRect.Height;
                gpPath = new GraphicsPath();
                gpPath.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90);
                gpPath.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90);
                gpPath.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90);
                gpPath.AddArc(x, y, radius * 2, radius * 2, 180, 90);
                gpPath.CloseFigure();
            }
            catch (Exception eEx)
            {
                CatchHandlerStatic(eEx, "CreateRoundedEdgePath");
            }

        }
        /// <summary>
        /// Rethrows as a plain Exception whose message is "Drawgradient:", the method name and the
        /// original message; the original exception's type and stack are not attached. Every
        /// instance catch block in the class ends here, so no error is swallowed.
        /// </summary>
        private void CatchHandler(Exception eEx, String sFunction)
        {
            String sMessage = "Drawgradient:" + sFunction + " \n" + eEx.Message.ToString();
            throw new Exception(sMessage);
        }
        /// <summary>
        /// Same rethrow for the static path builders, which cannot reach the instance handler.
        /// </summary>
        private static void CatchHandlerStatic(Exception eEx, String sFunction)
        {
            String sMessage = "Drawgradient:" + sFunction + " \n" + eEx.Message.ToString();
            throw new Exception(sMessage);
        }
    }
}
