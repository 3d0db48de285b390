/*
 * Holds a dense matrix of doubles indexed [row, column]. It provides transpose, Gauss-Jordan
 * inverse, pseudo-inverse, sums and products, and in-place multiplication of integer pixel vectors
 * with rounding and clamping. Row and column counts are cached in y and x when an instance is
 * built. GetValues returns the live array, so writes through it change the matrix, and Inverse and
 * the operators fill their results this way.
 */
using ImageGear.Core;
using System;
namespace ImageGear.Processing
{
	public class IGDoubleMatrix
	{
		/// <summary>
		/// x is the column count and y the row count; Transpose, Scale, LeftMultiply and the vector
		/// methods read these cached values.
		/// </summary>
		private double[,] m;

		private int x;

		private int y;

		public IGDoubleMatrix(double[,] values)
		{
			// The array is cloned, so later changes to the caller's array do not reach this
			// matrix.
			this.m = (double[,])values.Clone();
			this.x = this.m.GetLength(1);
			this.y = this.m.GetLength(0);
		}

		public IGDoubleMatrix(int rowCount, int columnCount)
		{
			this.m = new double[rowCount, columnCount];
			for (int i = 0; i < rowCount; i++)
			{
				for (int j = 0; j < columnCount; j++)
				{
					this.m[i, j] = 0.0;
				}
			}
			this.x = this.m.GetLength(1);
			this.y = this.m.GetLength(0);
		}

		public static IGDoubleMatrix CreateDefault(int rowCount, int columnCount)
		{
			// Returns a rowCount by columnCount matrix of zeros.
			return new IGDoubleMatrix(rowCount, columnCount);
		}

		public static IGDoubleMatrix Create(int rowCount, int columnCount)
		{
			return new IGDoubleMatrix(rowCount, columnCount);
		}

		public static IGDoubleMatrix Create(double[,] values)
		{
			return new IGDoubleMatrix(values);
		}

		public double GetElem(int row, int column)
		{
			return this.m[row, column];
		}

		public double[,] GetValues()
		{
			return this.m;
		}

		public void SetElem(int row, int column, double value)
		{
			this.m[row, column] = value;
		}

		public int GetRowCount()
		{
			return this.m.GetLength(0);
		}

		public int GetColCount()
		{
			return this.m.GetLength(1);
		}

		public IGDoubleMatrix Transpose()
		{
			// The result has the counts swapped and entry (i, j) equal to this (j, i), so a 2 by 3
			// matrix gives a 3 by 2.
			IGDoubleMatrix iGDoubleMatrix = new IGDoubleMatrix(this.x, this.y);
			for (int i = 0; i < this.x; i++)
			{
				for (int j = 0; j < this.y; j++)
				{
					iGDoubleMatrix.SetElem(i, j, this.GetElem(j, i));
				}
			}
			return iGDoubleMatrix;
		}

		/// <summary>
		/// Uses no instance state; a non-square request is reported through
		/// ImGearException.ThrowError.
		/// </summary>
		public IGDoubleMatrix CreateIdentity(int rowCount, int columnCount)
		{
			if (rowCount != columnCount)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			IGDoubleMatrix iGDoubleMatrix = new IGDoubleMatrix(rowCount, columnCount);
			for (int i = 0; i < rowCount; i++)
			{
				iGDoubleMatrix.GetValues()[i, i] = 1.0;
			}
			return iGDoubleMatrix;
		}

		public IGDoubleMatrix Inverse()
		{
			int length = this.m.GetLength(1);
			int length2 = this.m.GetLength(0);
			if (length2 != length)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			// The same row operations run on a copy and on an identity, so this matrix is
			// unchanged and the identity turns into the inverse. Example: [[2,1],[4,3]] yields
			// [[1.5,-0.5],[-2,1]].
			IGDoubleMatrix iGDoubleMatrix = new IGDoubleMatrix((double[,])this.GetValues().Clone());
			IGDoubleMatrix result = this.CreateIdentity(length2, length);
			for (int i = 0; i < length2; i++)
			{
				// The pivot is the current diagonal entry and rows are never swapped, so a zero
				// there divides by zero and leaves infinities or NaN in the result.
				double elem = iGDoubleMatrix.GetElem(i, i);
				for (int j = 0; j < length; j++)
				{
					iGDoubleMatrix.GetValues()[i, j] /= elem;
					result.GetValues()[i, j] /= elem;
				}
				for (int k = 0; k < length2; k++)
				{
					if (k != i)
					{
						// Every other row subtracts the pivot row times its own entry in column i,
						// clearing that column outside the pivot.
						elem = iGDoubleMatrix.GetValues()[k, i];
						for (int l = 0; l < length; l++)
						{
							iGDoubleMatrix.GetValues()[k, l] -= iGDoubleMatrix.GetValues()[i, l] * elem;
							result.GetValues()[k, l] -= result.GetValues()[i, l] * elem;
						}
					}
				}
			}
			return result;
		}

		public IGDoubleMatrix PseudoInverse()
		{
			// Computes (AᵀA)⁻¹Aᵀ, so AᵀA has to be invertible by Inverse; a 3 by 2 matrix gives a
			// 2 by 3 result.
			IGDoubleMatrix iGDoubleMatrix = this.Transpose();
			IGDoubleMatrix matrix = iGDoubleMatrix * this;
			IGDoubleMatrix iGDoubleMatrix2 = matrix.Inverse();
			return iGDoubleMatrix2 * iGDoubleMatrix;
		}

