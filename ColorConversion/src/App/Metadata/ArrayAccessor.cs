/*
 * Gives code one set of typed read and write calls over arrays of several element types. Each call
 * touches element nIndex + Offset of the wrapped array. CreateAccessor picks the subclass from the
 * array's runtime type. Its other overloads supply the array and start offset from an existing
 * accessor, an ImGearArrayRef or a bare array. Subclasses convert between the caller's integer
 * type and their own element type with C# casts, so narrowing writes keep only the low bits and
 * signed and unsigned reads reinterpret the same bits. Accessors hold a reference to the caller's
 * array, so writes through any accessor show in that array.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Metadata
{
	/// <summary>
	/// Base view: Content is the wrapped array and Offset is the element that nIndex 0 maps to.
	/// Every typed subclass indexes array[nIndex + offset], so that sum must lie inside the array
	/// or the runtime throws IndexOutOfRangeException. A negative nIndex works as long as the sum
	/// stays in range.
	/// </summary>
	abstract class ArrayAccessor
	{
		public abstract Array Content
		{
			get;
			set;
		}

		public abstract int Offset
		{
			get;
			set;
		}


		/// <summary>
		/// Makes a second view of the same array at the same offset; source must not be null,
		/// because its properties are read without a check.
		/// </summary>
		public static ArrayAccessor CreateAccessor(ArrayAccessor source)
		{
			return CreateAccessor(source.Content, source.Offset);
		}

		/// <summary>
		/// Offsets add up: a source at Offset 4 with offset 3 yields a view whose nIndex 0 is
		/// element 7 of the same array, and a negative offset moves the view back.
		/// </summary>
		public static ArrayAccessor CreateAccessor(ArrayAccessor source, int offset)
		{
			return CreateAccessor(source.Content, source.Offset + offset);
		}

		/// <summary>
		/// A default ImGearArrayRef has a null Content and so ends up as a GenericArrayAccessor.
		/// </summary>
		public static ArrayAccessor CreateAccessor(ImGearArrayRef arrayRef)
		{
			return CreateAccessor(arrayRef.Content, arrayRef.Offset);
		}

		public static ArrayAccessor CreateAccessor(Array array)
		{
			return CreateAccessor(array, 0);
		}

		/// <summary>
		/// Only byte, short, ushort, int, uint and double arrays get typed views; any other array
		/// falls to the generic view, whose reads return 0 and whose writes do nothing. The runtime
		/// lets a ushort array pass as short[] and a uint array as int[], so those two are told
		/// apart by their exact type first.
		/// </summary>
		public static ArrayAccessor CreateAccessor(Array array, int offset)
		{
			// A null array fails every test below, since the is tests yield false and the
			// null-conditional GetType yields null, so it ends up in a GenericArrayAccessor.
			ArrayAccessor accessor = null;
			if ((object)array is byte[])
			{
				accessor = new ByteArrayAccessor((byte[])array, offset);
			}
			else if (array?.GetType() == typeof(ushort[]))
			{
				// UInt16ArrayAccessor has no constructor taking the array, so it is filled through
				// its Content and Offset setters instead.
				accessor = new UInt16ArrayAccessor { Content = array, Offset = offset };
			}
			else if ((object)array is short[])
			{
				accessor = new Int16ArrayAccessor((short[])array, offset);
			}
			else if (array?.GetType() == typeof(uint[]))
			{
				// UInt32ArrayAccessor is also filled through its setters, as it too lacks an array
				// constructor.
				accessor = new UInt32ArrayAccessor { Content = array, Offset = offset };
			}
			else if ((object)array is int[])
			{
				accessor = new Int32ArrayAccessor((int[])array, offset);
			}
			else if ((object)array is double[])
			{
				accessor = new DoubleArrayAccessor((double[])array, offset);
			}
			else
			{
				accessor = new GenericArrayAccessor(array, offset);
			}
			return accessor;
		}


		/// <summary>
		/// The number in each Get/Set name is the width of the caller's value, not of the stored
		/// element; each subclass casts between the two.
		/// </summary>
		public abstract byte Get8(int nIndex);

		public abstract void Set8(int nIndex, byte Value);

		public abstract void Set8(int nIndex, short Value);

		public abstract void Set8(int nIndex, ushort Value);

		public abstract void Set8(int nIndex, int Value);

		public abstract void Set8(int nIndex, uint Value);

		public abstract short Get16(int nIndex);

		public abstract void Set16(int nIndex, short Value);

		public abstract uint Get32u(int nIndex);

		public abstract void Set32u(int nIndex, uint Value);

		public abstract int Get32(int nIndex);

		public abstract void Set32(int nIndex, int Value);


		/// <summary>
		/// The second argument of every Get_t overload is never read; it only picks the overload
		/// and so the return type, e.g. Get_t(i, (ushort)0) returns a ushort.
		/// </summary>
		public abstract byte Get_t(int nIndex, byte bFake);

		public abstract short Get_t(int nIndex, short bFake);

		public abstract ushort Get_t(int nIndex, ushort bFake);

		public abstract int Get_t(int nIndex, int bFake);

		public abstract uint Get_t(int nIndex, uint bFake);

		public abstract ulong Get_t(int nIndex, ulong bFake);

		/// <summary>
		/// Only DoubleArrayAccessor overrides SetD and GetD; on every other view SetD does nothing
		/// and GetD returns 0.0.
		/// </summary>
		public virtual void SetD(int nIndex, double Value)
		{
		}

		public virtual double GetD(int nIndex)
		{
			return 0.0;
		}
	}


	/// <summary>
	/// View over a byte array: reads widen each byte as unsigned, so a stored 200 comes back as 200
	/// from Get16, Get32 and every Get_t, and writes keep only the low 8 bits.
	/// </summary>
	class ByteArrayAccessor : ArrayAccessor
	{
		private byte[] array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				// Throws InvalidCastException unless value is an array the runtime accepts as
				// byte[]; a null value is stored as is.
				this.array = (byte[])value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}

		public ByteArrayAccessor(byte[] inArray, int nOffset)
		{
			this.array = inArray;
			offset = nOffset;
		}


		public override byte Get8(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set8(int nIndex, byte Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, short Value)
		{
			this.array[nIndex + offset] = (byte)Value;
		}

		public override void Set8(int nIndex, ushort Value)
		{
			this.array[nIndex + offset] = (byte)Value;
		}

		public override void Set8(int nIndex, int Value)
		{
			// Keeps the low 8 bits: writing 300 stores 44 and writing -1 stores 255.
			this.array[nIndex + offset] = (byte)Value;
		}

		public override void Set8(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (byte)Value;
		}

		public override short Get16(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		/// <summary>
		/// Truncates to the low byte like Set8, so Get16 after Set16(0, 0x1234) returns 0x34.
		/// </summary>
		public override void Set16(int nIndex, short Value)
		{
			this.array[nIndex + offset] = (byte)Value;
		}

		public override uint Get32u(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32u(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (byte)Value;
		}

		public override int Get32(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32(int nIndex, int Value)
		{
			this.array[nIndex + offset] = (byte)Value;
		}

		public override byte Get_t(int nIndex, byte bFake)
		{
			return this.array[nIndex + offset];
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return this.array[nIndex + offset];
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			return this.array[nIndex + offset];
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return this.array[nIndex + offset];
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return this.array[nIndex + offset];
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			return this.array[nIndex + offset];
		}
	}


	/// <summary>
	/// View over a short array: writes from wider or unsigned types keep the low 16 bits as a
	/// signed value, and reads into unsigned types reinterpret the sign.
	/// </summary>
	class Int16ArrayAccessor : ArrayAccessor
	{
		private short[] array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				this.array = (short[])value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}

		public Int16ArrayAccessor(short[] inArray, int nOffset)
		{
			this.array = inArray;
			offset = nOffset;
		}


		public override byte Get8(int nIndex)
		{
			// Keeps the low byte: a stored -1 reads as 255 and a stored 0x1234 as 0x34.
			return (byte)this.array[nIndex + offset];
		}

		public override void Set8(int nIndex, byte Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, short Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, ushort Value)
		{
			// Reinterprets the 16 bits: writing 65535 stores -1.
			this.array[nIndex + offset] = (short)Value;
		}

		public override void Set8(int nIndex, int Value)
		{
			// Keeps the low 16 bits: writing 70000 stores 4464.
			this.array[nIndex + offset] = (short)Value;
		}

		public override void Set8(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (short)Value;
		}

		public override short Get16(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set16(int nIndex, short Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override uint Get32u(int nIndex)
		{
			// Sign-extends before the unsigned cast, so a stored -1 reads as 4294967295, not
			// 65535.
			return (uint)this.array[nIndex + offset];
		}

		public override void Set32u(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (short)Value;
		}

		public override int Get32(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32(int nIndex, int Value)
		{
			this.array[nIndex + offset] = (short)Value;
		}

		public override byte Get_t(int nIndex, byte bFake)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return this.array[nIndex + offset];
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			// Here a stored -1 reads as 65535, because the cast keeps 16 bits.
			return (ushort)this.array[nIndex + offset];
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return this.array[nIndex + offset];
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return (uint)this.array[nIndex + offset];
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			// Sign-extends to 64 bits: a stored -1 reads as 18446744073709551615.
			return (ulong)this.array[nIndex + offset];
		}
	}


	/// <summary>
	/// View over a ushort array; CreateAccessor sets its Content and Offset after construction, and
	/// until then Content is null and Offset 0.
	/// </summary>
	class UInt16ArrayAccessor : ArrayAccessor
	{
		private ushort[] array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				this.array = (ushort[])value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}


		public override byte Get8(int nIndex)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override void Set8(int nIndex, byte Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, short Value)
		{
			// A negative short becomes its unsigned bit pattern: -1 stores 65535.
			this.array[nIndex + offset] = (ushort)Value;
		}

		public override void Set8(int nIndex, ushort Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, int Value)
		{
			this.array[nIndex + offset] = (ushort)Value;
		}

		public override void Set8(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (ushort)Value;
		}

		public override short Get16(int nIndex)
		{
			// Reinterprets the bits: a stored 65535 reads as -1, while Get32 and Get32u return
			// 65535 because both widen without sign.
			return (short)this.array[nIndex + offset];
		}

		public override void Set16(int nIndex, short Value)
		{
			this.array[nIndex + offset] = (ushort)Value;
		}

		public override uint Get32u(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32u(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (ushort)Value;
		}

		public override int Get32(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32(int nIndex, int Value)
		{
			// Keeps the low 16 bits: writing -1 stores 65535 and writing 65536 stores 0.
			this.array[nIndex + offset] = (ushort)Value;
		}


		public override byte Get_t(int nIndex, byte bFake)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return (short)this.array[nIndex + offset];
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			return this.array[nIndex + offset];
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return this.array[nIndex + offset];
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return this.array[nIndex + offset];
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			return this.array[nIndex + offset];
		}
	}


	/// <summary>
	/// View over a uint array, also filled by CreateAccessor through its setters; signed writes
	/// store their two's-complement bits and signed reads reinterpret them.
	/// </summary>
	class UInt32ArrayAccessor : ArrayAccessor
	{
		private uint[] array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				this.array = (uint[])value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}


		public override byte Get8(int nIndex)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override void Set8(int nIndex, byte Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, short Value)
		{
			// The short is sign-extended first, so -1 stores 4294967295.
			this.array[nIndex + offset] = (uint)Value;
		}

		public override void Set8(int nIndex, ushort Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, int Value)
		{
			this.array[nIndex + offset] = (uint)Value;
		}

		public override void Set8(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override short Get16(int nIndex)
		{
			// Keeps the low 16 bits as signed: a stored 65535 reads as -1 and 70000 as 4464.
			return (short)this.array[nIndex + offset];
		}

		public override void Set16(int nIndex, short Value)
		{
			this.array[nIndex + offset] = (uint)Value;
		}

		public override uint Get32u(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32u(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override int Get32(int nIndex)
		{
			// A stored 4294967295 reads as -1.
			return (int)this.array[nIndex + offset];
		}

		public override void Set32(int nIndex, int Value)
		{
			this.array[nIndex + offset] = (uint)Value;
		}

		public override byte Get_t(int nIndex, byte bFake)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return (short)this.array[nIndex + offset];
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			return (ushort)this.array[nIndex + offset];
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return (int)this.array[nIndex + offset];
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return this.array[nIndex + offset];
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			return this.array[nIndex + offset];
		}
	}


	/// <summary>
	/// View over an int array: every narrower integer is stored whole, uint writes reinterpret the
	/// bits, and narrower reads keep only the low bits.
	/// </summary>
	class Int32ArrayAccessor : ArrayAccessor
	{
		private int[] array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				this.array = (int[])value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}

		public Int32ArrayAccessor(int[] inArray, int nOffset)
		{
			this.array = inArray;
			offset = nOffset;
		}


		public override byte Get8(int nIndex)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override void Set8(int nIndex, byte Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, short Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, ushort Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, int Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, uint Value)
		{
			// Writing 4294967295 stores -1.
			this.array[nIndex + offset] = (int)Value;
		}

		public override short Get16(int nIndex)
		{
			// Keeps the low 16 bits: a stored 70000 reads as 4464 and 65535 as -1.
			return (short)this.array[nIndex + offset];
		}

		public override void Set16(int nIndex, short Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override uint Get32u(int nIndex)
		{
			return (uint)this.array[nIndex + offset];
		}

		public override void Set32u(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = (int)Value;
		}

		public override int Get32(int nIndex)
		{
			return this.array[nIndex + offset];
		}

		public override void Set32(int nIndex, int Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override byte Get_t(int nIndex, byte bFake)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return (short)this.array[nIndex + offset];
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			return (ushort)this.array[nIndex + offset];
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return this.array[nIndex + offset];
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return (uint)this.array[nIndex + offset];
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			// Sign-extends: a stored -1 reads as 18446744073709551615.
			return (ulong)this.array[nIndex + offset];
		}
	}


	/// <summary>
	/// View over a double array, the one view whose SetD and GetD reach the array; integer writes
	/// store the exact value and integer reads truncate toward zero.
	/// </summary>
	class DoubleArrayAccessor : ArrayAccessor
	{
		private double[] array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				this.array = (double[])value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}

		public DoubleArrayAccessor(double[] inArray, int nOffset)
		{
			this.array = inArray;
			offset = nOffset;
		}


		public override byte Get8(int nIndex)
		{
			// Drops the fraction, so 2.7 reads as 2; a value outside the target type's range gives
			// an unspecified result in an unchecked cast.
			return (byte)this.array[nIndex + offset];
		}

		public override void Set8(int nIndex, byte Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, short Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, ushort Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, int Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override void Set8(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override short Get16(int nIndex)
		{
			return (short)this.array[nIndex + offset];
		}

		public override void Set16(int nIndex, short Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override uint Get32u(int nIndex)
		{
			return (uint)this.array[nIndex + offset];
		}

		public override void Set32u(int nIndex, uint Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override int Get32(int nIndex)
		{
			// -2.7 reads as -2, since the cast truncates toward zero rather than rounding down.
			return (int)this.array[nIndex + offset];
		}

		public override void Set32(int nIndex, int Value)
		{
			this.array[nIndex + offset] = Value;
		}


		public override byte Get_t(int nIndex, byte bFake)
		{
			return (byte)this.array[nIndex + offset];
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return (short)this.array[nIndex + offset];
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			return (ushort)this.array[nIndex + offset];
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return (int)this.array[nIndex + offset];
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return (uint)this.array[nIndex + offset];
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			return (ulong)this.array[nIndex + offset];
		}

		public override void SetD(int nIndex, double Value)
		{
			this.array[nIndex + offset] = Value;
		}

		public override double GetD(int nIndex)
		{
			return this.array[nIndex + offset];
		}
	}


	/// <summary>
	/// Fallback view: it keeps the array and offset so Content and Offset still report them, but
	/// every element call ignores the array.
	/// </summary>
	class GenericArrayAccessor : ArrayAccessor
	{
		private Array array;

		private int offset;

		public override Array Content
		{
			get
			{
				return this.array;
			}
			set
			{
				this.array = value;
			}
		}

		public override int Offset
		{
			get
			{
				return offset;
			}
			set
			{
				offset = value;
			}
		}

		public GenericArrayAccessor(Array inArray, int nOffset)
		{
			this.array = inArray;
			offset = nOffset;
		}


		public override byte Get8(int nIndex)
		{
			return 0;
		}

		public override void Set8(int nIndex, byte Value)
		{
		}

		public override void Set8(int nIndex, short Value)
		{
		}

		public override void Set8(int nIndex, ushort Value)
		{
		}

		public override void Set8(int nIndex, int Value)
		{
		}

		public override void Set8(int nIndex, uint Value)
		{
		}

		public override short Get16(int nIndex)
		{
			return 0;
		}

		public override void Set16(int nIndex, short Value)
		{
		}

		public override uint Get32u(int nIndex)
		{
			return 0u;
		}

		public override void Set32u(int nIndex, uint Value)
		{
		}

		public override int Get32(int nIndex)
		{
			return 0;
		}

		public override void Set32(int nIndex, int Value)
		{
		}


		public override byte Get_t(int nIndex, byte bFake)
		{
			return 0;
		}

		public override short Get_t(int nIndex, short bFake)
		{
			return 0;
		}

		public override ushort Get_t(int nIndex, ushort bFake)
		{
			return 0;
		}

		public override int Get_t(int nIndex, int bFake)
		{
			return 0;
		}

		public override uint Get_t(int nIndex, uint bFake)
		{
			return 0u;
		}

		public override ulong Get_t(int nIndex, ulong bFake)
		{
			return 0uL;
		}
	}
}
