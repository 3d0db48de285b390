// Written from the callers in 220 (EditProcessor.BeginResize, Cursor's handle tests): drags one handle of a
// selected mark. ResizeType.Point moves the mark's point numbered pointID (for a text mark, point 0 is the
// callout's tip); any other type moves the sides of the mark's bounds that the handle names.
using System;
using ImageGear.Core;

namespace ImageGear.ART.Windows.Controls
{
    internal class ResizeAction : Action
    {
        private ImGearARTMark _mark;
        private ResizeType _resizeType;
        private int _pointID;

        public ResizeAction(Annotator annotator, ImGearARTPage page, ImGearARTMark mark, ResizeType resizeType, int pointID)
            : base(annotator, page)
        {
            _mark = mark;
            _resizeType = resizeType;
            _pointID = pointID;
        }

        /// <summary>The handle follows the last tracked point, kept inside the interaction area.</summary>
        public override void Draw(ImGearPoint[] points)
        {
            if (points.Length == 0)
                return;

            ImGearPoint[] ip = ConvertToImage(new ImGearPoint[] { points[points.Length - 1] });
            InteractionLimiter.Evaluate(ip);

            bool changed = _resizeType == ResizeType.Point ? MovePoint(ip[0]) : MoveSides(ip[0]);
            if (changed)
            {
                // A handle's move changes the mark's geometry, as a move does.
                _annotator.FireModifyEvent(new ModifyMarkEventArgs(_mark, ModifyReason.Move));
                _annotator.PageView.UpdateAnnotations(true);
            }
        }

        public override void Complete(ImGearPoint[] points)
        {
        }

        private bool MovePoint(ImGearPoint point)
        {
            ImGearARTLine line = _mark as ImGearARTLine;
            if (line != null)
            {
                if (_pointID == 0) line.StartPoint = point; else line.EndPoint = point;
                return true;
            }
            ImGearARTPolyline polyline = _mark as ImGearARTPolyline;
            if (polyline != null)
            {
                polyline.SetPoint(_pointID, point);
                return true;
            }
            ImGearARTPolygon polygon = _mark as ImGearARTPolygon;
            if (polygon != null)
            {
                polygon.SetPoint(_pointID, point);
                return true;
            }
            ImGearARTRuler ruler = _mark as ImGearARTRuler;
            if (ruler != null)
            {
                if (_pointID == 0) ruler.StartPoint = point; else ruler.EndPoint = point;
                return true;
            }
            ImGearARTProtractor protractor = _mark as ImGearARTProtractor;
            if (protractor != null)
            {
                if (_pointID == 0) protractor.StartPoint = point;
                else if (_pointID == 1) protractor.HeadPoint = point;
                else protractor.EndPoint = point;
                return true;
            }
            ImGearARTText text = _mark as ImGearARTText;
            if (text != null && text.Callout != null)
            {
                // The callout's tip is kept relative to the text's position.
                text.Callout.X = point.X - text.X;
                text.Callout.Y = point.Y - text.Y;
                return true;
            }
            return false;
        }

        private bool MoveSides(ImGearPoint point)
        {
            ImGearRectangle bounds = _mark.Bounds;
            int left = bounds.Left, top = bounds.Top, right = bounds.Right, bottom = bounds.Bottom;

            if (_resizeType == ResizeType.N || _resizeType == ResizeType.NE || _resizeType == ResizeType.NW)
                top = point.Y;
            if (_resizeType == ResizeType.S || _resizeType == ResizeType.SE || _resizeType == ResizeType.SW)
                bottom = point.Y;
            if (_resizeType == ResizeType.W || _resizeType == ResizeType.NW || _resizeType == ResizeType.SW)
                left = point.X;
            if (_resizeType == ResizeType.E || _resizeType == ResizeType.NE || _resizeType == ResizeType.SE)
                right = point.X;

            int x = Math.Min(left, right);
            int y = Math.Min(top, bottom);
            int width = Math.Abs(right - left);
            int height = Math.Abs(bottom - top);

            ImGearARTRectangle rectangle = _mark as ImGearARTRectangle;
            if (rectangle != null)
            {
                rectangle.X = x; rectangle.Y = y; rectangle.Width = width; rectangle.Height = height;
                return true;
            }
            ImGearARTEllipse ellipse = _mark as ImGearARTEllipse;
            if (ellipse != null)
            {
                ellipse.X = x; ellipse.Y = y; ellipse.Width = width; ellipse.Height = height;
                return true;
            }
            ImGearARTText text = _mark as ImGearARTText;
            if (text != null)
            {
                text.X = x; text.Y = y; text.Width = width; text.Height = height;
                return true;
            }
            ImGearARTImage image = _mark as ImGearARTImage;
            if (image != null)
            {
                image.X = x; image.Y = y; image.Width = width; image.Height = height;
                return true;
            }
            return false;
        }
    }
}
