/*
 * Chooses and runs the alpha-channel handling for a color conversion of interleaved rasters.
 * AlphaCompositor.CreateCompositor picks a strategy from two facts about the source and
 * destination color spaces: whether each holds alpha, and whether each is premultiplied. Each
 * strategy factory then picks a byte, short or int subclass from the operating value store. A
 * caller attaches a run of source pixels with Attach, reads the color values to convert from
 * Composition and CompositionLength, and calls TransferAlphaTo to fill the destination alpha
 * channel. Array-based strategies expose the attached source as it is, while buffered strategies
 * write blended, premultiplied or unpremultiplied colors into a buffer they keep and reuse.
 */
using System;
using App.Metadata;

using ImGearColorSpace = ImageGear.Core.ImGearColorSpace;
using ImGearPixel = ImageGear.Core.ImGearPixel;
using ImGearArrayRef = ImageGear.Core.ImGearArrayRef;
using ImGearRasterPage = ImageGear.Core.ImGearRasterPage;
using ImGearDIB = ImageGear.Core.ImGearDIB;
using ImGearExtraChannelInfo = ImageGear.Core.ImGearExtraChannelInfo;

namespace ColorConversion
{
	/// <summary>
	/// Base of all strategies. The four readonly fields describe an interleaved layout: a pixel
	/// size counts array elements per pixel, and an alpha index is the element offset of alpha
	/// inside one pixel. A side without alpha stores 0 as its pixel size and UnsetIndex as its
	/// alpha index.
	/// </summary>
	internal abstract class AlphaCompositor
	{
		protected readonly int SourceAlphaIndex;
		protected readonly int DestinationAlphaIndex;
		protected readonly int SourcePixelSize;
		protected readonly int DestinationPixelSize;


		/// <summary>
		/// Values the color conversion should read after Attach: either the attached source itself
		/// or a buffer derived from it, depending on the subclass.
		/// </summary>
		public abstract ImGearArrayRef Composition {get;}

		/// <summary>
		/// Number of pixels in Composition, equal to the rasterLength of the last Attach call.
		/// </summary>
		public abstract int CompositionLength {get;}

		/// <summary>
		/// Must be called for each run before Composition, CompositionLength or TransferAlphaTo are
		/// used; buffered subclasses compute their whole output here.
		/// </summary>
		public abstract void Attach(ImGearArrayRef sourceRaster, int rasterLength);

		/// <summary>
		/// Writes alpha for at most pixelCount pixels of destinationRaster, starting at its Offset.
		/// Subclasses whose destination has no alpha write nothing.
		/// </summary>
		public abstract void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount);

		protected AlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
		{
			this.SourceAlphaIndex = sourceAlphaIndex;
			this.SourcePixelSize = sourcePixelSize;
			this.DestinationAlphaIndex = destinationAlphaIndex;
			this.DestinationPixelSize = destinationPixelSize;
		}
		/// <summary>
		/// Marks the alpha index of a side with no alpha channel; no class here reads an array at
		/// this index, because every strategy that stores it leaves that side untouched.
		/// </summary>
		protected static readonly int UnsetIndex = -1;

