/*
 * Draws the selection band as an outline rectangle in a private overlay canvas. That canvas is
 * added to the page view's canvas when first needed and removed by Clear. The outline colour is
 * the settings' selector colour, with the selector opacity as its alpha.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Windows.Controls
{
	internal class WpfSelector
	{
		private Canvas _content = new Canvas();
		Color _color;

		public WpfSelector(AnnotatorSettings settings)
		{
			_color = Color.FromArgb(settings.SelectorOpacity, settings.SelectorColor.R, settings.SelectorColor.G, settings.SelectorColor.B);
		}

		public void Draw(ImageGear.Windows.Controls.PageView pageView, ImGearPoint[] points)
		{
			if (pageView == null || pageView.Canvas == null)
 			{
				return;
			}

			// Adding an element that already has a parent throws in WPF, so the overlay is added
			// only once.
			if (!pageView.Canvas.Children.Contains(_content))
			{
				pageView.Canvas.Children.Add(_content);
			}

			_content.Children.Clear();
			drawSelector(points);
		}

		public void Clear(ImageGear.Windows.Controls.PageView pageView)
		{
			if (pageView == null || pageView.Canvas == null)
 			{
				return;
			}

			_content.Children.Clear();
			pageView.Canvas.Children.Remove(_content);
		}

		private void drawSelector(ImGearPoint[] points)
		{
			if (points.Length > 1)
			{
				System.Windows.Shapes.Rectangle rect = new System.Windows.Shapes.Rectangle();
				// The band is not hit-test visible, so it does not take mouse events from the
				// canvas under it.
				rect.IsHitTestVisible = false;
				Canvas.SetLeft(rect, Math.Min(points[0].X, points[1].X));
				Canvas.SetTop(rect, Math.Min(points[0].Y, points[1].Y));
				// The +1 makes the size include both points; for example, (10, 5) and (4, 8) give
				// left 4, top 5, width 7 and height 4.
				rect.Width = Math.Abs(points[1].X - points[0].X) + 1;
				rect.Height = Math.Abs(points[1].Y - points[0].Y) + 1;
				rect.Stroke = new SolidColorBrush(_color);
				_content.Children.Add(rect);
			}
		}
	}
}
