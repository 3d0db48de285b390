using System;
using System.Linq;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Windows.Forms;
using System.Windows.Forms;

namespace ImageGear.ART.Forms.Processors.MarkControllers
{
  /// <summary>
  /// The <see cref="ImGearARTForms"/> delegate handles callout ART marks.
  /// </summary>
  class CalloutController:TextBaseController
  {
    /// <summary>
    /// Resizes point(s) of the art mark.
    /// </summary>
    /// <param name="mark"></param>
    /// <param name="point"></param>
    /// <param name="markControllerData"></param>
    public override void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
    {
      // PointId -1 means the body is being resized rather than the callout tip.
      if (markControllerData.PointId == -1)
      {
        base.Resize(mark, point, markControllerData);
        return;
      }

      ImGearARTTextCallout markAsCallout = (ImGearARTTextCallout)mark;
      // The callout tip is stored relative to the mark's origin, so it is set as an offset. For
      // example, a mark at (100, 50) dragged to (130, 90) stores (30, 40).
      markAsCallout.Callout.X = point.X - markAsCallout.X;
      markAsCallout.Callout.Y = point.Y - markAsCallout.Y;
    }

    /// <summary>
    /// Determines the cursor shape while the mouse cursor is over an art mark.
    /// </summary>
    /// <param name="mark">The art mark</param>
    /// <param name="mousePoint">The mouse position</param>
    /// <param name="markControllerData"></param>
    public override void ManageCursor(ImGearARTMark mark, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData)
    {
      ImGearARTTextCallout markAsCallout = (ImGearARTTextCallout)mark;

      base.ManageCursor(mark, mousePoint, markControllerData);

      if (markAsCallout.Callout != null)
      {
        ImGearARTFormsMarkController.UpdateCursor(
          new ImGearPoint(markAsCallout.X + markAsCallout.Callout.X, markAsCallout.Y + markAsCallout.Callout.Y),
          mousePoint,
          markControllerData);

        // A hand cursor means the mouse is over the callout tip, so PointId 0 sends the next
        // Resize to move the tip; -1 sends it to the base resize of the body.
        if (markControllerData.Cursor == Cursors.Hand)
        {
          markControllerData.PointId = 0;
        }
        else
        {
          markControllerData.PointId = -1;
        }
      }

      // Called a second time, unless the mouse is over the callout tip, so the base logic runs again
      // for the body; the first call only refreshes the cursor before the tip test.
      if (markAsCallout.Callout == null || markControllerData.PointId != 0)
        base.ManageCursor(mark, mousePoint, markControllerData);
    }

    /// <summary>
    /// Creates an art mark
    /// </summary>
    /// <param name="points">An enumeration of points</param>
    /// <param name="createData">The data structure contains all the info required to create art marks</param>
    /// <returns>The art mark that is created</returns>
    public override ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
    {
      ImGearPoint[] pointsData = ImGearARTFormsMarkController.ToArray(points);
      // The two drag points may come in any order, so the smaller coordinates give the corner and
      // the inclusive size adds 1. For example, (10, 20) and (4, 25) give a corner of (4, 20) and
      // a size of 7 x 6.
      ImGearRectangle rect = new ImGearRectangle(
        Math.Min(pointsData[0].X, pointsData[1].X), Math.Min(pointsData[0].Y, pointsData[1].Y),
        Math.Abs(pointsData[1].X - pointsData[0].X) + 1, Math.Abs(pointsData[1].Y - pointsData[0].Y) + 1);

      // Cloning the template means a new mark does not share its instance, so changing one leaves
      // the other alone.
      ImGearARTTextCallout markAsCallout = (ImGearARTTextCallout)((ImGearARTMark)createData.Annotator.Templates.Callout).Clone();
      markAsCallout.X = rect.Left;
      markAsCallout.Width = rect.Width;
      markAsCallout.Y = rect.Top;
      markAsCallout.Height = rect.Height;

      return markAsCallout;
    }

    /// <summary>
    /// Updates the bounds of mark by the given bounds.
    /// </summary>
    /// <param name="mark">The art mark</param>
    /// <param name="newBounds">An instance that implements <see cref="IImGearRectangle"/></param>
    public override void UpdateBounds(ImGearARTMark mark, IImGearRectangle newBounds)
    {
      ImGearARTTextCallout markAsCallout = (ImGearARTTextCallout)mark;

      markAsCallout.X = newBounds.Left;
      markAsCallout.Y = newBounds.Top;
      markAsCallout.Width = newBounds.Width;
      markAsCallout.Height = newBounds.Height;
    }

  }


}
