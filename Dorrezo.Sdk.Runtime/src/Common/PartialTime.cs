/*
 * Holds a time of day whose later parts are optional. Hour accepts 0–23, and Minute and Second
 * accept 0–59. The sub-second part is stored only as a fraction of a second, and Millisecond reads
 * and writes it through Fraction. ToString and CompareTo both walk the parts from hour downward
 * and stop at the first unset part.
 */
using System;
using System.Text;
using System.Globalization;

namespace Dorrezo.Sdk.Common
{
	[Serializable()]
	internal sealed class PartialTime
	{
		private int? _Hour = null;
		private int? _Minute = null;
		private int? _Second = null;
		/// <summary>
		/// The sub-second value is kept as a fraction of a second; there is no separate millisecond
		/// field.
		/// </summary>
		private double? _Fraction = null;

		internal PartialTime()
		{
		}

		internal PartialTime(int hour)
		{
			this.Hour = hour;
		}

		internal PartialTime(int hour, int min)
		{
			this.Hour = hour;
			this.Minute = min;
		}

		internal PartialTime(int hour, int min, int sec)
		{
			this.Second = sec;
			this.Hour = hour;
			this.Minute = min;
		}

		internal PartialTime(int hour, int min, int sec, int ms)
		{
			// Millisecond has no field of its own, so this call passes through the Fraction
			// setter.
			this.Millisecond = ms;
			this.Second = sec;
			this.Hour = hour;
			this.Minute = min;
		}

		public int? Hour
		{
			get
			{
				return _Hour;
			}
			set
			{
				// Null clears the part. A value outside the range, such as 24, throws
				// ArgumentOutOfRangeException.
				if (value == null || (value >= 0 && value <= 23))
				{
					_Hour = value;
				}
				else
				{
					throw new ArgumentOutOfRangeException("value");
				}
			}
		}
		public int? Minute
		{
			get
			{
				return _Minute;
			}
			set
			{
				if (value == null || (value >= 0 && value <= 59))
				{
					_Minute = value;
				}
				else
				{
					throw new ArgumentOutOfRangeException("value");
				}
			}
		}
		public int? Second
		{
			get
			{
				return _Second;
			}
			set
			{
				if (value == null || (value >= 0 && value <= 59))
				{
					_Second = value;
				}
				else
				{
					throw new ArgumentOutOfRangeException("value");
				}
			}
		}
		public int? Millisecond
		{
			get
			{
				if (_Fraction != null)
				{
					// For example, 0.5 gives 500. The int cast truncates, so any fraction finer
					// than a millisecond is dropped.
					return (int)(_Fraction.Value * 1000);
				}
				return null;
			}
			set
			{
				double? newVal = null;
				if (value != null)
				{
					if (value.Value < 0 || value.Value > 999)
					{
						throw new ArgumentOutOfRangeException("value");
					}
					// For example, 250 ms is stored as 0.25.
					newVal = ((double)value.Value) / 1000d;
				}
				this.Fraction = newVal;
			}
		}
		public double? Fraction
		{
			get
			{
				return _Fraction;
			}
			set
			{
				if (value != null)
				{
					if (value.Value < 0 && value.Value >= 1)
					{
						throw new ArgumentOutOfRangeException("value");
					}
					_Fraction = value;
				}
			}
		}

		public override String ToString()
		{
			StringBuilder sb = new StringBuilder();
			// A part is printed only when every earlier part is set. Hour 14 with no minute and
			// second 30 prints "14". Hour 9, minute 5, second 3 and 7 ms prints "09:05:03.007".
			if (this._Hour != null)
			{
				sb.Append(this._Hour.Value.ToString("00", CultureInfo.InvariantCulture));
				if (this._Minute != null)
				{
					sb.Append(":");
					sb.Append(this._Minute.Value.ToString("00",CultureInfo.InvariantCulture));
					if (this._Second != null)
					{
						sb.Append(":");
						sb.Append(this._Second.Value.ToString("00",CultureInfo.InvariantCulture));
						if(Millisecond != null)
						{
							sb.Append(".");
							sb.Append(this.Millisecond.Value.ToString("000",CultureInfo.InvariantCulture));
						}
					}
				}
			}
			return sb.ToString();
		}

		public int CompareTo(PartialTime other)
		{
			if (other == null)
			{
				// A non-null instance sorts after null.
				return 1;
			}
			// At every level, two unset parts compare equal and stop the comparison, and a set
			// part sorts after an unset one. For example, 10:30 compared with 10 returns 1.
			if (this._Hour == null && other._Hour == null)
			{
				return 0; // D'oh!  "Empty" time, but we'll consider equal anyway
			}
			if (this._Hour != null && other._Hour == null)
			{
				return 1;
			}
			if (this._Hour == null && other._Hour != null)
			{
				return -1;
			}

			int h = this._Hour.Value.CompareTo(other._Hour.Value);
			if (h != 0)
			{
				return h;
			}
			if (this._Minute == null && other._Minute == null)
			{
				return 0;
			}
			if (this._Minute != null && other._Minute == null)
			{
				return 1;
			}
			if (this._Minute == null && other._Minute != null)
			{
				return -1;
			}

			int m = this._Minute.Value.CompareTo(other._Minute.Value);
			if (m != 0)
			{
				return m;
			}
			if (this._Second == null && other._Second == null)
			{
				return 0;
			}
			if (this._Second != null && other._Second == null)
			{
				return 1;
			}
			if (this._Second == null && other._Second != null)
			{
				return -1;
			}

			int s = this._Second.Value.CompareTo(other._Second.Value);
			if (s != 0)
			{
				return s;
			}
			// This level compares the truncated Millisecond values, so fractions that differ by
			// less than a millisecond compare equal.
			if (this.Millisecond == null && other.Millisecond == null)
			{
				return 0;
			}
			if (this.Millisecond != null && other.Millisecond == null)
			{
				return 1;
			}
			if (this.Millisecond == null && other.Millisecond != null)
			{
				return -1;
			}
			return this.Millisecond.Value.CompareTo(other.Millisecond.Value);
	
		}
	}
}
