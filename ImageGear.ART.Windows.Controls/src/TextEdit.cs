/*
 * Edits the text of an ART text mark in place. A popup TextBox is laid over the mark's bounds in
 * device space and styled from the mark's border, fill and font. Losing focus, the popup closing,
 * or the page view updating all lead to EndEdit. EndEdit writes the text back to the mark, raises
 * ModifyMark with reason TextEdit, and redraws the annotations. The denyClose flag absorbs the
 * first close request after opening by refocusing the box instead.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Windows.Controls;

namespace ImageGear.ART.Windows.Controls
{
    #region TextEdit

    internal class TextEdit
    {
        private System.Windows.Controls.Primitives.Popup popup = null;
        private TextBox _box;
        private Annotator annotator;
        private ImGearARTText _mark;
        private bool denyClose;
        private PageView _pageView;
        public bool IsActive { get { return this.popup == null ? false : this.popup.IsOpen; } }

        public TextEdit(Annotator Annotator, ImGearARTText Mark, PageView View, ImGearARTPage Page)
        {
            this.popup = new System.Windows.Controls.Primitives.Popup();
            this.popup.PlacementTarget = View.Canvas;
            this.popup.Placement = System.Windows.Controls.Primitives.PlacementMode.Relative;
            this.popup.StaysOpen = false;
            this._mark = Mark;
            this.denyClose = true;
            this._pageView = View;
            this.annotator = Annotator;

            // Corners are sorted in image space, then converted to device coordinates in place.
            ImGearRectangle rect = Mark.Bounds;
            ImGearPoint[] pointsArray = new ImGearPoint[2];

            pointsArray[0].X = Math.Min(rect.Left, rect.Right);
            pointsArray[1].X = Math.Max(rect.Left, rect.Right);
            pointsArray[0].Y = Math.Min(rect.Top, rect.Bottom);
            pointsArray[1].Y = Math.Max(rect.Top, rect.Bottom);
            Page.ConvertCoordinates(View, (ImGearPageDisplay)View.Display, ImGearCoordConvModes.IMAGE_TO_DEVICE, pointsArray);

            // Conversion need not keep the corner order, so the points are sorted again to make
            // index 0 the top-left corner.
            int tmp;
            if (pointsArray[0].X > pointsArray[1].X)
            {
                tmp = pointsArray[0].X;
                pointsArray[0].X = pointsArray[1].X;
                pointsArray[1].X = tmp;
            }
            if (pointsArray[0].Y > pointsArray[1].Y)
            {
                tmp = pointsArray[0].Y;
                pointsArray[0].Y = pointsArray[1].Y;
                pointsArray[1].Y = tmp;
            }

            // The +1 counts pixels inclusively: device Y from 10 to 29 gives a height of 20.
            double height = Math.Abs(pointsArray[1].Y - pointsArray[0].Y + 1);
            double width = Math.Abs(pointsArray[1].X - pointsArray[0].X + 1);
            if (height == 0)
                height = 0.01;
            // Image units per device pixel; for example, a 200-unit-high mark shown 100 pixels
            // high gives 2.
            double scale = rect.Height / height;

            Grid background = new Grid();
            background.Width = width;
            background.Height = height;

            FrameworkElement element = View.Canvas;
            GeneralTransform tr = this._pageView.Canvas.TransformToVisual(element);
            Point p = tr.Transform(new Point(pointsArray[0].X, pointsArray[0].Y));

            // With relative placement, these offsets put the popup's corner on the mark's top-left
            // device point.
            this.popup.HorizontalOffset = p.X;
            this.popup.VerticalOffset = p.Y;
            this.popup.Margin = new Thickness(-1);

            this._box = new TextBox();
            this._box.Text = Mark.ActualText;
            this._box.AcceptsReturn = true;
            this._box.TextWrapping = TextWrapping.Wrap;
            // Converts the border width to device pixels: a 4-unit border at scale 2 becomes 2
            // pixels.
            this._box.BorderThickness = new System.Windows.Thickness(Mark.Border.Width / scale);
            this._box.BorderBrush = BrushFromIGColor(Mark.Border.Color);
            this._box.SetValue(Grid.ColumnProperty, 0);
            this._box.SetValue(Grid.RowProperty, 0);
            

            background.Children.Add(this._box);
            this.popup.Child = background;
            this._box.LostFocus += new RoutedEventHandler(txb_LostFocus);
            // Any view update closes the editor, because the popup would no longer match the
            // redrawn page.
            View.Updated += new EventHandler(View_Updated);

            this._box.Background = BrushFromIGColor(Mark.FillColor);
            
            IImGearSize oldSize = new ImGearSize();
            oldSize.cX = (int)Mark.FontSize;
            oldSize.cY = (int)Mark.FontSize;
            // Uses 96 as the destination DPI, so the final division in FontSizeToDevice is by 1.
            float newFontSize = this.FontSizeToDevice(Mark.FontSize, StandardDisplayDpi);

            this._box.FontSize = newFontSize;
            this._box.FontFamily = new FontFamily(Mark.FontName);

            if ((Mark.FontStyleART & ImGearARTFontStyles.Bold) == ImGearARTFontStyles.Bold)
                this._box.FontWeight = FontWeights.Bold;
            if ((Mark.FontStyleART & ImGearARTFontStyles.Italic) == ImGearARTFontStyles.Italic)
                this._box.FontStyle = FontStyles.Italic;

            this.popup.Closed += new EventHandler(popup_Closed);
            // StaysOpen is false, so a click outside closes the popup and raises Closed.
            this.popup.IsOpen = true;
            this._box.Focus();
        }

        /// <summary>
        /// Clearing denyClose first makes EndEdit commit instead of refocusing.
        /// </summary>
        private void View_Updated(object sender, EventArgs e)
        {
            this.denyClose = false;
            this.EndEdit();
        }

        void popup_Closed(object sender, EventArgs e)
        {
            this.denyClose = false;
            this.EndEdit();
        }

        private static SolidColorBrush BrushFromIGColor(IImGearRGBQuad color)
        {
            // Reserved is treated as transparency: 0 gives alpha 255 (opaque) and 255 gives alpha
            // 0.
            return new SolidColorBrush(Color.FromArgb((byte)(255 - color.Reserved), color.Red, color.Green, color.Blue));
        }

        /// <summary>
        /// Maps the segment from (0,0) to (v,v) to device space and returns the longer side, at
        /// least 1 and truncated to a whole number. Values under 1 are treated as 1, so 0.4 gives
        /// the device size of 1 unit.
        /// </summary>
        public double ToDevice(double value)
        {
            const double offset = 0.0;
            ImGearDoublePoint[] hangPoints = new ImGearDoublePoint[2];
            hangPoints[0].X = hangPoints[0].Y = offset;
            hangPoints[1].X = hangPoints[1].Y = Math.Max(value, 1.0);

            this.ToDevice(hangPoints);

            return (int)(Math.Max(Math.Max(Math.Abs(hangPoints[1].X - hangPoints[0].X), Math.Abs(hangPoints[1].Y - hangPoints[0].Y)), 1.0));
        }

        private void ToDevice(ImGearDoublePoint[] pt)
        {
            ((ImGearPageDisplay)this._pageView.Display).ConvertCoordinates((IImGearScrollableView)this._pageView,
                ImGearCoordConvModes.IMAGE_TO_DEVICE, pt);
        }

        private static float StandardDisplayDpi = 96.0f;
        /// <summary>
        /// Points per inch, used to turn a point size into image pixels.
        /// </summary>
        private static float StandardImageDpi = 72.0f; // This the assumed size of a point in a documents. Ref for the font style
        /// <summary>
        /// With DisablePPM set, the point size is returned unchanged. Otherwise it becomes image
        /// pixels and then device pixels. For example, 12 pt at 300 dpi gives 300*12/72 + 0.5 =
        /// 50.5, which ToDevice truncates to 50 when device and image pixels are the same size.
        /// </summary>
        public float FontSizeToDevice(float fontSize, float destDpi)
        {
            // Converts a point size to the device size by determining what 
            // the destination DPI is. 
            float result = fontSize;
            if (ImGearART.DisablePPM)
            {
                result = fontSize;
            }
            else
            {
                int dpi = GetScaleDPI();
                result = (float)((dpi * fontSize / StandardImageDpi) + 0.5);
                result = (float)this.ToDevice(result);
                float scaleFactor = destDpi / StandardDisplayDpi;
                if (0 != scaleFactor)
                    result = result / scaleFactor;
            }

            return result;
        }

        /// <summary>
        /// Falls back to 96 when there is no display, no page, or the resolution is not positive.
        /// </summary>
        internal int GetScaleDPI()
        {
            if (this._pageView.Display != null)
            {
                ImGearPageDisplay display = (ImGearPageDisplay)this._pageView.Display;
                if (display.Page != null)
                {
                    int res = GetYResolution(display.Page.DIB);
                    if (res > 0)
                        return res;
                    else
                        return (int)StandardDisplayDpi;
                }
            }
            return (int)StandardDisplayDpi;
        }

        internal static int GetYResolution(ImGearDIB dib)
        {
            ImGearResolution res = (ImGearResolution)dib.ImageResolution;
            res.ConvertUnits(ImGearResolutionUnits.INCHES);
            // Rounds to the nearest integer: 2999/10 gives 299.9 + 0.5, truncated to 300.
            return (int)(((double)res.YNumerator / (double)res.YDenominator) + 0.5);
        }
        
        private void txb_LostFocus(object sender, RoutedEventArgs e)
        {
            EndEdit();
        }

        /// <summary>
        /// The first call after opening only refocuses the box and clears denyClose; later calls
        /// commit. The popup null check makes repeated calls do nothing. Handlers are removed
        /// before IsOpen is set to false, so the Closed and LostFocus events raised while closing
        /// do not re-enter. The text is stored on the mark before ModifyMark fires, so handlers see
        /// the new text.
        /// </summary>
        public void EndEdit()
        {
            if (denyClose)
            {
                this._box.Focus();
                denyClose = false;
                return;
            }
            if (popup != null) 
            {
                _box.LostFocus -= new RoutedEventHandler(txb_LostFocus);
                this._pageView.Updated -= new EventHandler(View_Updated);
                popup.Closed -= new EventHandler(popup_Closed);
                _mark.ActualText = _box.Text;
                this.annotator.FireModifyEvent(new ModifyMarkEventArgs(_mark, ModifyReason.TextEdit));
                popup.IsOpen = false;
                popup = null;
                _box = null;
                this._pageView.Focus();
                this._pageView.UpdateAnnotations(true);
            }
        }
    }

    #endregion
}