		/// <summary>
		/// Six outcomes: neither side has alpha gives a pass-through; only the destination has
		/// alpha gives a constant fill; only the source has alpha gives a blend against background;
		/// both have alpha gives a copy when their premultiplied states match, a premultiplier when
		/// only the destination is premultiplied, and an unpremultiplier when only the source is.
		/// background matters only in the blend case.
		/// </summary>
		public static AlphaCompositor CreateCompositor(ColorTransform.OperatingRasterAttributes attributes, ImGearColorSpace sourceColorSpace, int sourcePixelSize, ImGearColorSpace destinationColorSpace, int destinationPixelSize, ImGearPixel background)
		{
			int sourceAlphaIndex = sourceColorSpace.AlphaIndex;
			int destinationAlphaIndex = destinationColorSpace.AlphaIndex;
			if (!sourceColorSpace.ContainsAlpha)
			{
				if (!destinationColorSpace.ContainsAlpha)
				{
					return new NoAlphaCompositor();
				}
				// The destination has alpha but the source has none, so every destination alpha
				// value is set to the largest value at attributes.ColorDepth.
				return ConstantAlphaCompositor.CreateConstantTransfer(attributes, destinationPixelSize, destinationAlphaIndex, MathHelper.MaxValuesByBitDepth[attributes.ColorDepth]);
			}
			else
			{
				if (!destinationColorSpace.ContainsAlpha)
				{
					// The destination drops alpha, so colors are flattened onto background; a
					// premultiplied source needs the premultiplied blend formula instead of the
					// straight one.
					if (sourceColorSpace.IsPremultiplied)
					{
						return BlendCompositor.CreatePremultipliedBlendCompositor(attributes, sourcePixelSize, sourceAlphaIndex, background);
					}
					return BlendCompositor.CreateBlendCompositor(attributes, sourcePixelSize, sourceAlphaIndex, background);
				}
				else
				{
					// Both sides keep alpha. Moving between straight and premultiplied form
					// rewrites the colors, while matching forms only need alpha copied.
					if (destinationColorSpace.IsPremultiplied)
					{
						if (sourceColorSpace.IsPremultiplied)
						{
							return CopyAlphaCompositor.CreateCopyTransfer(attributes, sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
						}
						return PremultiplierFactory.CreatePremultiplier(attributes, sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
					}
					else
					{
						if (sourceColorSpace.IsPremultiplied)
						{
							return UnpremultiplierFactory.CreateUnpremultiplier(attributes, sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
						}
						return CopyAlphaCompositor.CreateCopyTransfer(attributes, sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
					}
				}
			}
		}
	}
	/// <summary>
	/// Strategies that leave source colors unchanged: Composition is the attached raster itself,
	/// with no copy made.
	/// </summary>
	internal abstract class ArrayAlphaCompositor : AlphaCompositor
	{
		protected ImGearArrayRef AttachedRaster;
		protected int AttachedLength;

		protected ArrayAlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex) : base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
		{
        }

        public override ImGearArrayRef Composition
		{
            get { return this.AttachedRaster; }
		}

		public override int CompositionLength
		{
            get { return this.AttachedLength; }
		}

		/// <summary>
		/// Only stores the reference and length, so any later change to the source content shows
		/// through Composition.
		/// </summary>
		public override void Attach(ImGearArrayRef sourceRaster, int rasterLength)
		{
            this.AttachedRaster = sourceRaster;
            this.AttachedLength = rasterLength;
        }
	}
	/// <summary>
	/// Strategies that produce new color values: Composition is a buffer owned by the strategy and
	/// kept between Attach calls.
	/// </summary>
	internal abstract class BufferedAlphaCompositor : AlphaCompositor
	{
		protected ImGearArrayRef BufferRaster;
		protected int BufferLength;

		protected BufferedAlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex) : base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
		{
        }

        public override ImGearArrayRef Composition
		{
            get { return this.BufferRaster; }
		}

		public override int CompositionLength
		{
            get { return this.BufferLength; }
		}

		public override void Attach(ImGearArrayRef sourceRaster, int rasterLength)
		{
			this.EnsureBuffer(sourceRaster, rasterLength);
		}

		/// <summary>
		/// Reallocates only when no buffer exists yet or the run length differs from the last one.
		/// Runs of equal length therefore reuse one buffer and overwrite it, and a caller holding
		/// the previous Composition sees it change.
		/// </summary>
		private void EnsureBuffer(ImGearArrayRef source, int length)
		{
			if (this.BufferRaster.Content == null || length != this.BufferLength)
			{
				// BufferLength is assigned inside the argument list, so it matches the length used
				// for the current buffer after every reallocation.
				this.BufferRaster = PixelStorage.a(PixelStorage.Type.STANDARD, PixelStorage.a(source.Content), this.SourcePixelSize, this.BufferLength = length);
			}
		}
	}
	/// <summary>
	/// Used when neither side has alpha: colors pass through unchanged and TransferAlphaTo writes
	/// nothing.
	/// </summary>
	internal class NoAlphaCompositor : ArrayAlphaCompositor
	{
        public NoAlphaCompositor() : base(0, AlphaCompositor.UnsetIndex, 0, AlphaCompositor.UnsetIndex)
		{
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
		}
	}
	/// <summary>
	/// Fills the destination alpha channel with one fixed value. The source has no alpha, so its
	/// pixel size and alpha index are 0 and UnsetIndex.
	/// </summary>
	internal abstract class ConstantAlphaCompositor : ArrayAlphaCompositor
	{
		protected uint ConstantValue;					// constant alpha value

		protected ConstantAlphaCompositor(int pixelSize, int alphaIndex, uint constValue) : base(0, AlphaCompositor.UnsetIndex, pixelSize, alphaIndex)
        {
            this.ConstantValue = constValue;
        }

        /// <summary>
        /// Validates the attributes, then picks the element type from attributes.ValueStore; any
        /// other store value that gets past Validate returns null.
        /// </summary>
        public static AlphaCompositor CreateConstantTransfer(ColorTransform.OperatingRasterAttributes attributes, int pixelSize, int alphaIndex, uint constValue)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteConstantAlphaCompositor(pixelSize, alphaIndex, constValue);
				case PixelStorage.StorageType.SHORT:
					return new ShortConstantAlphaCompositor(pixelSize, alphaIndex, constValue);
				case PixelStorage.StorageType.INT:
					return new IntConstantAlphaCompositor(pixelSize, alphaIndex, constValue);
			}
			return null;
		}
	}
	internal class ByteConstantAlphaCompositor : ConstantAlphaCompositor
	{
		public ByteConstantAlphaCompositor(int pixelSize, int alphaIndex, uint constValue) : base(pixelSize, alphaIndex, constValue)
        {
        }

        /// <summary>
        /// Starts at the first pixel's alpha element and steps by DestinationPixelSize. With Offset
        /// 0, alpha index 3 and pixel size 4, it writes elements 3, 7 and 11 for three pixels.
        /// </summary>
        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
			byte[] data = (byte[])(object)destinationRaster.Content;
            int index = destinationRaster.Offset + this.DestinationAlphaIndex;
			// A pixelCount of 0 writes nothing; each pass handles exactly one pixel.
			while (pixelCount-- != 0)
			{
				// The cast keeps only the low 8 bits of ConstantValue, so the value must fit in a
				// byte.
				data[index] = (byte)this.ConstantValue;
                index += this.DestinationPixelSize;
			}
		}
	}
	internal class ShortConstantAlphaCompositor : ConstantAlphaCompositor
	{
		public ShortConstantAlphaCompositor(int pixelSize, int alphaIndex, uint constValue) : base(pixelSize, alphaIndex, constValue)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
			short[] data = (short[])(object)destinationRaster.Content;
            int index = destinationRaster.Offset + this.DestinationAlphaIndex;
			while (pixelCount-- != 0)
			{
				// The cast keeps the low 16 bits, so values from 32768 to 65535 are stored as
				// negative shorts and read back as intended only through a ushort view.
				data[index] = (short)this.ConstantValue;
                index += this.DestinationPixelSize;
			}
		}
	}
	internal class IntConstantAlphaCompositor : ConstantAlphaCompositor
	{
		public IntConstantAlphaCompositor(int pixelSize, int alphaIndex, uint constValue) : base(pixelSize, alphaIndex, constValue)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
			int[] data = (int[])(object)destinationRaster.Content;
            int index = destinationRaster.Offset + this.DestinationAlphaIndex;
			while (pixelCount-- != 0)
			{
				// The cast keeps the 32-bit pattern; values above int.MaxValue appear negative in
				// the int array.
				data[index] = (int)this.ConstantValue;
                index += this.DestinationPixelSize;
			}
		}
	}
	/// <summary>
	/// Copies source alpha element by element into the destination alpha channel and leaves the
	/// colors alone; used when both sides have alpha in the same premultiplied form.
	/// </summary>
	internal abstract class CopyAlphaCompositor : ArrayAlphaCompositor
	{
		public CopyAlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
        {
        }

        /// <summary>
        /// Same validation and store dispatch as the other factories, with the same null result for
        /// an unmatched store.
        /// </summary>
        public static CopyAlphaCompositor CreateCopyTransfer(ColorTransform.OperatingRasterAttributes attributes, int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteCopyAlphaCompositor(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
				case PixelStorage.StorageType.SHORT:
					return new ShortCopyAlphaCompositor(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
				case PixelStorage.StorageType.INT:
					return new IntCopyAlphaCompositor(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex);
			}
			return null;
		}
	}
	internal class ByteCopyAlphaCompositor : CopyAlphaCompositor
	{
        public ByteCopyAlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
            // The count is clamped to AttachedLength, so no more pixels are copied than were
            // attached, even when the destination run is longer.
            CopyAlphaChannel(this.AttachedRaster, this.SourcePixelSize, base.SourceAlphaIndex, destinationRaster, this.DestinationPixelSize, this.DestinationAlphaIndex, System.Math.Min(this.AttachedLength, pixelCount));
		}

		/// <summary>
		/// Static so that the premultiplied strategies can reuse it with their own source raster.
		/// It copies between layouts of different widths: with a 4-element source (alpha at 3) and
		/// a 2-element destination (alpha at 1), source elements 3, 7 and 11 go to destination
		/// elements 1, 3 and 5.
		/// </summary>
		public static void CopyAlphaChannel(ImGearArrayRef source, int sourcePixelSize, int sourceAlphaIndex, ImGearArrayRef destination, int destinationPixelSize, int destinationAlphaIndex, int count)
		{
			byte[] sourceData = (byte[])(object)source.Content;
			byte[] destinationData = (byte[])(object)destination.Content;
			int sourceIndex = source.Offset + sourceAlphaIndex;
			int destinationIndex = destination.Offset + destinationAlphaIndex;
			// A count of 0 copies nothing.
			while (count-- != 0)
			{
				destinationData[destinationIndex] = sourceData[sourceIndex];
				destinationIndex += destinationPixelSize;
				sourceIndex += sourcePixelSize;
			}
		}
	}
	internal class ShortCopyAlphaCompositor : CopyAlphaCompositor
	{
        public ShortCopyAlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
            CopyAlphaChannel(this.AttachedRaster, this.SourcePixelSize, base.SourceAlphaIndex, destinationRaster, this.DestinationPixelSize, this.DestinationAlphaIndex, System.Math.Min(this.AttachedLength, pixelCount));
		}

		/// <summary>
		/// Values move as raw shorts, so the 16-bit pattern is kept whether or not it reads as
		/// negative.
		/// </summary>
		public static void CopyAlphaChannel(ImGearArrayRef source, int sourcePixelSize, int sourceAlphaIndex, ImGearArrayRef destination, int destinationPixelSize, int destinationAlphaIndex, int count)
		{
			short[] sourceData = (short[])(object)source.Content;
			short[] destinationData = (short[])(object)destination.Content;
			int sourceIndex = source.Offset + sourceAlphaIndex;
			int destinationIndex = destination.Offset + destinationAlphaIndex;
			while (count-- != 0)
			{
				destinationData[destinationIndex] = sourceData[sourceIndex];
				destinationIndex += destinationPixelSize;
				sourceIndex += sourcePixelSize;
			}
		}
	}
	internal class IntCopyAlphaCompositor : CopyAlphaCompositor
	{
        public IntCopyAlphaCompositor(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
            CopyAlphaChannel(this.AttachedRaster, this.SourcePixelSize, base.SourceAlphaIndex, destinationRaster, this.DestinationPixelSize, this.DestinationAlphaIndex, System.Math.Min(this.AttachedLength, pixelCount));
		}

		/// <summary>
		/// Values move as raw ints with their 32-bit pattern unchanged.
		/// </summary>
		public static void CopyAlphaChannel(ImGearArrayRef source, int sourcePixelSize, int sourceAlphaIndex, ImGearArrayRef destination, int destinationPixelSize, int destinationAlphaIndex, int count)
		{
			int[] sourceData = (int[])(object)source.Content;
			int[] destinationData = (int[])(object)destination.Content;
			int sourceIndex = source.Offset + sourceAlphaIndex;
			int destinationIndex = destination.Offset + destinationAlphaIndex;
			while (count-- != 0)
			{
				destinationData[destinationIndex] = sourceData[sourceIndex];
				destinationIndex += destinationPixelSize;
				sourceIndex += sourcePixelSize;
			}
		}
	}
	/// <summary>
	/// Flattens a source that has alpha onto a background color for a destination without alpha.
	/// Blended colors go to the buffer, and no alpha is transferred.
	/// </summary>
	internal abstract class BlendCompositor : BufferedAlphaCompositor
	{
		/// <summary>
		/// One background value per color channel, that is, per element before the alpha index;
		/// values stay at 0 when no background pixel is given.
		/// </summary>
		protected readonly uint[] BackgroundValues;
		protected AlphaBlender Blender;

		protected BlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, 0, AlphaCompositor.UnsetIndex)
		{
            // Sizing by SourceAlphaIndex relies on the color channels occupying elements 0 to
            // SourceAlphaIndex-1 of each pixel, with alpha after them.
            this.BackgroundValues = new uint[base.SourceAlphaIndex];
			if (background != null)
			{
				for (int i = 0; i < this.BackgroundValues.Length; i++)
				{
					// background is indexed by channel number, and each value is converted to uint
					// to match the blender arguments.
					this.BackgroundValues[i] = (uint)background[i];
				}
			}
			// The blending arithmetic comes from AlphaBlender.GetBlender for the given colorDepth.
			this.Blender = AlphaBlender.GetBlender(colorDepth);
		}

		public override void Attach(ImGearArrayRef sourceRaster, int rasterLength)
		{
			// The buffer must exist at the new length before Blend writes into it, so base.Attach
			// must run first.
			base.Attach(sourceRaster, rasterLength);
            this.Blend(sourceRaster);
		}

		protected abstract void Blend(ImGearArrayRef source);

		/// <summary>
		/// Empty because the destination has no alpha channel.
		/// </summary>
		public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
		}

		public static BlendCompositor CreateBlendCompositor(ColorTransform.OperatingRasterAttributes attributes, int sourcePixelSize, int sourceAlphaIndex, ImGearPixel background)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteBlendCompositor(sourcePixelSize, sourceAlphaIndex, attributes.ColorDepth, background);
				case PixelStorage.StorageType.SHORT:
					return new ShortBlendCompositor(sourcePixelSize, sourceAlphaIndex, attributes.ColorDepth, background);
				case PixelStorage.StorageType.INT:
					return new IntBlendCompositor(sourcePixelSize, sourceAlphaIndex, attributes.ColorDepth, background);
			}
			return null;
		}

		/// <summary>
		/// Same dispatch as CreateBlendCompositor, but the classes it returns call
		/// BlendWithPremultipliedAlpha instead of BlendWithAlpha.
		/// </summary>
		public static BlendCompositor CreatePremultipliedBlendCompositor(ColorTransform.OperatingRasterAttributes attributes, int sourcePixelSize, int sourceAlphaIndex, ImGearPixel background)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new BytePremultipliedBlendCompositor(sourcePixelSize, sourceAlphaIndex, attributes.ColorDepth, background);
				case PixelStorage.StorageType.SHORT:
					return new ShortPremultipliedBlendCompositor(sourcePixelSize, sourceAlphaIndex, attributes.ColorDepth, background);
				case PixelStorage.StorageType.INT:
					return new IntPremultipliedBlendCompositor(sourcePixelSize, sourceAlphaIndex, attributes.ColorDepth, background);
			}
			return null;
		}
	}
	internal class ByteBlendCompositor : BlendCompositor
	{
		public ByteBlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, colorDepth, background)
        {
        }

        /// <summary>
        /// For each of BufferLength pixels, reads that pixel's alpha, blends each color channel
        /// with its background value into the buffer, then moves both indexes past the alpha and
        /// any trailing elements. The alpha slots of the buffer are never written.
        /// </summary>
        protected override void Blend(ImGearArrayRef source)
		{
			byte[] buffer = (byte[])base.BufferRaster.Content;
			byte[] sourceData = (byte[])source.Content;
			// skip is the distance from the first alpha element to the next pixel's start: 1 for a
			// 4-element pixel with alpha at 3, and 2 for a 5-element pixel with alpha at 3.
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
            int bufferIndex = base.BufferRaster.Offset;
			int sourceIndex = source.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				// Alpha is read relative to the pixel start, before the channel loop advances
				// sourceIndex.
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				for (int channel = 0; channel < base.SourceAlphaIndex; channel++)
				{
					buffer[bufferIndex++] = (byte)base.Blender.BlendWithAlpha((uint)sourceData[sourceIndex++], this.BackgroundValues[channel], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	internal class ShortBlendCompositor : BlendCompositor
	{
		public ShortBlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, colorDepth, background)
        {
        }

        protected override void Blend(ImGearArrayRef source)
		{
			short[] buffer = (short[])base.BufferRaster.Content;
			short[] sourceData = (short[])source.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
            int bufferIndex = base.BufferRaster.Offset;
			int sourceIndex = source.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				// The ushort casts read 16-bit values as 0 to 65535 instead of as negative numbers
				// before widening to uint.
				uint alpha = (ushort)sourceData[sourceIndex + base.SourceAlphaIndex];
				for (int channel = 0; channel < base.SourceAlphaIndex; channel++)
				{
					buffer[bufferIndex++] = (short)base.Blender.BlendWithAlpha((ushort)sourceData[sourceIndex++], this.BackgroundValues[channel], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	internal class IntBlendCompositor : BlendCompositor
	{
		public IntBlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, colorDepth, background)
        {
        }

        protected override void Blend(ImGearArrayRef source)
		{
			int[] buffer = (int[])base.BufferRaster.Content;
			int[] sourceData = (int[])source.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
            int bufferIndex = base.BufferRaster.Offset;
			int sourceIndex = source.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				// Casting int to uint keeps the 32 bits, so values stored as negative ints blend
				// as large unsigned values.
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				for (int channel = 0; channel < base.SourceAlphaIndex; channel++)
				{
					buffer[bufferIndex++] = (int)base.Blender.BlendWithAlpha((uint)sourceData[sourceIndex++], this.BackgroundValues[channel], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
    }
	/// <summary>
	/// Same per-pixel walk and skip as ByteBlendCompositor; only the blend formula differs, because
	/// the source colors are premultiplied.
	/// </summary>
	internal class BytePremultipliedBlendCompositor : BlendCompositor
	{
        public BytePremultipliedBlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, colorDepth, background)
        {
        }

        protected override void Blend(ImGearArrayRef source)
		{
			byte[] buffer = (byte[])base.BufferRaster.Content;
			byte[] sourceData = (byte[])source.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
            int bufferIndex = base.BufferRaster.Offset;
			int sourceIndex = source.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				for (int channel = 0; channel < base.SourceAlphaIndex; channel++)
				{
					buffer[bufferIndex++] = (byte)base.Blender.BlendWithPremultipliedAlpha((uint)sourceData[sourceIndex++], this.BackgroundValues[channel], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	/// <summary>
	/// Short form of the premultiplied blend, with ushort casts that keep 16-bit values unsigned.
	/// </summary>
	internal class ShortPremultipliedBlendCompositor : BlendCompositor
	{
		public ShortPremultipliedBlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, colorDepth, background)
        {
        }

        protected override void Blend(ImGearArrayRef source)
		{
			short[] buffer = (short[])base.BufferRaster.Content;
			short[] sourceData = (short[])source.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
            int bufferIndex = base.BufferRaster.Offset;
			int sourceIndex = source.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (ushort)sourceData[sourceIndex + base.SourceAlphaIndex];
				for (int channel = 0; channel < base.SourceAlphaIndex; channel++)
				{
					buffer[bufferIndex++] = (short)base.Blender.BlendWithPremultipliedAlpha((ushort)sourceData[sourceIndex++], this.BackgroundValues[channel], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	/// <summary>
	/// Int form of the premultiplied blend, with uint casts that keep the 32-bit pattern.
	/// </summary>
	internal class IntPremultipliedBlendCompositor : BlendCompositor
	{
		public IntPremultipliedBlendCompositor(int sourcePixelSize, int sourceAlphaIndex, int colorDepth, ImGearPixel background) : base(sourcePixelSize, sourceAlphaIndex, colorDepth, background)
        {
        }

        protected override void Blend(ImGearArrayRef source)
		{
			int[] buffer = (int[])base.BufferRaster.Content;
			int[] sourceData = (int[])source.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
            int bufferIndex = base.BufferRaster.Offset;
			int sourceIndex = source.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				for (int channel = 0; channel < base.SourceAlphaIndex; channel++)
				{
					buffer[bufferIndex++] = (int)base.Blender.BlendWithPremultipliedAlpha((uint)sourceData[sourceIndex++], this.BackgroundValues[channel], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	/// <summary>
	/// Base for conversions between straight and premultiplied alpha when both sides keep alpha.
	/// BuildComposition writes the converted colors to the buffer, and TransferAlphaTo copies the
	/// unchanged source alpha.
	/// </summary>
	internal abstract class PremultipliedCompositorBase : BufferedAlphaCompositor
	{
		/// <summary>
		/// Kept because the buffer holds only converted colors; the alpha that TransferAlphaTo
		/// copies is read from this raster.
		/// </summary>
		protected ImGearArrayRef SourceRaster;
		protected readonly AlphaBlender Premultiplier;

		public PremultipliedCompositorBase(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex)
		{
			// Premultiply and ExtractColorFromPremultiplied both come from the blender chosen for
			// colorDepth.
			this.Premultiplier = AlphaBlender.GetBlender(colorDepth);
		}

		public override void Attach(ImGearArrayRef sourceRaster, int rasterLength)
		{
			// Set before base.Attach and BuildComposition, because BuildComposition reads it.
			this.SourceRaster = sourceRaster;
			base.Attach(sourceRaster, rasterLength);
			// Runs after base.Attach, so the buffer already has the new run's length.
			this.BuildComposition();
		}

		protected abstract void BuildComposition();
	}
	internal abstract class BytePremultipliedCompositorBase : PremultipliedCompositorBase
	{
		public BytePremultipliedCompositorBase(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
			// Alpha comes from the source raster, not the buffer, because BuildComposition leaves
			// the buffer's alpha slots unwritten. The count is clamped to BufferLength.
			ByteCopyAlphaCompositor.CopyAlphaChannel(this.SourceRaster, this.SourcePixelSize, base.SourceAlphaIndex, destinationRaster, this.DestinationPixelSize, this.DestinationAlphaIndex, System.Math.Min(this.BufferLength, pixelCount));
		}
	}
	internal abstract class ShortPremultipliedCompositorBase : PremultipliedCompositorBase
	{
		public ShortPremultipliedCompositorBase(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
			ShortCopyAlphaCompositor.CopyAlphaChannel(this.SourceRaster, this.SourcePixelSize, base.SourceAlphaIndex, destinationRaster, this.DestinationPixelSize, this.DestinationAlphaIndex, System.Math.Min(this.BufferLength, pixelCount));
		}
	}
	internal abstract class IntPremultipliedCompositorBase : PremultipliedCompositorBase
	{
		public IntPremultipliedCompositorBase(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        public override void TransferAlphaTo(ImGearArrayRef destinationRaster, int pixelCount)
		{
			IntCopyAlphaCompositor.CopyAlphaChannel(this.SourceRaster, this.SourcePixelSize, base.SourceAlphaIndex, destinationRaster, this.DestinationPixelSize, this.DestinationAlphaIndex, System.Math.Min(this.BufferLength, pixelCount));
		}
	}
	/// <summary>
	/// Holds only a static factory; the private constructor prevents instances.
	/// </summary>
	internal sealed class PremultiplierFactory
	{
		private PremultiplierFactory()
		{
		}

		/// <summary>
		/// Used when the source has straight alpha and the destination is premultiplied.
		/// </summary>
		public static AlphaCompositor CreatePremultiplier(ColorTransform.OperatingRasterAttributes attributes, int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new BytePremultiplier(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, attributes.ColorDepth);
				case PixelStorage.StorageType.SHORT:
					return new ShortPremultiplier(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, attributes.ColorDepth);
				case PixelStorage.StorageType.INT:
					return new IntPremultiplier(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, attributes.ColorDepth);
			}
			return null;
		}
	}
	internal sealed class BytePremultiplier : BytePremultipliedCompositorBase
	{
		public BytePremultiplier(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        /// <summary>
        /// Multiplies each color channel by its pixel's alpha through Premultiply. The channel
        /// counter counts down from SourceAlphaIndex, but channels are still written in ascending
        /// order, because both indexes only increase.
        /// </summary>
        protected override void BuildComposition()
		{
			byte[] sourceData = (byte[])this.SourceRaster.Content;
            byte[] buffer = (byte[])base.BufferRaster.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
			int sourceIndex = this.SourceRaster.Offset;
            int bufferIndex = base.BufferRaster.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				int channel = base.SourceAlphaIndex;
				while (channel-- != 0)
				{
					buffer[bufferIndex++] = (byte)base.Premultiplier.Premultiply((uint)sourceData[sourceIndex++], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	internal sealed class ShortPremultiplier : ShortPremultipliedCompositorBase
	{
		public ShortPremultiplier(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        protected override void BuildComposition()
		{
			short[] sourceData = (short[])this.SourceRaster.Content;
            short[] buffer = (short[])base.BufferRaster.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
			int sourceIndex = this.SourceRaster.Offset;
            int bufferIndex = base.BufferRaster.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				// The ushort casts keep 16-bit channel and alpha values unsigned before they widen
				// to uint.
				uint alpha = (uint)((ushort)sourceData[sourceIndex + base.SourceAlphaIndex]);
				int channel = base.SourceAlphaIndex;
				while (channel-- != 0)
				{
					buffer[bufferIndex++] = (short)base.Premultiplier.Premultiply((uint)((ushort)sourceData[sourceIndex++]), alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	internal sealed class IntPremultiplier : IntPremultipliedCompositorBase
	{
		public IntPremultiplier(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        protected override void BuildComposition()
		{
			int[] sourceData = (int[])this.SourceRaster.Content;
            int[] buffer = (int[])base.BufferRaster.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
			int sourceIndex = this.SourceRaster.Offset;
            int bufferIndex = base.BufferRaster.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				int channel = base.SourceAlphaIndex;
				while (channel-- != 0)
				{
					buffer[bufferIndex++] = (int)base.Premultiplier.Premultiply((uint)sourceData[sourceIndex++], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	/// <summary>
	/// Used when the source is premultiplied and the destination has straight alpha.
	/// </summary>
	internal sealed class UnpremultiplierFactory
	{
		private UnpremultiplierFactory()
		{
		}

		public static AlphaCompositor CreateUnpremultiplier(ColorTransform.OperatingRasterAttributes attributes, int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteUnpremultiplier(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, attributes.ColorDepth);
				case PixelStorage.StorageType.SHORT:
					return new ShortUnpremultiplier(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, attributes.ColorDepth);
				case PixelStorage.StorageType.INT:
					return new IntUnpremultiplier(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, attributes.ColorDepth);
			}
			return null;
		}
	}
	internal sealed class ByteUnpremultiplier : BytePremultipliedCompositorBase
	{
		public ByteUnpremultiplier(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        /// <summary>
        /// Recovers straight colors from premultiplied ones through ExtractColorFromPremultiplied,
        /// using the same per-pixel walk and skip as BytePremultiplier.
        /// </summary>
        protected override void BuildComposition()
		{
			byte[] sourceData = (byte[])this.SourceRaster.Content;
            byte[] buffer = (byte[])base.BufferRaster.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
			int sourceIndex = this.SourceRaster.Offset;
            int bufferIndex = base.BufferRaster.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				int channel = base.SourceAlphaIndex;
				while (channel-- != 0)
				{
					buffer[bufferIndex++] = (byte)base.Premultiplier.ExtractColorFromPremultiplied((uint)sourceData[sourceIndex++], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	internal sealed class ShortUnpremultiplier : ShortPremultipliedCompositorBase
	{
		public ShortUnpremultiplier(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        protected override void BuildComposition()
		{
			short[] sourceData = (short[])this.SourceRaster.Content;
            short[] buffer = (short[])base.BufferRaster.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
			int sourceIndex = this.SourceRaster.Offset;
            int bufferIndex = base.BufferRaster.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)((ushort)sourceData[sourceIndex + base.SourceAlphaIndex]);
				int channel = base.SourceAlphaIndex;
				while (channel-- != 0)
				{
                    buffer[bufferIndex++] = (short)base.Premultiplier.ExtractColorFromPremultiplied((uint)((ushort)sourceData[sourceIndex++]), alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	internal sealed class IntUnpremultiplier : IntPremultipliedCompositorBase
	{
		public IntUnpremultiplier(int sourcePixelSize, int sourceAlphaIndex, int destinationPixelSize, int destinationAlphaIndex, int colorDepth)
			: base(sourcePixelSize, sourceAlphaIndex, destinationPixelSize, destinationAlphaIndex, colorDepth)
        {
        }

        protected override void BuildComposition()
		{
			int[] sourceData = (int[])this.SourceRaster.Content;
            int[] buffer = (int[])base.BufferRaster.Content;
			int skip = this.SourcePixelSize - base.SourceAlphaIndex;
			int sourceIndex = this.SourceRaster.Offset;
            int bufferIndex = base.BufferRaster.Offset;
			int count = this.BufferLength;
			while (count-- != 0)
			{
				uint alpha = (uint)sourceData[sourceIndex + base.SourceAlphaIndex];
				int channel = base.SourceAlphaIndex;
				while (channel-- != 0)
				{
					buffer[bufferIndex++] = (int)base.Premultiplier.ExtractColorFromPremultiplied((uint)sourceData[sourceIndex++], alpha);
				}
				bufferIndex += skip;
				sourceIndex += skip;
			}
		}
	}
	/// <summary>
	/// Builds spot-channel blenders, which accept only BYTE storage at 8 bits per channel.
	/// </summary>
	internal sealed class RasterBlendingFactory
	{
		/// <summary>
		/// Set once in the static constructor. The attributes type is a struct, since fields are
		/// set on its default value, so OperatingLimits hands out a copy.
		/// </summary>
		private static readonly ColorTransform.OperatingRasterAttributes operatingLimits;
		static RasterBlendingFactory()
		{
			ColorTransform.OperatingRasterAttributes operatingRasterAttributes = default(ColorTransform.OperatingRasterAttributes);
			operatingRasterAttributes.ColorDepth = 8;
			operatingRasterAttributes.ValueStore = PixelStorage.StorageType.BYTE;
			RasterBlendingFactory.operatingLimits = operatingRasterAttributes;
		}

		private RasterBlendingFactory()
		{
		}

		public static ColorTransform.OperatingRasterAttributes OperatingLimits
		{
			get
			{
				return RasterBlendingFactory.operatingLimits;
			}
		}

		/// <summary>
		/// Forwards to the overload that takes the page's DIB.
		/// </summary>
		public static bool HasSpotChannels(ImGearRasterPage page, ImGearColorSpace targetColorSpace)
		{
			return RasterBlendingFactory.HasSpotChannels(page.DIB, targetColorSpace);
		}

		public static bool HasSpotChannels(ImGearDIB dib, ImGearColorSpace targetColorSpace)
		{
			// True only when the target color space has no extra channels while the image has
			// extra channels and non-null extra channel info.
			return !targetColorSpace.ContainsExtra && dib.ColorSpace.ContainsExtra && null != dib.ExtraChannelInfo;
		}

		public static AlphaCompositor CreateRasterBlender(ColorTransform.OperatingRasterAttributes attributes, ImGearRasterPage page)
		{
			return RasterBlendingFactory.CreateRasterBlender(attributes, page.DIB);
		}

		public static AlphaCompositor CreateRasterBlender(ColorTransform.OperatingRasterAttributes attributes, ImGearDIB dib)
		{
			// Passes the DIB's own color space, channel count and extra channel info, so the same
			// checks in CreateSpotBlender apply.
			return RasterBlendingFactory.CreateSpotBlender(attributes, dib.ColorSpace, dib.ChannelCount, dib.ExtraChannelInfo);
		}

		public static AlphaCompositor CreateSpotBlender(ColorTransform.OperatingRasterAttributes attributes, ImGearColorSpace colorSpace, int channelCount, ImGearExtraChannelInfo[] extraChannels)
		{
			// ValueStore and ColorDepth must both equal operatingLimits, and extraChannels must be
			// non-null, before a SpotChannelBlender is built.
			Guard.Assert(attributes.ValueStore == RasterBlendingFactory.operatingLimits.ValueStore && attributes.ColorDepth == RasterBlendingFactory.operatingLimits.ColorDepth, "Spot channels blending available only for rasters with BYTE store and 8 bits per channel depth.");
			Guard.AssertNotNull(extraChannels);
			return new SpotChannelBlender(colorSpace, channelCount, extraChannels);
		}
	}
}
