/*
 * Rubber-band selection. Draw shows the band through a WpfSelector in view coordinates, and
 * Complete selects each mark lying wholly inside the band in image coordinates, then removes the
 * band.
 */
using System;
using ImageGear.Core;

namespace ImageGear.ART.Windows.Controls
{
	internal class SelectAction: Action
	{
		WpfSelector _selector;

		public SelectAction(Annotator annotator, ImGearARTPage page)
			: base(annotator, page)
		{
			_selector = new WpfSelector(annotator.Settings);
		}

		public override void Draw(ImGearPoint[] points)
		{
			ImGearPoint[] ip = ConvertToImage(points);
			// Nothing is drawn while the start point lies outside the interaction area.
			if (InteractionLimiter.IsPointOutOfArea(ip[0]))
			{
				return;
			}
			_selector.Draw(_annotator.PageView, points);
		}

		public override void Complete(ImGearPoint[] points)
		{
			ImGearPoint[] ip = ConvertToImage(points);

			// Ignore if out of area.
			if (!InteractionLimiter.IsPointOutOfArea(ip[0]))
			{
				foreach (ImGearARTMark mark in _page)
				{
					if (ip.Length > 1)
										{
											// The test is inclusive on all four sides; for
											// example, a band from (0, 0) to (100, 50) selects a
											// mark whose bounds end at 100, 50 but not one that
											// reaches 101.
											if (mark.Bounds.Left >= Math.Min(ip[0].X, ip[1].X) &&
												mark.Bounds.Top >= Math.Min(ip[0].Y, ip[1].Y) &&
												mark.Bounds.Right <= Math.Max(ip[0].X, ip[1].X) &&
												mark.Bounds.Bottom <= Math.Max(ip[0].Y, ip[1].Y))
											{
												_page.MarkSelect(mark, true);
											}
										}
				}
			}

			_selector.Clear(_annotator.PageView);
		}
	}
}
