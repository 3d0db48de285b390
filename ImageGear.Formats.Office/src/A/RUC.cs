/*
 * Four optional edge amounts, like a margin or padding, that E adds to a bounds box.
 */
using System.Windows;

namespace A
{
	internal class RUC
	{
		private double? left;

		private double? top;

		private double? right;

		private double? bottom;

		public double? Left
		{
			get
			{
				return left;
			}
			set
			{
				left = value;
			}
		}

		public double? Top
		{
			get
			{
				return top;
			}
			set
			{
				top = value;
			}
		}

		public double? Right
		{
			get
			{
				return right;
			}
			set
			{
				right = value;
			}
		}

		public double? Bottom
		{
			get
			{
				return bottom;
			}
			set
			{
				bottom = value;
			}
		}

		/// <summary>
		/// Sets all four edges to the same value, which may be null.
		/// </summary>
		public RUC(double? value)
		{
			Left = (Top = (Right = (Bottom = value)));
		}

		public RUC(double? left, double? top, double? right, double? bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}

		/// <summary>
		/// Widens bounds: left and top move the origin back and grow the size by the same amount,
		/// while right and bottom only grow it. Null or zero edges are skipped. Edges of 2 on a box
		/// at (10,10) sized 50 by 30 give (8,8) sized 54 by 34, and negative values shrink the box.
		/// </summary>
		public void E(NPD bounds)
		{
			double? left = Left;
			if (left.HasValue)
			{
				double? left2 = Left;
				if (left2.Value != 0.0)
				{
					bounds.F -= Left.Value;
					bounds.H += Left.Value;
				}
			}
			double? top = Top;
			if (top.HasValue)
			{
				double? top2 = Top;
				if (top2.Value != 0.0)
				{
					bounds.G -= Top.Value;
					bounds.I += Top.Value;
				}
			}
			double? right = Right;
			if (right.HasValue)
			{
				double? right2 = Right;
				if (right2.Value != 0.0)
				{
					bounds.H += Right.Value;
				}
			}
			double? bottom = Bottom;
			if (bottom.HasValue)
			{
				double? bottom2 = Bottom;
				if (bottom2.Value != 0.0)
				{
					bounds.I += Bottom.Value;
				}
			}
		}
	}
}
