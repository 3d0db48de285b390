/*
 * Represents a lookup table as the formula output = index × slope + intercept, rounded and clamped
 * to the output range, with no stored array. A new table is the identity (slope 1, intercept 0),
 * and its bounds are fixed from the output depth and signedness at construction. Concatenate folds
 * two linear tables into one, and CopyFrom takes another table's coefficients and range when the
 * depths match. Writing through an indexer and asking for the backing array both raise an error.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Core
{
	public class ImGearLinearLUT : ImGearLUT
	{
		public ImGearLinearLUT(int inputDepth, bool inputIsSigned, int outputDepth, bool outputIsSigned)
			: base()
		{
			this.inputDepth = inputDepth;
			this.outputDepth = outputDepth;
			this.inputIsSigned = inputIsSigned;
			this.outputIsSigned = outputIsSigned;
			this.slope = 1d;
			this.intercept = 0;
			// Clamp bounds come from BitUtils: signed outputs use its minimum and maximum values
			// for the depth, and unsigned outputs use its zero mask and mask.
			if (this.outputIsSigned)
			{
				this.minValue = global::App.Metadata.BitUtils.GetMinValue(this.outputDepth);
				this.maxValue = global::App.Metadata.BitUtils.GetMaxValue(this.outputDepth);
			}
			else
			{
				this.minValue = global::App.Metadata.BitUtils.GetZeroMask(this.outputDepth);
				this.maxValue = global::App.Metadata.BitUtils.GetMask(this.outputDepth);
			}
		}

		public double Slope
		{
			get
			{
				return this.slope;
			}
			set
			{
				this.slope = value;
			}
		}

		public double Intercept
		{
			get
			{
				return this.intercept;
			}
			set
			{
				this.intercept = value;
			}
		}

		public override int InputDepth
		{
			get
			{
				return this.inputDepth;
			}
		}

		public override int OutputDepth
		{
			get
			{
				return this.outputDepth;
			}
		}

		public override bool InputIsSigned
		{
			get
			{
				return this.inputIsSigned;
			}
		}

		public override bool OutputIsSigned
		{
			get
			{
				return this.outputIsSigned;
			}
		}

		public override int this[int index]
		{
			get
			{
				// Adding 0.5 before the cast rounds halves upward. With slope 0.5 and intercept 0,
				// index 5 gives 2.5 + 0.5 = 3.0, so 3, and index -3 gives -1.0, so -1.
				long num = (long)(((double)index) * this.slope + this.intercept + 0.5);
				num = global::App.Metadata.MathHelper.Clamp(this.minValue, num, this.maxValue);
				// Output depths wider than 32 bits can give clamped values beyond the int range,
				// which this overload cannot return; those callers must use the long indexer.
				if (num > 2147483647 || num < -2147483648L)
				{
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Output value overflow, please, use 64 bit pixel value.");
				}
				return (int)num;
			}
			set
			{
				// Every value comes from the formula, so there is nothing to store.
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ImGearLinearLUT does not support set indexer.");
			}
		}

		public override long this[long index]
		{
			get
			{
				long num = (long)(((double)index) * this.slope + this.intercept + 0.5);
				return global::App.Metadata.MathHelper.Clamp(this.minValue, num, this.maxValue);
			}
			set
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ImGearLinearLUT does not support set indexer.");
			}
		}

		public override ImGearLUT Clone()
		{
			ImGearLinearLUT imGearLinearLUT = new ImGearLinearLUT(this.inputDepth, this.inputIsSigned, this.outputDepth, this.outputIsSigned);
			imGearLinearLUT.Slope = this.slope;
			imGearLinearLUT.Intercept = this.intercept;
			return imGearLinearLUT;
		}

		public override ImGearLUT Concatenate(ImGearLUT lookupTable)
		{
			if (!(lookupTable is ImGearLinearLUT))
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Invalid input LUT.");
			}
			if (this.OutputDepth != lookupTable.InputDepth || this.OutputIsSigned != lookupTable.InputIsSigned)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
			}
			ImGearLinearLUT imGearLinearLUT2 = (ImGearLinearLUT)lookupTable;
			// The result takes its input side from this table, and its output side, and with it
			// the clamp range, from lookupTable.
			ImGearLinearLUT imGearLinearLUT = new ImGearLinearLUT(this.inputDepth, this.inputIsSigned, imGearLinearLUT2.OutputDepth, imGearLinearLUT2.OutputIsSigned);
			// Applies this table first and lookupTable second: s2·(s1·x + i1) + i2. With s1 = 2,
			// i1 = 1, s2 = 3 and i2 = 4, the result has slope 6 and intercept 7, so x = 1 maps to
			// 13, the same as the two steps 1→3→13.
			imGearLinearLUT.Slope = this.slope * imGearLinearLUT2.Slope;
			imGearLinearLUT.Intercept = this.intercept * imGearLinearLUT2.Slope + imGearLinearLUT2.Intercept;
			return imGearLinearLUT;
		}

		public override void CopyFrom(ImGearLUT lookupTable)
		{
			if (!(lookupTable is ImGearLinearLUT))
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incompatible lookup table.");
			}
			ImGearLinearLUT imGearLinearLUT = (ImGearLinearLUT)lookupTable;
			if (this.inputDepth != imGearLinearLUT.InputDepth)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incompatible input depth.");
			}
			if (this.outputDepth != imGearLinearLUT.OutputDepth)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incompatible output depth.");
			}
			// Only the depths must agree. Signedness and the clamp bounds are copied together so
			// that they stay consistent with each other.
			this.inputIsSigned = imGearLinearLUT.InputIsSigned;
			this.outputIsSigned = imGearLinearLUT.OutputIsSigned;
			this.minValue = imGearLinearLUT.minValue;
			this.maxValue = imGearLinearLUT.maxValue;
			this.slope = imGearLinearLUT.Slope;
			this.intercept = imGearLinearLUT.Intercept;
		}

		internal override Array GetTable()
		{
			ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "ImGearLinearLUT has no Array.");
			return null;
		}

		private int inputDepth;

		private int outputDepth;

		private bool inputIsSigned;

		private bool outputIsSigned;

		private double slope;

		private double intercept;

		/// <summary>
		/// Inclusive clamp bounds for every output value, fixed by the output depth and signedness.
		/// </summary>
		private long minValue;

		private long maxValue;
	}
}