		public static IGDoubleMatrix operator *(IGDoubleMatrix matrix, double value)
		{
			// Scales a copy and leaves the operand unchanged.
			IGDoubleMatrix iGDoubleMatrix = matrix.Clone();
			iGDoubleMatrix.Scale(value);
			return iGDoubleMatrix;
		}

		public static IGDoubleMatrix operator +(IGDoubleMatrix matrix1, IGDoubleMatrix matrix2)
		{
			// The size comes from matrix1's rows and matrix2's columns while the loops follow
			// matrix1, so both operands are expected to have the same shape.
			IGDoubleMatrix iGDoubleMatrix = new IGDoubleMatrix(matrix1.GetRowCount(), matrix2.GetColCount());
			for (int i = 0; i < matrix1.GetRowCount(); i++)
			{
				for (int j = 0; j < matrix1.GetColCount(); j++)
				{
					iGDoubleMatrix.GetValues()[i, j] = matrix1.GetElem(i, j) + matrix2.GetElem(i, j);
				}
			}
			return iGDoubleMatrix;
		}

		public static double[] operator *(IGDoubleMatrix matrix, double[] vector)
		{
			if (matrix.GetValues().GetLength(1) != vector.GetLength(0))
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			int length = matrix.GetValues().GetLength(1);
			int length2 = matrix.GetValues().GetLength(0);
			double[] array = new double[length2];
			for (int i = 0; i < length2; i++)
			{
				array[i] = 0.0;
			}
			for (int j = 0; j < length2; j++)
			{
				for (int k = 0; k < length; k++)
				{
					array[j] += matrix.GetElem(j, k) * vector[k];
				}
			}
			return array;
		}

		public static IGDoubleMatrix operator *(IGDoubleMatrix matrix1, IGDoubleMatrix matrix2)
		{
			if (matrix1.GetColCount() != matrix2.GetRowCount())
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			int rowCount = matrix1.GetRowCount();
			int colCount = matrix2.GetColCount();
			IGDoubleMatrix iGDoubleMatrix = new IGDoubleMatrix(rowCount, colCount);
			for (int i = 0; i < rowCount; i++)
			{
				for (int j = 0; j < colCount; j++)
				{
					for (int k = 0; k < matrix1.GetColCount(); k++)
					{
						iGDoubleMatrix.GetValues()[i, j] += matrix1.GetElem(i, k) * matrix2.GetElem(k, j);
					}
				}
			}
			return iGDoubleMatrix;
		}

		public void Scale(double value)
		{
			for (int i = 0; i < this.y; i++)
			{
				for (int j = 0; j < this.x; j++)
				{
					this.m[i, j] *= value;
				}
			}
		}

		/// <summary>
		/// Treats vector as a row: result[i] sums vector[j] times element (j, i). The vector length
		/// must equal the row count, and the result has one entry per column.
		/// </summary>
		public double[] LeftMultiply(double[] vector)
		{
			if (vector.GetLength(0) != this.y)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			int length = vector.GetLength(0);
			int num = this.x;
			double[] array = new double[num];
			for (int i = 0; i < num; i++)
			{
				for (int j = 0; j < length; j++)
				{
					array[i] += vector[j] * this.GetElem(j, i);
				}
			}
			return array;
		}

		public void MultiplyByVector(uint[] vectorToMultiply, uint[] resultVector)
		{
			for (int i = 0; i < this.y; i++)
			{
				double num = 0.0;
				for (int j = 0; j < this.x; j++)
				{
					num += this.GetElem(i, j) * vectorToMultiply[j];
				}
				// Rounds by adding 0.5 and truncating, and negative sums become 0: 12.4 gives 12,
				// 12.5 gives 13 and -3 gives 0.
				resultVector[i] = (uint)global::System.Math.Max(0.0, num + 0.5);
			}
		}

		public void MultiplyByVector(ushort[] vectorContent, int vectorOffset)
		{
			// Results go to a temporary array first because the vector is updated in place, and
			// later rows still read the original inputs.
			ushort[] array = new ushort[this.y];
			for (int i = 0; i < this.y; i++)
			{
				double num = 0.0;
				for (int j = 0; j < this.x; j++)
				{
					num += this.GetElem(i, j) * (double)vectorContent[vectorOffset + j];
				}
				array[i] = (ushort)global::System.Math.Max(0.0, num + 0.5);
			}
			for (int k = 0; k < this.y; k++)
			{
				vectorContent[vectorOffset + k] = array[k];
			}
		}

		public void MultiplyByVectorWithCast(short[] vectorContent, int vectorOffset)
		{
			uint[] array = new uint[this.y];
			for (int i = 0; i < this.y; i++)
			{
				double num = 0.0;
				for (int j = 0; j < this.x; j++)
				{
					num += this.GetElem(i, j) * (double)vectorContent[vectorOffset + j];
				}
				array[i] = (uint)global::System.Math.Max(0.0, num + 0.5);
			}
			for (int k = 0; k < this.y; k++)
			{
				// Values are capped at 65535, and the cast to short keeps the low 16 bits, so
				// 40000 is stored as -25536.
				if (array[k] > 65535u)
				{
					array[k] = 65535u;
				}
				vectorContent[vectorOffset + k] = (short)array[k];
			}
		}

		public IGDoubleMatrix Clone()
		{
			// Goes through the array constructor, so the copy owns its values.
			return new IGDoubleMatrix(this.m);
		}
	}
}
