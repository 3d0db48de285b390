/*
 * A path element bound to an XML node, built up through move, line, cubic, quadratic and arc calls
 * that each start where the last one ended. The segments live in a list. WG writes them into an
 * attribute, and PD measures their combined box, widened by a thickness value. RD, SD and XG move
 * or transform every segment and then either rewrite the data or measure it again. VG empties the
 * list and puts the current point back at the origin.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Xml;

namespace A
{
	internal partial class PUC : SMC
	{
		/// <summary>
		/// Set when the path is created beside an owner; QD uses it to place the node before or
		/// after a reference node again.
		/// </summary>
		private bool insertBefore;

		private VCD ownerElement;

		private bool isClosed;

		/// <summary>
		/// This path's own segments; a copy made by ND gets copies of them.
		/// </summary>
		private List<PathCommand> segments = new List<PathCommand>();

		/// <summary>
		/// The pen position: the end of the last segment added and the start of the next one.
		/// </summary>
		private THD currentPoint = new THD(0.0, 0.0);

		public VCD OwnerElement
		{
			get
			{
				return ownerElement;
			}
			private set
			{
				ownerElement = value;
			}
		}

		public bool IsClosed
		{
			get
			{
				return isClosed;
			}
			set
			{
				isClosed = value;
			}
		}

		public string UG
		{
			get
			{
				return JE<string>(JZC.B(59));
			}
			set
			{
				KE(JZC.B(59), value);
			}
		}

		private PUC(VCD element, VCD owner)
			: base(element)
		{
			OwnerElement = owner;
			IsClosed = false;
		}

		/// <summary>
		/// Creates the node as a sibling of owner, before or after it according to the flag, which
		/// is also kept for QD.
		/// </summary>
		public static PUC NF(VCD owner, string name, bool before)
		{
			PUC path = new PUC(((XmlDocument)owner.SP).CreateElement(string.Empty, JZC.B(17845), JZC.B(1060)) as VCD, owner);
			if (!string.IsNullOrEmpty(name))
			{
				path.DE = name;
			}
			// The assignment inside the test both stores the flag and branches on it.
			if (path.insertBefore = before)
			{
				((XmlNode)owner).ParentNode.InsertBefore((XmlNode)path.BindingElement, (XmlNode)owner);
			}
			else
			{
				((XmlNode)owner).ParentNode.InsertAfter((XmlNode)path.BindingElement, (XmlNode)owner);
			}
			return path;
		}

		/// <summary>
		/// With no owner, the node is appended as parent's last child, and QD later appends as
		/// well.
		/// </summary>
		public static PUC NF(VCD parent, string name)
		{
			PUC path = new PUC(((XmlDocument)parent.SP).CreateElement(string.Empty, JZC.B(17845), JZC.B(1060)) as VCD, null);
			if (!string.IsNullOrEmpty(name))
			{
				path.DE = name;
			}
			((XmlNode)parent).AppendChild((XmlNode)path.BindingElement);
			return path;
		}

		/// <summary>
		/// The copy gets its own segment list, holding copies of this path's segments.
		/// </summary>
		public override SMC ND(JWD document)
		{
			PUC path = new PUC(((XmlDocument)document).CreateElement(string.Empty, JZC.B(17845), JZC.B(1060)) as VCD, null);
			path.LE(this);
			foreach (PathCommand item in segments)
			{
				path.segments.Add(item.Clone());
			}
			path.insertBefore = insertBefore;
			path.OwnerElement = OwnerElement;
			path.IsClosed = IsClosed;
			return path;
		}

		/// <summary>
		/// With an owner, the node goes before or after reference according to insertBefore;
		/// otherwise it is appended and reference is not used.
		/// </summary>
		public override void QD(XmlNode parent, XmlNode reference)
		{
			if (OwnerElement != null)
			{
				if (insertBefore)
				{
					parent.InsertBefore((XmlNode)BindingElement, reference);
				}
				else
				{
					parent.InsertAfter((XmlNode)BindingElement, reference);
				}
			}
			else
			{
				parent.AppendChild((XmlNode)BindingElement);
			}
		}

		/// <summary>
		/// With no segments the minima stay at positive infinity and the maxima at negative
		/// infinity, so the width and height become negative infinity.
		/// </summary>
		public override void PD()
		{
			double minX = double.PositiveInfinity;
			double minY = double.PositiveInfinity;
			double maxX = double.NegativeInfinity;
			double maxY = double.NegativeInfinity;
			foreach (PathCommand item in segments)
			{
				if (item.MinX < minX)
				{
					minX = item.MinX;
				}
				if (item.MinY < minY)
				{
					minY = item.MinY;
				}
				if (item.MaxX > maxX)
				{
					maxX = item.MaxX;
				}
				if (item.MaxY > maxY)
				{
					maxY = item.MaxY;
				}
			}
			BoundingBox.F = minX;
			BoundingBox.G = minY;
			BoundingBox.H = maxX - minX;
			BoundingBox.I = maxY - minY;
			// Half the thickness goes on each side. Segments spanning x 0 to 10 and y 5 to 20 with
			// a thickness of 2 give F=-1, G=4, H=12 and I=17.
			double thickness = JE<double>(JZC.B(12));
			if (thickness > 0.0)
			{
				BoundingBox.F -= thickness / 2.0;
				BoundingBox.G -= thickness / 2.0;
				BoundingBox.H += thickness;
				BoundingBox.I += thickness;
			}
		}

		public override void RD(double dx, double dy)
		{
			// A zero offset returns early and does not rewrite the attribute.
			if (dx == 0.0 && dy == 0.0)
			{
				return;
			}
			foreach (PathCommand item in segments)
			{
				item.Offset(dx, dy);
			}
			WG();
		}

		/// <summary>
		/// Moves the path so that its measured box's top-left corner lands at (x, y); the width,
		/// height, scale, flow direction and document are not used. PD runs first to find the shift
		/// and again afterwards to refresh the box.
		/// </summary>
		public override void SD(double x, double y, double width, double height, double scale, FlowDirection flowDirection, ONC document)
		{
			if (segments.Count != 0)
			{
				PD();
				foreach (PathCommand item in segments)
				{
					// A box at (3,4) with a target of (10,10) shifts every segment by (7,6).
					item.Offset(x - BoundingBox.F, y - BoundingBox.G);
				}
				PD();
				WG();
			}
		}

		public void VG()
		{
			segments.Clear();
			currentPoint.C = (currentPoint.D = 0.0);
		}

		/// <summary>
		/// An empty list leaves the attribute as it was. Segments are joined by single spaces, and
		/// a closed path adds a space and then a closing token.
		/// </summary>
		public void WG()
		{
			if (segments.Count == 0)
			{
				return;
			}
			string data = string.Empty;
			int count = segments.Count;
			for (int i = 0; i < count; i++)
			{
				data += segments[i].ToString();
				if (i < count - 1)
				{
					data = data + ' ';
				}
			}
			if (IsClosed)
			{
				data = data + ' ';
				data += JZC.B(17854);
			}
			KE(JZC.B(6849), data);
		}

		/// <summary>
		/// Returns false for an empty list, and otherwise true only if every segment was fully
		/// transformed. The box is measured again if any segment succeeded, but WG is not called,
		/// so the written data stays the same until it is rewritten.
		/// </summary>
		public bool XG(Transform transform)
		{
			if (segments.Count == 0)
			{
				return false;
			}
			int transformed = 0;
			foreach (PathCommand item in segments)
			{
				if (item.ApplyTransform(transform))
				{
					transformed++;
				}
			}
			if (transformed != 0)
			{
				PD();
			}
			return transformed == segments.Count;
		}

		/// <summary>
		/// The relative flag only picks the command prefix. The coordinates are stored as given,
		/// and the current point becomes (x, y) as passed, not added to the previous point.
		/// </summary>
		public void SD(double x, double y, bool relative)
		{
			AddSegment(new MoveCommand(currentPoint.C, currentPoint.D, x, y, relative));
		}

		public void YG(double x, double y, bool relative)
		{
			AddSegment(new LineCommand(currentPoint.C, currentPoint.D, x, y, relative));
		}

		public void ZG(double control1X, double control1Y, double control2X, double control2Y, double x, double y, bool relative)
		{
			AddSegment(new CubicCurveCommand(currentPoint.C, currentPoint.D, control1X, control1Y, control2X, control2Y, x, y, relative));
		}

		public void AH(double controlX, double controlY, double x, double y, bool relative)
		{
			AddSegment(new QuadraticCurveCommand(currentPoint.C, currentPoint.D, controlX, controlY, x, y, relative));
		}

		public void BH(double radiusX, double radiusY, double rotationAngle, bool isLargeArc, bool sweep, double x, double y, bool relative)
		{
			AddSegment(new ArcCommand(currentPoint.C, currentPoint.D, radiusX, radiusY, rotationAngle, isLargeArc, sweep, x, y, relative));
		}

		/// <summary>
		/// Updating the current point here is what makes each new segment start at the previous
		/// segment's end.
		/// </summary>
		private void AddSegment(PathCommand segment)
		{
			segments.Add(segment);
			currentPoint.C = segment.EndX;
			currentPoint.D = segment.EndY;
		}
	}
}
