/*
 * Drags the selected marks of a page. Each Draw takes the offset between the first two tracked
 * points in image coordinates, limits it against the combined bounds of the selection, moves each
 * selected mark by that offset with a modify event, and refreshes the view.
 */
using System;
using ImageGear.Core;

namespace ImageGear.ART.Windows.Controls
{
	// Move.
	internal class MoveAction: Action
	{
		public MoveAction(Annotator annotator, ImGearARTPage page)
			: base(annotator, page)
		{
		}

		public override void Draw(ImGearPoint[] points)
		{
			ImGearPoint[] ip = ConvertToImage(points);

			int dx = 0;
			int dy = 0;
			if (ip.Length > 1)
			{
				// For example, ip[0] = (10, 20) and ip[1] = (15, 18) give dx = 5 and dy = -2
				// before they are limited.
				dx = ip[1].X - ip[0].X;
				dy = ip[1].Y - ip[0].Y;

				IImGearRectangle bounds = SelectedMarksBounds();
				InteractionLimiter.Evaluate(bounds, ref dx, ref dy);
			}

			if (dx != 0 || dy != 0)
			{
				foreach (ImGearARTMark mark in _page)
				{
					if (_page.MarkIsSelected(mark))
					{
						mark.Move(dx, dy);
						_annotator.FireModifyEvent(
							new ModifyMarkEventArgs(mark, ModifyReason.Move));
					}
				}
				_annotator.PageView.UpdateAnnotations(true);
			}
		}

		public override void Complete(ImGearPoint[] points)
		{
		}

		private IImGearRectangle SelectedMarksBounds()
		{
			// Stays null when no mark is selected; otherwise it grows to cover the corners of
			// every selected mark.
			IImGearRectangle bounds = null;
			foreach (ImGearARTMark mark in _page)
			{
				if (_page.MarkIsSelected(mark) == true)
				{
					if (bounds != null)
					{
						bounds.Join(new ImGearPoint(mark.Bounds.Left, mark.Bounds.Top));
						bounds.Join(new ImGearPoint(mark.Bounds.Right, mark.Bounds.Bottom));
					}
					else
					{
						bounds = new ImGearRectangle(mark.Bounds);
					}
				}
			}
			return bounds;
		}
	}
}
