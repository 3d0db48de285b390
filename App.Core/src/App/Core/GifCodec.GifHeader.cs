/*
 * Extends the per-frame GIF header with views of its parsed fields: a transparency test on the
 * graphic control extension, and builders that copy the signature, the logical screen descriptor
 * and the image descriptor into metadata trees as leaves with GIF-specific tag numbers. The packed
 * bytes of both descriptors are split into their bit fields, so each flag or small count becomes
 * its own leaf under a packed-field subtree. The header also reports LZW as its compression.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using TiffCodecs;
using App.Metadata;

namespace App.Core
{
    internal partial class GifCodec
    {
        private partial class GifHeader : Codecs.FormatInfoBase
        {
			/// <summary>
			/// True when bit 0 of the graphic control extension's packed byte, the transparency
			/// flag, is set; CreatePage uses it together with the palette to pick the transparent
			/// color.
			/// </summary>
			public Boolean HasTransparedColor {
				get { 
					return (ctrlExt.Packed & 0x1) > 0;
				}
			}
       
			/// <summary>
			/// Adds a subtree tagged 16 under the given tree, holding the three signature bytes and
			/// the three version bytes as string leaves tagged 257 and 258.
			/// </summary>
			public void AddSignatureMetadata(ImGearMetadataTree tree)
			{
                GifHeader THead = this;
                ImGearMetadataTree info = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 16);
				tree.Children.Add(info);
                info.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 257,
                        TextCodec.GetDefaultString(THead.header.Length, THead.header, 0), ImGearNativeDataTypes.STRING, true));
                info.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 258, 
                        TextCodec.GetDefaultString(THead.version.Length, THead.version, 0), ImGearNativeDataTypes.STRING, true));
			}


			/// <summary>
			/// Adds the logical screen descriptor as a subtree tagged 32 under the given tree:
			/// width, height, a packed-field subtree, the background color index and the aspect
			/// ratio.
			/// </summary>
			public void AddScreenMetadata(ImGearMetadataTree info)
			{
                GifHeader THead = this;
                ImGearMetadataTree scrDesc = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 32);
				info.Children.Add(scrDesc);
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 513,
                        THead.desc.Width, ImGearNativeDataTypes.UINT16, true));
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 514,
                    THead.desc.Height, ImGearNativeDataTypes.UINT16, true));

                ImGearMetadataTree packedArray = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 517);
				scrDesc.Children.Add(packedArray);
				Boolean flag = (THead.desc.Packed & 128) == 128;
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 518,
                    flag, ImGearNativeDataTypes.BOOL, true));
				// Bits 4..6 hold the color resolution; for example Packed 0xF7 gives (0xF7 >> 4) &
				// 7 = 7.
				byte cres = (byte) ((THead.desc.Packed >> 4) & 0x7);
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 519,
                    cres, ImGearNativeDataTypes.UINT8, true));

				// Bit 3 is the sort flag. Bits 0..2 are the raw size field, stored as read rather
				// than as the bit depth, which is this value plus one.
				flag = (THead.desc.Packed & 8) == 8;
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 520,
                    flag, ImGearNativeDataTypes.BOOL, true));
				byte ppix = (byte) (THead.desc.Packed & 7);
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 521,
                    ppix, ImGearNativeDataTypes.UINT8, true));
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 515,
                        THead.desc.BgrColor, ImGearNativeDataTypes.UINT8, true));
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 516,
                        THead.desc.AspectRatio, ImGearNativeDataTypes.UINT8, true));

				// Build GlobalColorTable array
				if ((THead.desc.Packed & 128) == 128 && THead.desc.RGB != null)  //// global color table exists.
				{
                    // The global color table goes on the given tree itself, beside the screen
                    // descriptor subtree, and only when bytes were actually read for it.
                    info.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 48,
                            THead.desc.RGB, ImGearNativeDataTypes.RAW_DATA, true));
				}
			}

			/// <summary>
			/// The tree is built under Metadata, not under the info argument. Bit 7 is the
			/// local table flag, bit 6 is interlace, bit 5 is sort, and bits 0..2 are the raw size.
			/// </summary>
			public void AddImageMetadata(ImGearMetadataTree info)
			{
                // Metadata must already be non-null, as DecodeHeader ensures before calling this.
                // For example, Packed 0xC2 gives the leaves true, true, false and 2.
                GifHeader THead = this;
                ImGearMetadataTree imgDesc = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 44);
                this.Metadata.Children.Add(imgDesc);
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 705,
                        THead.dispDesc.Left, ImGearNativeDataTypes.UINT16, true));
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 706,
                        THead.dispDesc.Top, ImGearNativeDataTypes.UINT16, true));
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 707,
                        THead.dispDesc.Width, ImGearNativeDataTypes.UINT16, true));
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 708,
                        THead.dispDesc.Height, ImGearNativeDataTypes.UINT16, true));

                ImGearMetadataTree localPackedArray = new ImGearMetadataTree(ImGearMetadataFormats.ImGearGIF, 709);
                imgDesc.Children.Add(localPackedArray);
                Boolean flag = (THead.dispDesc.Packed & 128) == 128;
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 710,
                    flag, ImGearNativeDataTypes.BOOL, true));
                flag = (THead.dispDesc.Packed & 64) == 64;
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 711,
                    flag, ImGearNativeDataTypes.BOOL, true));
                flag = (THead.dispDesc.Packed & 32) == 32;
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 712,
                    flag, ImGearNativeDataTypes.BOOL, true));
				byte ppix = (byte) (THead.dispDesc.Packed & 7);
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearGIF, 713,
                    ppix, ImGearNativeDataTypes.UINT8, true));
			}

            /// <summary>
            /// Always LZW, because GIF image data is LZW-compressed; the value does not depend on
            /// any parsed field.
            /// </summary>
            public override ImGearCompressions CommonCompression
            {
                get
                {
                    return ImGearCompressions.LZW;
                }
            }
        }
    }
}
