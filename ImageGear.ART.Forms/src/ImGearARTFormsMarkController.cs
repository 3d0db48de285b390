using System;
using System.Collections;
using System.Collections.Generic;
using ImageGear.ART.Forms;
using ImageGear.ART.Forms.Processors;
using ImageGear.Core;
using ImageGear.ART.Forms.Processors.Actions;
using ImageGear.Windows.Forms;
using ImageGear.Display;
using ImageGear.ART.Forms.Properties;
using System.Security;
using ImageGear.Processors;
using System.Windows.Forms;
using System.Drawing;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Provides a base class for mark controllers used to handle mark creation and resizing.
	/// </summary>
	public abstract class ImGearARTFormsMarkController
	{
		/// <summary>
		/// One registry shared by every annotator in the process, keyed by user mark type; entries
		/// are never removed.
		/// </summary>
		private static Dictionary<string, ImGearARTFormsMarkController> markEditControllers = new Dictionary<string, ImGearARTFormsMarkController>();

		/// <summary>
		/// Gets information needed to draw an <see cref="ImGearARTFormsToolbarButton"/> in <see cref="ImGearARTFormsControlToolbar"/>.
		/// </summary>
		/// <value>An <see cref="ImGearARTFormsToolbarButtonInfo"/> instance containing information needed to draw the toolbar button.</value>
		public virtual ImGearARTFormsToolbarButtonInfo ToolbarInfo
		{
			get
			{
				return null;
			}
		}

		/// <summary>
		/// Specifies dictionary with editing controllers which is used by <see cref="ImGearARTForms.PageView"/> to manage mark creation.
		/// </summary>
		/// <value>The mark edit controllers.</value>
		static internal IDictionary<string, ImGearARTFormsMarkController> MarkEditControllers
		{
			get
			{
				return markEditControllers;
			}
		}

		/// <summary>
		/// Gets the color of the mark.
		/// </summary>
		/// <value>The color of the mark.</value>
		static internal Color MarkColor
		{
			get
			{
				// Gray at alpha 127, about half transparent, so the image stays visible under a
				// preview being drawn.
				return Color.FromArgb(127, Color.Gray);
			}
		}

		/// <summary>
		/// Registers the new mark controller.
		/// </summary>
		/// <param name="userType">Type of the mark to use controller.</param>
		/// <param name="controller">The controller.</param>
		public static void RegisterCustomController(string userType, ImGearARTFormsMarkController controller)
		{
			// The lookup and the add run under one lock so two threads cannot both pass the
			// duplicate check for the same type.
			lock (markEditControllers)
			{
				// A second registration for the same type throws instead of replacing the first
				// controller.
				if (GetCustomController(userType) != null)
					ImGearException.ThrowError(ImGearErrorCodes.InvalidParameter, "Controller for this mark type is already registered.");
				markEditControllers.Add(userType, controller);
			}
		}

		/// <summary>
		/// Gets registered custom controller by mark type.
		/// </summary>
		/// <param name="userType">Type of the mark to use controller.</param>
		/// <returns>The found controller or null if it is not found.</returns>
		public static ImGearARTFormsMarkController GetCustomController(string userType)
		{
			// A null type always yields null, so marks without a user type never reach a custom
			// controller.
			if (userType == null)
				return null;
			if (markEditControllers.ContainsKey(userType))
				return markEditControllers[userType];
			return null;
		}

		/// <summary>
		/// Determines whether mark, specified by points, can be created.
		/// </summary>
		/// <param name="points">The points.</param>
		/// <param name="createData">The <see cref="ImGearARTFormsCreateMarkData"/> instance containing mark creation information.</param>
		/// <returns><c>true</c> if mark can be created otherwise <c>false</c></returns>
		public virtual bool CanCreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			return false;
		}

		/// <summary>
		/// Resizes the specified mark.
		/// </summary>
		/// <param name="mark">The mark to resize.</param>
		/// <param name="point">The mouse point.</param>
		/// <param name="markControllerData">The mark controller data.</param>
		public virtual void Resize(ImGearARTMark mark, ImGearPoint point, ImGearARTFormsMarkControllerData markControllerData)
		{
		}

		/// <summary>
		/// Draws the preview of the mark that is going to be created.
		/// </summary>
		/// <param name="points">The points.</param>
		/// <param name="previewData">The preview data.</param>
		public virtual void DrawPreview(IEnumerable<ImGearPoint> points, ImGearARTFormsPreviewData previewData)
		{
		}

		/// <summary>
		/// Manages the cursor depending on current mouse point coordinates.
		/// </summary>
		/// <param name="mark">The mark.</param>
		/// <param name="mousePoint">The mouse point.</param>
		/// <param name="markControllerData">The mark controller data.</param>
		public virtual void ManageCursor(ImGearARTMark mark, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData)
		{
		}

		/// <summary>
		/// Gets the properties window.
		/// </summary>
		/// <param name="mark">The mark to get properties window for.</param>
		/// <param name="view">The view. This parameter will be used for positioning it relatively to scrollable view.</param>
		/// <returns>Form instance containing mark properties or null.</returns>
		public virtual Form GetPropertiesWindow(ImGearARTMark mark, ImGearPageView view)
		{
			Form form = null;

			// Sticky notes get no property dialog here, so callers must handle a null form.
			if (mark.Type != ImGearARTMarkType.StickyNote)
			{
				form = new ImGearARTPropertyDialog(view, mark);
			}

			return form;
		}

		/// <summary>
		/// Creates the mark using MarkTemplate and specified points.
		/// </summary>
		/// <param name="points">The point.</param>
		/// <param name="createData">The mark creation data.</param>
		/// <returns>The new <see cref="ImGearARTMark"/> instance.</returns>
		public virtual ImGearARTMark CreateMark(IEnumerable<ImGearPoint> points, ImGearARTFormsCreateMarkData createData)
		{
			return null;
		}

		/// <summary>
		/// Converts the specified points to an array of <see cref="ImGearPoint"/>.
		/// </summary>
		/// <param name="points">The points to convert.</param>
		/// <returns>An array of points.</returns>
		static internal ImGearPoint[] ToArray(IEnumerable<ImGearPoint> points)
		{
			// Each point is copied, so changes to the returned array never reach the caller's
			// points.
			List<ImGearPoint> result = new List<ImGearPoint>();

			foreach (ImGearPoint point in points)
			{
				result.Add(new ImGearPoint(point));
			}

			return result.ToArray();
		}

		static internal ImGearOrientationModes GetCombinedOrientationMode(ImGearARTFormsMarkControllerData markControllerData)
		{
			// Page orientation is combined with the display orientation, then combined again with
			// the view page's orientation, falling back to TopLeft when the view has no page.
			ImGearOrientation resultOrientation = ImGearOrientation.Combine(markControllerData.Annotator.Page.Orientation, markControllerData.Annotator.PageView.Display.Orientation);

			IImGearOrientation pageOrientation = new ImGearOrientation(ImGearOrientationModes.TopLeft);
			if (markControllerData.Annotator.PageView.Page != null)
				pageOrientation = markControllerData.Annotator.PageView.Page.Orientation;

			return ImGearOrientation.Combine(resultOrientation, pageOrientation).Value;
		}

		internal virtual void PostResize(ImGearARTMark mark)
		{
		}

		/// <summary>
		/// Updates the cursor.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <param name="mousePoint">The mouse point.</param>
		/// <param name="markControllerData">The mark controller data.</param>
		/// <returns></returns>
		protected static bool UpdateCursor(ImGearPoint point, ImGearPoint mousePoint, ImGearARTFormsMarkControllerData markControllerData)
		{
			// Builds the four corners of a square of side 2 * ClickPrecision in image units around
			// the point, e.g. point (100,50) with precision 3 gives corners from (97,47) to
			// (103,53).
			ImGearPoint[] points = new ImGearPoint[4];
			points[0].X = point.X - markControllerData.ClickPrecision;
			points[0].Y = point.Y - markControllerData.ClickPrecision;
			points[1].X = point.X - markControllerData.ClickPrecision;
			points[1].Y = point.Y + markControllerData.ClickPrecision;
			points[2].X = point.X + markControllerData.ClickPrecision;
			points[2].Y = point.Y - markControllerData.ClickPrecision;
			points[3].X = point.X + markControllerData.ClickPrecision;
			points[3].Y = point.Y + markControllerData.ClickPrecision;

			// The corners are converted to device coordinates because the mouse point is compared
			// in device space; rotation or flipping can reorder them.
			using (Graphics graphics = markControllerData.Annotator.PageView.CreateGraphics())
			{
				markControllerData.Annotator.Page.ConvertCoordinates(
					markControllerData.Annotator.PageView,
					markControllerData.Annotator.PageView.Display,
					graphics,
					ImGearCoordConvModes.ImageToDevice,
					points);
			}

			// Sorting puts the smallest corner first and the largest last, so points[0] and
			// points[3] can bound the hit test whatever the orientation.
			Array.Sort(points, new Processors.Helpers.PointComparer());

			// Edges count as hits because the bounds are inclusive.
			if (mousePoint.X >= points[0].X && mousePoint.X <= points[3].X && mousePoint.Y >= points[0].Y && mousePoint.Y <= points[3].Y)
			{
				markControllerData.ResizeType = ImGearARTFormsResizeType.Point;
				markControllerData.Cursor = Cursors.Hand;
				return true;
			}
			return false;
		}
	}
}
