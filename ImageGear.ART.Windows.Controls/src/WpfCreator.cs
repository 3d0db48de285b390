using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;
using ImageGear.Core;
using ImageGear.Windows.Controls;

namespace ImageGear.ART.Windows.Controls
{
#if MARKS
	internal class WpfCreator
	{
        private delegate void Painter(ImGearPoint[] points);
        private Color _color;
        private Painter _painter;
        private Canvas _content = new Canvas();

		public WpfCreator(ImGearARTMarkType markType, AnnotatorSettings settings)
		{
            _color = Color.FromArgb(settings.CreatorOpacity, settings.CreatorColor.R, settings.CreatorColor.G, settings.CreatorColor.B);

            switch (markType)
            {
                case ImGearARTMarkType.LINE:
                case ImGearARTMarkType.RULER:
                    {
                        _painter = drawLine;
                        break;
                    }
                case ImGearARTMarkType.FREEHAND_LINE:
                case ImGearARTMarkType.POLYLINE:
                case ImGearARTMarkType.PROTRACTOR:
                    {
                        _painter = drawPolyline;
                        break;
                    }
                case ImGearARTMarkType.ELLIPSE:
                    {
                        _painter = fillEllipse;
                        break;
                    }
                case ImGearARTMarkType.POLYGON:
                    {
                        _painter = fillPolygon;
                        break;
                    }
                default:
                    {
                        _painter = fillRect;
                        break;
                    }
            }
		}

        public void Draw(PageView pageView, ImGearPoint[] points)
        {
            if (pageView == null || pageView.Canvas == null) return;

            // Add 
            if (!pageView.Canvas.Children.Contains(_content))
            {
                pageView.Canvas.Children.Add(_content);
            }

            // Update
            _content.Children.Clear();
            if (_painter != null) _painter(points);
        }

        public void Clear(PageView pageView)
        {
            if (pageView == null || pageView.Canvas == null) return;

            _content.Children.Clear();
            pageView.Canvas.Children.Remove(_content);
            _painter = null;
        }

        private void fillRect(ImGearPoint[] points)
        {
            if (points.Length > 1)
            {
                Rectangle l_rectangle = new Rectangle();
                l_rectangle.IsHitTestVisible = false;
                Canvas.SetLeft(l_rectangle, System.Math.Min(points[0].X, points[1].X));
                Canvas.SetTop(l_rectangle, System.Math.Min(points[0].Y, points[1].Y));
                l_rectangle.Width = System.Math.Abs(points[1].X - points[0].X) + 1;
                l_rectangle.Height = System.Math.Abs(points[1].Y - points[0].Y) + 1;
                l_rectangle.Fill = new SolidColorBrush(_color);
                _content.Children.Add(l_rectangle);
            }
        }

        private void fillEllipse(ImGearPoint[] points)
        {
            if (points.Length > 1)
            {
                Ellipse l_ellipse = new Ellipse();
                l_ellipse.IsHitTestVisible = false;
                Canvas.SetLeft(l_ellipse, System.Math.Min(points[0].X, points[1].X));
                Canvas.SetTop(l_ellipse, System.Math.Min(points[0].Y, points[1].Y));
                l_ellipse.Width = System.Math.Abs(points[1].X - points[0].X) + 1;
                l_ellipse.Height = System.Math.Abs(points[1].Y - points[0].Y) + 1;
                l_ellipse.Fill = new SolidColorBrush(_color);
                _content.Children.Add(l_ellipse);
            }
        }

        private void drawLine(ImGearPoint[] points)
        {
            if (points.Length == 2)
            {
                Line l_line = new Line();
                l_line.IsHitTestVisible = false;
                l_line.X1 = points[0].X;
                l_line.Y1 = points[0].Y;
                l_line.X2 = points[1].X;
                l_line.Y2 = points[1].Y;
                l_line.Stroke = new SolidColorBrush(_color);
                _content.Children.Add(l_line);
            }
        }

        private void fillPolygon(ImGearPoint[] points)
        {
            if (points.Length == 2)
            {
                drawLine(points);
                return;
            }

            if (points.Length > 2)
            {
                Polygon l_polygon = new Polygon();
                l_polygon.IsHitTestVisible = false;
                for (int l_i = 0; l_i < points.Length; l_i++)
                {
                    l_polygon.Points.Add(new Point(points[l_i].X, points[l_i].Y));
                }
                l_polygon.Fill = new SolidColorBrush(_color);
                _content.Children.Add(l_polygon);
            }
        }

        private void drawPolyline(ImGearPoint[] points)
        {
            if (points.Length == 2)
            {
                drawLine(points);
                return;
            }

            if (points.Length > 2)
            {
                Polyline l_polyLine = new Polyline();
                l_polyLine.IsHitTestVisible = false;
                for (int l_i = 0; l_i < points.Length; l_i++)
                {
                    l_polyLine.Points.Add(new Point(points[l_i].X, points[l_i].Y));
                }
                l_polyLine.Stroke = new SolidColorBrush(_color);
                _content.Children.Add(l_polyLine);
            }
        }
	}
#endif
}
