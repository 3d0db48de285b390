/*
 * Holds one transform as a TransformType code, an MSD matrix and, for rotate and skew, an angle.
 * The string constructor splits the text at the JZD.B(2445) delimiter into a method name and a
 * parameter list, normalises separators with a regex, and parses each value with EOD.H. It then
 * dispatches on the name to G through L, which set the type and build the matrix through NSD; an
 * unrecognised name leaves the type Unknown and the matrix null.
 */
using System;

namespace A
{
	/// <summary>
	/// An SVG transform: matrix, translate, scale, rotate or skew.
	/// </summary>
	internal sealed class ImGearTransform : FFD
	{
		private short type;
		private double angle;
		private MSD matrix;

		/// <summary>
		/// These are the codes D returns as a short.
		/// </summary>
		private enum TransformType : short
		{
			Unknown = 0,
			Matrix = 1,
			Translate = 2,
			Scale = 3,
			Rotate = 4,
			SkewX = 5,
			SkewY = 6
		}

		public ImGearTransform()
		{
		}

		public ImGearTransform(MSD svgMatrix)
		{
			type = (short)TransformType.Matrix;
			matrix = svgMatrix;
		}

		public ImGearTransform(string transf)
		{
			// If the delimiter is absent, IndexOf returns -1 and the Substring below throws
			// ArgumentOutOfRangeException.
			int indexOfOpenBracket = transf.IndexOf(JZD.B(2445));

			string transformMethod = transf.Substring(0, indexOfOpenBracket);
			// A length of Length - index - 2 skips the delimiter and drops the last character: for
			// a 12-character string with the delimiter at 5, the parameters are characters 6
			// through 10.
			string parametrs = transf.Substring(indexOfOpenBracket+1, transf.Length-indexOfOpenBracket-2).Trim();

			System.Text.RegularExpressions.Regex commaEliminator = new System.Text.RegularExpressions.Regex(JZD.B(2448));
			parametrs = commaEliminator.Replace(parametrs, JZD.B(1271));

			// The number of pieces, lng, selects the overload and the argument-count checks below.
			string[] values = parametrs.Split(new char[]{','});
			int lng = values.GetLength(0);
			double[] vals = new double[lng];
			for (int i = 0; i < lng; i++)
			{
				vals[i] = EOD.H(values[i]);
			}

			if (transformMethod == JZD.B(2463))
			{
				switch (lng)
				{
					case 1:
						// With one value, ty defaults to 0.
						H(vals[0], 0);
						break;
					case 2:
						H(vals[0], vals[1]);
						break;
					default:
						throw new System.ApplicationException(JZD.B(2541));
				}
			}
			else if (transformMethod == JZD.B(2482))
			{
				switch (lng)
				{
					case 1:
						J(vals[0]);
						break;
					case 3:
						// With three values, the rotation is about the point (cx, cy).
						J(vals[0], vals[1], vals[2]);
						break;
					default:
						throw new System.ApplicationException(JZD.B(2638));
				}
			}
			else if (transformMethod == JZD.B(2495))
			{
				switch (lng)
				{
					case 1:
						// With one value, both axes are scaled equally.
						I(vals[0], vals[0]);
						break;
					case 2:
						I(vals[0], vals[1]);
						break;
					default:
						throw new System.ApplicationException(JZD.B(2729));
				}
			}
			else if (transformMethod == JZD.B(2506))
			{
				if (lng != 1)
				{
					throw new System.ApplicationException(JZD.B(2818));
				}
				K(vals[0]);
			}
			else if (transformMethod == JZD.B(2517))
			{
				if (lng != 1)
				{
					throw new System.ApplicationException(JZD.B(2907));
				}
				L(vals[0]);
			}
			else if (transformMethod == JZD.B(2528))
			{
				if (lng != 6)
				{
					throw new System.ApplicationException(JZD.B(2996));
				}
				G(new NSD(vals[0], vals[1], vals[2], vals[3], vals[4], vals[5]));
			}
			else
			{
				// The matrix and angle stay at their defaults, null and 0.
				type = (short)TransformType.Unknown;
			}
		}
		
		public short D
		{
			get { return type; }
		}

		public MSD E
		{
			get { return matrix; }
		}

		public double F
		{
			get { return angle; }
		}

		public void G(MSD matrix)
		{
			type = (short)TransformType.Matrix;
			this.matrix = matrix;
		}

		public void H(double tx, double ty)
		{
			type = (short)TransformType.Translate;
			matrix = new NSD().R(tx, ty);
		}

		public void I(double sx, double sy)
		{
			type = (short)TransformType.Scale;
			matrix = new NSD().T(sx, sy);
		}

		public void J(double angle)
		{
			type = (short)TransformType.Rotate;
			this.angle = angle;
			matrix = new NSD().U(angle);
		}

		public void J(double angle, double cx, double cy)
		{
			type = (short)TransformType.Rotate;
			this.angle = angle;
			// Chains the translate (R) and rotate (U) steps used by H and J(angle): by (cx, cy),
			// then by angle, then by (-cx, -cy).
			matrix = new NSD().R(cx, cy).U(angle).R(-cx, -cy);
		}

		public void K(double skewX)
		{
			type = (short)TransformType.SkewX;
			angle = skewX;
			matrix = new NSD().Y(skewX);
		}

		public void L(double skewY)
		{
			type = (short)TransformType.SkewY;
			angle = skewY;
			matrix = new NSD().Z(skewY);
		}
	}
}
