using System;
using ImageGear.Core;
using ImageGear.Formats;
using TiffCodecs;

namespace App.Core
{
    internal partial class GifCodec
    {
        private partial class GifHeader : Codecs.FormatInfoBase
        {
			/// <summary>
			/// Bit 0 of the graphic control extension's packed byte is the transparency flag.
			/// </summary>
			public Boolean HasTransparedColor {
				get { 
					return (ctrlExt.Packed & 0x1) > 0;
				}
			}
       
			public void AddSignatureMetadata(ImGearMetadataTree tree)
			{
                GifHeader THead = this;
                ImGearMetadataTree info = new ImGearMetadataTree(ImGearMetadataFormats.GIF, 16);
				tree.Children.Add(info);
                info.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 257,
                        PsdStringCodec.BytesToString(THead.header.Length, THead.header, 0), ImGearNativeDataTypes.STRING, true));
                info.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 258, 
                        PsdStringCodec.BytesToString(THead.version.Length, THead.version, 0), ImGearNativeDataTypes.STRING, true));
			}


			/// <summary>
			/// Splits the packed byte: bit 7 is the global table flag, bits 4..6 are color
			/// resolution, bit 3 is the sort flag, and bits 0..2 hold the size, stored raw (the
			/// table has 2^(n+1) entries).
			/// </summary>
			public void AddScreenMetadata(ImGearMetadataTree info)
			{
                GifHeader THead = this;
                ImGearMetadataTree scrDesc = new ImGearMetadataTree(ImGearMetadataFormats.GIF, 32);
				info.Children.Add(scrDesc);
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 513,
                        THead.desc.Width, ImGearNativeDataTypes.UNSIGNED_SHORT, true));
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 514,
                    THead.desc.Height, ImGearNativeDataTypes.UNSIGNED_SHORT, true));

                ImGearMetadataTree packedArray = new ImGearMetadataTree(ImGearMetadataFormats.GIF, 517);
				scrDesc.Children.Add(packedArray);
				Boolean flag = (THead.desc.Packed & 128) == 128;
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 518,
                    flag, ImGearNativeDataTypes.BOOLEAN, true));
				byte cres = (byte) ((THead.desc.Packed >> 4) & 0x7);
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 519,
                    cres, ImGearNativeDataTypes.UNSIGNED_CHAR, true));

				flag = (THead.desc.Packed & 8) == 8;
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 520,
                    flag, ImGearNativeDataTypes.BOOLEAN, true));
				byte ppix = (byte) (THead.desc.Packed & 7);
                packedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 521,
                    ppix, ImGearNativeDataTypes.UNSIGNED_CHAR, true));
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 515,
                        THead.desc.BgrColor, ImGearNativeDataTypes.UNSIGNED_CHAR, true));
                scrDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 516,
                        THead.desc.AspectRatio, ImGearNativeDataTypes.UNSIGNED_CHAR, true));

				// Build GlobalColorTable array
				if ((THead.desc.Packed & 128) == 128 && THead.desc.RGB != null)  //// global color table exists.
				{
                    info.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 48,
                            THead.desc.RGB, ImGearNativeDataTypes.BINARY, true));
				}
			}

			/// <summary>
			/// The tree is built under GetMetadata(), not under the info argument. Bit 7 is the
			/// local table flag, bit 6 is interlace, bit 5 is sort, and bits 0..2 are the raw size.
			/// </summary>
			public void AddImageMetadata(ImGearMetadataTree info)
			{
                GifHeader THead = this;
                ImGearMetadataTree imgDesc = new ImGearMetadataTree(ImGearMetadataFormats.GIF, 44);
                this.GetMetadata().Children.Add(imgDesc);
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 705,
                        THead.dispDesc.Left, ImGearNativeDataTypes.UNSIGNED_SHORT, true));
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 706,
                        THead.dispDesc.Top, ImGearNativeDataTypes.UNSIGNED_SHORT, true));
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 707,
                        THead.dispDesc.Width, ImGearNativeDataTypes.UNSIGNED_SHORT, true));
                imgDesc.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 708,
                        THead.dispDesc.Height, ImGearNativeDataTypes.UNSIGNED_SHORT, true));

                ImGearMetadataTree localPackedArray = new ImGearMetadataTree(ImGearMetadataFormats.GIF, 709);
                imgDesc.Children.Add(localPackedArray);
                Boolean flag = (THead.dispDesc.Packed & 128) == 128;
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 710,
                    flag, ImGearNativeDataTypes.BOOLEAN, true));
                flag = (THead.dispDesc.Packed & 64) == 64;
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 711,
                    flag, ImGearNativeDataTypes.BOOLEAN, true));
                flag = (THead.dispDesc.Packed & 32) == 32;
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 712,
                    flag, ImGearNativeDataTypes.BOOLEAN, true));
				byte ppix = (byte) (THead.dispDesc.Packed & 7);
                localPackedArray.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.GIF, 713,
                    ppix, ImGearNativeDataTypes.UNSIGNED_CHAR, true));
			}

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
