/*
 * Detects, parses and decodes TGA images into raster pages, and lists the pixel formats a TGA save
 * may use. CanBeDetected checks for the TGA 2.0 footer signature, and falls back to plausibility
 * checks on the 18-byte header. DecodeHeader must run first. It reads the header, the ID field and
 * the color map, then the footer and the optional developer and extension areas. It fills a
 * TgaHeader whose TgaDataOffset, Palette and fields CreatePage and DecodePixels rely on.
 * DecodePixels seeks back to TgaDataOffset and reads or run-length decodes one row at a time into
 * the page. The thumbnail path reuses both by pointing a decoded header at the postage-stamp
 * image.
 */
using System;
using System.IO;
using System.Collections;
using System.Linq;

using ImageGear.Core;
using ImageGear.Formats;

using App.Metadata;
using Codecs;

namespace ImageFormats
{
	internal partial class TgaFormat : RasterFormatBase
	{
    #region private variables
    /// <summary>
    /// TGA 2.0 footer signature, 18 bytes with the trailing '.' and NUL. CanBeDetected compares all
    /// 18, while DecodeHeader trims the NUL and compares the first 17.
    /// </summary>
    private string sSignature  = "TRUEVISION-XFILE.\0";
    private string sSoftwareID = "ImageGear, Drarivan Inc.";

    /// <summary>
    /// Bytes read from the start of the stream when CanBeDetected finds no footer signature;
    /// streams of this length or shorter are then rejected without a header check.
    /// </summary>
    private int mThumbnailCheckSize = 256;
    #endregion

    #region construction

		public TgaFormat() : base()
		{
      this.InitializeMessageCaching();
      this.SetMessageString();
		}

    #endregion construction

    #region RasterFormatBase interface methods

    /// <summary>
    /// Each call returns a new options object; TgaFormatOptions adds no members of its own.
    /// </summary>
    public override Codecs.FormatOptions GetOptions()
    {
      TgaFormatOptions opts = new TgaFormatOptions();
      return opts;
    }

    /// <summary>
    /// A TGA holds one image, so the stream and options are not read.
    /// </summary>
    public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
    {
      return 1;
    }

		/// <summary>
		/// Builds the list of pixel layouts a TGA save accepts and passes it with the page to
		/// RasterConversion.PrepareForSave, returning that result unchanged. The compression
		/// argument and the cast options are not consulted. The cast throws InvalidCastException
		/// for options of another type.
		/// </summary>
		public override ConversionResult PrepareSavingParams(ImGearRasterPage page, 
			Codecs.FormatOptions frmtOptions, 
			ImGearCompressions compression, 
			ImGearSaveOptions saveOptions,
			bool allocateBuffers)
		{
      TgaFormatOptions opts = (TgaFormatOptions)frmtOptions;

      ArrayList supportedFormats = new ArrayList();
      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 5, 0, null));

				// RGB 16 bit BGRA
      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.RGBPA,  new int[]{5,5,5,1}, null, PixelFormat.DefaultFeatures));
      // The 16-bit entries carry 5 bits per color channel plus one alpha bit, matching the layouts
      // CreatePage produces for 15/16-bit files.
      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, new int[]{5,5,5,1}, null, PixelFormat.DefaultFeatures));

      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.RGBPA,  8, 0, null));
      supportedFormats.Add(new PixelFormat(ImGearColorSpaceIDs.RGBA, 8, 0, null));

			ConversionResult rslt = RasterConversion.PrepareForSave(page, supportedFormats,
				saveOptions, allocateBuffers);
			return rslt;
		}


    #region Pixels reordering utility functions

    /// <summary>
    /// Reverses the byte block of linesNumber*lineLenght bytes at startOffset by swapping each byte
    /// at position p with position total-1-p. This flips line order and also reverses the bytes
    /// inside each line. Example with 2 lines of 3 bytes: [a b c | d e f] becomes [f e d | c b a].
    /// With an odd line count the middle line is left as is.
    /// </summary>
    void ChangePixelDataLines(byte[] pixelData, int linesNumber, int lineLenght, int startOffset){
      byte[] tempHolder = new byte[lineLenght];
      int halfSz= linesNumber / 2;
      int totalLenght = linesNumber * lineLenght;

        for(int j=0;j<halfSz;j++){
          for(int pixcounter=0;pixcounter<tempHolder.Length;pixcounter++){
            tempHolder[pixcounter]= pixelData[startOffset+lineLenght*j+pixcounter];
            pixelData[startOffset+lineLenght*j+pixcounter]= 
              pixelData[startOffset + (totalLenght -1) -(lineLenght*j+pixcounter)];
            pixelData[startOffset + (totalLenght -1) -(lineLenght*j+pixcounter)]=
              tempHolder[pixcounter];
          }
        }
    }

    /// <summary>
    /// Packs pixels of bgrSize one-byte 5-bit components into 16-bit little-endian words.
    /// src[pixel+2] fills bits 0-4, src[pixel+1] bits 5-9, src[pixel] bits 10-14, and, when bgrSize
    /// is 4, bit 15 is set for any nonzero src[pixel+3]. dest is written from index 0 whatever
    /// startOffset is and needs 2*pixelsNumber bytes. Example: components 31,31,31 give low byte
    /// 0xFF and high byte 0x7F, i.e. 0x7FFF.
    /// </summary>
    void BGRA_5_5_5_1_RGBA_8_8_8_2_8( byte[] dest, byte[] src, int startOffset, int bgrSize, int pixelsNumber )
    {
      int destOffset = 0;
      int pixelBegin = 0;
      for(int j=0;j<pixelsNumber;j++)
      {
        pixelBegin = startOffset+bgrSize*j;
        // The byte cast keeps only the low 3 bits of the middle component here; its top 2 bits go
        // into the high byte through the >>3 below.
        dest[destOffset] =  (byte) ( (src[pixelBegin+1]<<5) | (src[pixelBegin+2]));
        destOffset++;
        dest[destOffset] =  (byte) ( 0 );
        if (bgrSize == 4 )
          dest[destOffset] |=  (byte) ( src[pixelBegin+3] > 0 ? 0x80 : 0x00 );
        dest[destOffset] =  (byte) ( dest[destOffset] | ( (src[pixelBegin]<<2) | (src[pixelBegin+1]>>3)) );
        destOffset++;
      }
    }

    /// <summary>
    /// Copies src into dest and pads the rest of dest with spaces. A null src gives all spaces, and
    /// a src longer than dest is cut to dest's length.
    /// </summary>
    void Pad32Fill(byte[] dest, byte[] src)
    {
      for (int i = 0; i<dest.Length;i++)
      {
        if (src != null)
        {
          if (i < src.Length)
            dest[i] = src[i];
          else
            dest[i] = 0x20; // pad fill symbol is SPACE i.e. 0x20.
        }
        else
          dest[i] = 0x20;
      }
    }

    #endregion

    /// <summary>
    /// Sets the extension attributes type from the color space, the reverse of the mapping
    /// CreatePage applies when reading: RGBA gives 2, RGBPA 3, IndAlpha 4. Any other space leaves
    /// the current value untouched.
    /// </summary>
    void UpdateAttrType(ref TgaExtension ext, ImGearColorSpaceIDs cs)
    {
      switch (cs)
      {
        case ImGearColorSpaceIDs.RGBA:
          ext.AttributesType = 2;
          break;
        case ImGearColorSpaceIDs.RGBPA:
          ext.AttributesType = 3;
          break;
        case ImGearColorSpaceIDs.IndAlpha:
          ext.AttributesType = 4;
          break;
      }
    }

    /// <summary>
    /// Writes the extension area in the same order and widths DecodeTgaExtension reads it. The byte
    /// arrays are written as stored, so AuthorName, AuthorComment, JobName and SoftwareId must
    /// already be 41, 324, 41 and 41 bytes for later fields to land at their offsets.
    /// </summary>
    void WriteFileExtension(EndianStream igStream, TgaHeader tga)
    {
        igStream.WriteInt16((short) tga.fh.Extension.Size);
        igStream.WriteBytes( tga.fh.Extension.AuthorName);
        igStream.WriteBytes( tga.fh.Extension.AuthorComment);
        igStream.WriteInt16((short)tga.fh.Extension.StampMonth);
        igStream.WriteInt16((short)tga.fh.Extension.StampDay);
        igStream.WriteInt16((short)tga.fh.Extension.StampYear);
        igStream.WriteInt16((short)tga.fh.Extension.StampHour);
        igStream.WriteInt16((short)tga.fh.Extension.StampMinute);
        igStream.WriteInt16((short)tga.fh.Extension.StampSecond);
        igStream.WriteBytes( tga.fh.Extension.JobName);
        igStream.WriteInt16((short)tga.fh.Extension.JobHour);
        igStream.WriteInt16((short)tga.fh.Extension.JobMinute);
        igStream.WriteInt16((short)tga.fh.Extension.JobSecond);
        igStream.WriteBytes( tga.fh.Extension.SoftwareId);
        igStream.WriteInt16((short)tga.fh.Extension.VersionNumber);
        igStream.WriteByteValue( tga.fh.Extension.VersionLetter);
        igStream.WriteInt32((int)tga.fh.Extension.KeyColor);
        igStream.WriteInt16((short)tga.fh.Extension.PixelNumerator);
        igStream.WriteInt16((short)tga.fh.Extension.PixelDenominator);
        igStream.WriteInt16((short)tga.fh.Extension.GammaNumerator);
        igStream.WriteInt16((short)tga.fh.Extension.GammaDenominator);
        igStream.WriteInt32((int)tga.fh.Extension.ColorOffset);
        igStream.WriteInt32((int)tga.fh.Extension.StampOffset);
        igStream.WriteInt32((int)tga.fh.Extension.ScanOffset);
        igStream.WriteByteValue( tga.fh.Extension.AttributesType);
    }
    #endregion
    
    #region IgfBase methods

    /// <summary>
    /// Turns a decoded header into an empty page of the header's width and height. The color space
    /// and bits per component are chosen from PixelDepth, ImageType, the alpha bits of the image
    /// descriptor and the extension's attributes type.
    /// </summary>
    public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
		{
			TgaHeader tga = (TgaHeader)formatHeader;
			ImGearRasterPage page = null;
			
			ImGearResolution pageResolution = new ImGearResolution();
			pageResolution.XDenominator = pageResolution.YDenominator = 1;
			int[] bitsPerComponent = new int[]{8};
			var colorSpaceRsltID = ImGearColorSpaceIDs.NONE;
			// A resolution is set only for a TGA 2.0 image with an extension whose pixel numerator
			// is positive. Both axes then use that numerator over a denominator of 1 in inches,
			// and PixelDenominator is not used.
			if( (tga.NewTgaFormat) && (tga.fh.Foot.ExtensionOffset > 0) && (tga.fh.Extension.PixelNumerator > 0) )
			{
				pageResolution.Units = ImGearResolutionUnits.INCHES;
				pageResolution.XNumerator = pageResolution.YNumerator = tga.fh.Extension.PixelNumerator;
			}
            else
            {
                pageResolution.Units = ImGearResolutionUnits.NO_ABS;
				pageResolution.XNumerator = pageResolution.YNumerator = 0;
            }
            

			// Depth 1 is 1-bit grayscale. Depths 0 to 8 become indexed, which also covers 8-bit
			// grayscale images since DecodePaletteData supplies a gray ramp for them. Depths 9 to
			// 14, and 15/16 with image type 3, are grayscale at the header's depth.
			if( tga.fh.Title.PixelDepth == 1 ) 
			{
				bitsPerComponent = new[]{1}; 
				colorSpaceRsltID = ImGearColorSpaceIDs.Grayscale;
			}
			else if( tga.fh.Title.PixelDepth <= 8 ) 
			{
				bitsPerComponent = new int[]{tga.fh.Title.PixelDepth};
				colorSpaceRsltID = ImGearColorSpaceIDs.Indexed; 
			}
            else if(tga.fh.Title.PixelDepth < 15
                    || (tga.fh.Title.PixelDepth == 16 && tga.fh.Title.ImageType == 0x03
                        || tga.fh.Title.PixelDepth == 15 && tga.fh.Title.ImageType == 0x03) )
            {
                bitsPerComponent = new int[] {tga.fh.Title.PixelDepth}; 
                colorSpaceRsltID = ImGearColorSpaceIDs.Grayscale;
            }
            else if( tga.fh.Title.PixelDepth == 16 || tga.fh.Title.PixelDepth == 15)
            {
              // The low nibble of the image descriptor counts alpha bits. Any nonzero count
              // selects the 5,5,5,1 layout, otherwise plain 5,5,5 RGB.
              if( (tga.fh.Title.ImagDesc & 0x0f) > 0)
              {
                bitsPerComponent = new int[]{5,5,5,1};
                // Attribute types 1 and 2 map to RGBA, 3 to RGBPA, 4 to IndAlpha, and any other
                // value, 0 included, to RGBPA.
                switch (tga.fh.Extension.AttributesType)
                {
                  case 1:
                  case 2:
                    colorSpaceRsltID= ImGearColorSpaceIDs.RGBA;
                    break;
                  case 3:
                    colorSpaceRsltID= ImGearColorSpaceIDs.RGBPA;
                    break;
                  case 4:
                    colorSpaceRsltID= ImGearColorSpaceIDs.IndAlpha;
                    break;
                  default:
                    colorSpaceRsltID= ImGearColorSpaceIDs.RGBPA;
                    break;
                }
              }
              else
              {
                bitsPerComponent = new int[]{5,5,5};
                colorSpaceRsltID= ImGearColorSpaceIDs.RGB;
              }
            }
            else if( tga.fh.Title.PixelDepth < 32 )
            {
                bitsPerComponent = new []{8,8,8};
                colorSpaceRsltID = ImGearColorSpaceIDs.RGB;
            }
            else if( tga.fh.Title.PixelDepth == 32 )
            {
              bitsPerComponent = new int[]{8,8,8,8};
              colorSpaceRsltID = ImGearColorSpaceIDs.RGBPA;
            }

            page = new ImGearRasterPage(tga.fh.Title.ImageWidth,tga.fh.Title.ImageHeight,
                new ImGearColorSpace(colorSpaceRsltID), bitsPerComponent, false);
            page.DIB.ImageResolution = pageResolution;
            page.Metadata.Child = tga.Metadata;
            return page;
		}
		
        /// <summary>
        /// Returns true when the last 18 bytes equal the footer signature. Otherwise, for streams
        /// longer than mThumbnailCheckSize, it judges the header by image type (byte 2), color map
        /// type (byte 1), color map entry size (byte 7) and pixel depth (byte 16). Any image type
        /// other than those listed returns false. The stream's byte order is set to little endian,
        /// and its position is left where the last read ended.
        /// </summary>
        public override bool CanBeDetected(EndianStream igStream)
        {
            if(!igStream.CheckLength(18))
                return false;
            byte[] signatureBuf = new byte[18];
            igStream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
            igStream.Seek(-18, IGSeekOrigin.END);
            igStream.Read(signatureBuf, 0, signatureBuf.Length);
            byte[] sign = TextCodec.GetDefaultBytes(sSignature);
            bool bRes = false;

            // The whole signature, including '.' and the NUL, must match byte for byte.
            if(sign.SequenceEqual(signatureBuf))
                bRes = true;
            else if( igStream.Length > mThumbnailCheckSize)
            {
                signatureBuf = new byte[mThumbnailCheckSize];
                igStream.Seek(0,IGSeekOrigin.BEGIN);
                igStream.Read(signatureBuf, 0, signatureBuf.Length);

                // Color-mapped types 1/9 need a color map and depth 8. True-color types 2/10 need
                // depth 8, 15, 16, 24 or 32, and either no map or a map whose entry size equals
                // the depth; && binds tighter than ||. Grayscale types 3/11 need no map and depth
                // 1 or 8-16. Example: bytes 1, 2 and 16 of 0, 2 and 24 pass as uncompressed 24-bit
                // true color.
                switch(signatureBuf[2])
                {
                    case 1:
                    case 9:
                        if( signatureBuf[1] == 1  && signatureBuf[16] == 8 )
                            bRes = true;
                        else
                            bRes = false;
                            break;
                    case 2:
                    case 10:
                        if( (signatureBuf[1] == 0 || signatureBuf[1] == 1  && signatureBuf[7] == signatureBuf[16])
                            && (signatureBuf[16] == 8 || signatureBuf[16] == 16 || signatureBuf[16] == 15 
                                || signatureBuf[16] == 24 || signatureBuf[16] == 32) )
                            bRes = true;
                        else
                            bRes = false;
                            break;
                    case 3:
                    case 11:
                        if( signatureBuf[1] == 0 && 
                            (signatureBuf[16] == 1 || signatureBuf[16] > 7 && signatureBuf[16] < 17)) 
                            bRes = true;
                        else
                            bRes = false;
                        break;
                }
            }
            return bRes;
        }

        #region header reading handling

        /// <summary>
        /// Mirrors the 12 header fields, in file order, as leaves 2-13 of a subtree with id 1, each
        /// with its on-disk width.
        /// </summary>
        ImGearMetadataTree GetMetadataTree( TgaTitle title )
        {
            ImGearMetadataTree retTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearTGA, 
                1);

            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                2, (byte) title.IdLength, 
                ImGearNativeDataTypes.UINT8, true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                3, (byte) title.ColorMapType, 
                ImGearNativeDataTypes.UINT8,
                true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                4, (byte) title.ImageType, 
                ImGearNativeDataTypes.UINT8,
                true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                5, (ushort) title.ColorMapIndex,
                ImGearNativeDataTypes.UINT16,
                true)); 
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                6, (ushort) title.ColorMapLength,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                7, (byte) title.ColorMapEntrySize, 
                ImGearNativeDataTypes.UINT8,
                true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                8, (ushort) title.X_Origin,
                ImGearNativeDataTypes.UINT16,
                true)); 
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                9, (ushort) title.Y_Origin,
                ImGearNativeDataTypes.UINT16,
                true)); 
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                10, (ushort) title.ImageWidth,
                ImGearNativeDataTypes.UINT16,
                true)); 
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                11, (ushort) title.ImageHeight,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                12, (byte) title.PixelDepth,
                ImGearNativeDataTypes.UINT8,
                true)); 
            
            retTree.Children.Add(new ImGearMetadataLeaf( retTree.Format, 
                13, (byte)title.ImagDesc, 
                ImGearNativeDataTypes.UINT8,
                false)); 
            return retTree;
        }
        /// <summary>
        /// Footer subtree with id 14. The signature leaf holds the bytes DecodeHeader read, which
        /// exclude the trailing NUL.
        /// </summary>
        ImGearMetadataTree GetMetadataTree( TgaFooter foot )
        {
            ImGearMetadataTree footersTree = new ImGearMetadataTree(
                ImGearMetadataFormats.ImGearTGA, 14);
        
            footersTree.Children.Add(new ImGearMetadataLeaf( footersTree.Format, 
                15, (uint)foot.ExtensionOffset,
                ImGearNativeDataTypes.UINT32,
                true)); 
      
            footersTree.Children.Add(new ImGearMetadataLeaf( footersTree.Format, 
                16, (uint)foot.DeveloperOffset, 
                ImGearNativeDataTypes.UINT32,
                true)); 
      
            footersTree.Children.Add(new ImGearMetadataLeaf( footersTree.Format, 
                17, foot.Signature, 
                ImGearNativeDataTypes.RAW_DATA, true));
            return footersTree;
        }

        /// <summary>
        /// Extension subtree with id 18, whose leaves follow the read order and widths of
        /// DecodeTgaExtension.
        /// </summary>
        ImGearMetadataTree GetMetadataTree(TgaExtension ext)
        {
            ImGearMetadataTree extTree = new ImGearMetadataTree(ImGearMetadataFormats.ImGearTGA, 
            18);

            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                119, ext.Size,
                ImGearNativeDataTypes.UINT16,
                true)); //Extension size (should be 495 bytes)

            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                20, (byte[]) ext.AuthorName, 
                ImGearNativeDataTypes.RAW_DATA,
                true)); //Author name

            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                21, (byte[]) ext.AuthorComment, 
                ImGearNativeDataTypes.RAW_DATA,
                true)); //Author comments (4 lines of 80+null terminator)

            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                22, (ushort) ext.StampMonth,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                23, (ushort) ext.StampDay,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                24, (ushort) ext.StampYear,
                ImGearNativeDataTypes.UINT16,
                true)); //set to time that image was saved, 0 values ifunknown
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                25, (ushort) ext.StampHour,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                26, (ushort) ext.StampMinute, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                27, (ushort) ext.StampSecond, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                28, (byte[]) ext.JobName, 
                ImGearNativeDataTypes.RAW_DATA,
                true)); //Job name/ID (as reference to job database)
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                29, (ushort) ext.JobHour,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                30, (ushort) ext.JobMinute,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                31, (ushort) ext.JobSecond, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                32, (byte[])ext.SoftwareId, 
                ImGearNativeDataTypes.RAW_DATA,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                33, ext.VersionNumber, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                34, (byte) ext.VersionLetter, 
                ImGearNativeDataTypes.UINT8,
                true)); 
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                35, ext.KeyColor, 
                ImGearNativeDataTypes.UINT32,
                true)); //Associated colour for operation (if needed)
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                36, (ushort) ext.PixelNumerator, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                37, (ushort) ext.PixelDenominator, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                38, (ushort) ext.GammaNumerator,
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                39, (ushort) ext.GammaDenominator, 
                ImGearNativeDataTypes.UINT16,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                40, (uint) ext.ColorOffset,
                ImGearNativeDataTypes.UINT32,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                41, (uint) ext.StampOffset, 
                ImGearNativeDataTypes.UINT32,
                true)); 
            
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                42, (uint) ext.ScanOffset,
                ImGearNativeDataTypes.UINT32,
                true)); 
       
            extTree.Children.Add(new ImGearMetadataLeaf( extTree.Format, 
                43, (byte) ext.AttributesType, 
                ImGearNativeDataTypes.UINT8, true)); //Alpha channel data type

            return extTree;
        }
        
        /// <summary>
        /// Reads 1024 16-bit values from ColorOffset, i.e. 256 entries of four shorts each,
        /// sign-extended into ints. If the stream ends first, the exception is swallowed and
        /// ColorTable is not assigned.
        /// </summary>
        private void DecodeTgaColormapData(TgaHeader tga, EndianStream igStream)
        {
            try
            {
                igStream.Seek(tga.fh.Extension.ColorOffset, IGSeekOrigin.BEGIN);
                int[] colormap = new int[1024];
                for (int i=0; i < colormap.Length; i++)
                    colormap[i] = igStream.ReadInt16();
                tga.fh.Extension.ColorTable = colormap;
            }
            catch (EndOfStreamException )
            {
            }
        }
        
        /// <summary>
        /// Reads the stamp's width and height bytes into the extension and then reads past the
        /// stamp pixels. The pixel byte count is width*height*ceil(depth/8). Example: a 64x64 stamp
        /// at depth 24 is 64*64*3 = 12288 bytes. The pixel bytes are not stored on the header.
        /// </summary>
        private void DecodeTgaStampData(TgaHeader tga, EndianStream igStream)
        {
            try
            {
                igStream.Seek(tga.fh.Extension.StampOffset, IGSeekOrigin.BEGIN);
                tga.fh.Extension.StampWidth = (byte)igStream.ReadByte();
                tga.fh.Extension.StampHeight = (byte)igStream.ReadByte();
                int sizeInBytes = tga.fh.Extension.StampWidth * tga.fh.Extension.StampHeight * 
                    ((tga.fh.Title.PixelDepth + 7)>>3);
                byte[] StampRGB = new byte[sizeInBytes];
                StampRGB = igStream.ReadBytes(StampRGB.Length);
            }
            catch (EndOfStreamException)
            {
            }
        }
        /// <summary>
        /// Reads one 32-bit offset per image row from ScanOffset into a local table; only the
        /// stream position changes outside this method. A short stream ends the read silently.
        /// </summary>
        private void DecodeTgaNKLIDData(TgaHeader tga, EndianStream igStream)
        {
            try
            {
                igStream.Seek(tga.fh.Extension.ScanOffset, IGSeekOrigin.BEGIN);
                long[] scanLineTable = new long[tga.fh.Title.ImageHeight];
                for (int i=0; i < scanLineTable.Length; i++)
                    scanLineTable[i] = igStream.ReadInt32();
            }
            catch (EndOfStreamException )
            {
            }
        }
        /// <summary>
        /// The fixed layout read here totals 495 bytes: 2 + 41 + 324 + 12 (stamp time) + 41 + 6
        /// (job time) + 41 + 3 (version) + 4 (key color) + 8 (ratios) + 12 (three offsets) + 1. If
        /// the stream ends part way, the fields read so far stay set and the metadata subtree is
        /// not added.
        /// </summary>
        private void DecodeTgaExtension(TgaHeader tga, EndianStream igStream, bool readMetaData)
        {
            try
            {
                igStream.Seek(tga.fh.Foot.ExtensionOffset, IGSeekOrigin.BEGIN);
                tga.fh.Extension.Size = igStream.ReadInt16();
                
                byte[] AuthorName = new byte[41];
                AuthorName = igStream.ReadBytes(AuthorName.Length);
                tga.fh.Extension.AuthorName = AuthorName;
                
                byte[] AuthorComment = new byte[324];
                AuthorComment = igStream.ReadBytes(AuthorComment.Length);
                tga.fh.Extension.AuthorComment = AuthorComment;
                
                tga.fh.Extension.StampMonth  = (ushort)igStream.ReadInt16();
                tga.fh.Extension.StampDay    = (ushort)igStream.ReadInt16();
                tga.fh.Extension.StampYear   = (ushort)igStream.ReadInt16();
                tga.fh.Extension.StampHour   = (ushort)igStream.ReadInt16();
                tga.fh.Extension.StampMinute = (ushort)igStream.ReadInt16();
                tga.fh.Extension.StampSecond = (ushort)igStream.ReadInt16();
                
                byte[] JobName = new byte[41];
                JobName = igStream.ReadBytes(JobName.Length);
                tga.fh.Extension.JobName     = JobName;
                
                tga.fh.Extension.JobHour     = (ushort)igStream.ReadInt16();
                tga.fh.Extension.JobMinute   = (ushort)igStream.ReadInt16();
                tga.fh.Extension.JobSecond   = (ushort)igStream.ReadInt16();
                byte[] JobSoftware = new byte[41];
                JobSoftware = igStream.ReadBytes(JobSoftware.Length);
                tga.fh.Extension.SoftwareId        = JobSoftware;
                tga.fh.Extension.VersionNumber     = igStream.ReadInt16();
                tga.fh.Extension.VersionLetter     = (byte)igStream.ReadByte();

                tga.fh.Extension.KeyColor          = igStream.ReadInt32();
                tga.fh.Extension.PixelNumerator    = (ushort)igStream.ReadInt16();
                tga.fh.Extension.PixelDenominator  = (ushort)igStream.ReadInt16();
                tga.fh.Extension.GammaNumerator    = (ushort)igStream.ReadInt16();
                tga.fh.Extension.GammaDenominator  = (ushort)igStream.ReadInt16();
                tga.fh.Extension.ColorOffset       = (uint)igStream.ReadInt32();
                tga.fh.Extension.StampOffset       = (uint)igStream.ReadInt32();
                tga.fh.Extension.ScanOffset        = (uint)igStream.ReadInt32();
                tga.fh.Extension.AttributesType    = (byte)igStream.ReadByte();
                // The extension subtree is added only after every field is read, so it never holds
                // a half-read extension.
                if(readMetaData)
                    tga.Metadata.Children.Add(
                        this.GetMetadataTree(tga.fh.Extension));
            }
            catch (EndOfStreamException )
            {
            }
        }
        /// <summary>
        /// Each directory entry is 10 bytes: a 16-bit tag number, a 32-bit offset and a 32-bit
        /// size. A negative count, a negative offset or size, or data reaching past FileEndPosition
        /// abandons the whole list, leaving TagsList unassigned while NumberOfTags is already set.
        /// </summary>
        private void DecodeTgaDeveloperData(TgaHeader tga, EndianStream igStream)
        {
            try
            {
                igStream.Seek(tga.fh.Foot.DeveloperOffset, IGSeekOrigin.BEGIN);
                tga.fh.Developer.NumberOfTags = igStream.ReadInt16(); //number of 10-entry 
                                                               //tag directories
                if (tga.fh.Developer.NumberOfTags < 0)
                    throw new EndOfStreamException();
                TgaTag[] tagsList = new TgaTag[tga.fh.Developer.NumberOfTags];
                long tagDataOffset = 0;
                for (int i = 0; i < tga.fh.Developer.NumberOfTags; ++i)
                {
                    tagsList[i].TagNumber = igStream.ReadInt16();
                    tagsList[i].TagOffset = igStream.ReadInt32();
                    tagsList[i].TagSize = igStream.ReadInt32();
                    if (tagsList[i].TagOffset < 0 || tagsList[i].TagSize < 0
                        || (long)tagsList[i].TagOffset + (long)tagsList[i].TagSize > tga.FileEndPosition)
                        throw new EndOfStreamException();
                    // The directory position is saved and restored around each data read so the
                    // next entry is read where the previous one ended.
                    tagDataOffset = igStream.Position;
                    igStream.Seek(tagsList[i].TagOffset, IGSeekOrigin.BEGIN);
                    byte[] tagData = new byte[tagsList[i].TagSize];
                    tagData = igStream.ReadBytes(tagData.Length);
                    tagsList[i].TagData = tagData;
                    igStream.Seek(tagDataOffset, IGSeekOrigin.BEGIN);
                }
                tga.fh.Developer.TagsList = tagsList;
            }
            catch (EndOfStreamException)
            {
            }
        }

        
        /// <summary>
        /// Must be called with the stream right after the ID field, since it reads the color map at
        /// the current position. That leaves the stream at the first pixel byte, which DecodeHeader
        /// records as TgaDataOffset. Without a color map the result is a 256-entry gray ramp.
        /// </summary>
        private ImGearRGBQuad[] DecodePaletteData(TgaHeader tga, EndianStream igStream)
        {
            ImGearRGBQuad[] tempPalette = new ImGearRGBQuad[256];
            tempPalette = new ImGearRGBQuad[256];
            for (int i = 0; i < 256; ++i)
                tempPalette[i].Red = tempPalette[i].Green = tempPalette[i].Blue = (byte) i;

            if (tga.fh.Title.ColorMapType > 0)
            {
                // Bytes per entry round the entry size up to whole bytes. Example: 24-bit entries
                // with length 256 read 3*256 = 768 bytes. The bytes are consumed even for entry
                // sizes no case below decodes, which then leave all entries zero.
                int colorMapByteLength = ((int)tga.fh.Title.ColorMapEntrySize + 7) / 8 * 
                    tga.fh.Title.ColorMapLength;
                byte[] colorMapBuf = new byte[colorMapByteLength];
                colorMapBuf = igStream.ReadBytes(colorMapByteLength);

                // The palette is sized to index plus length, capped at 256, and filled from
                // ColorMapIndex upward, so entries below the first index stay zero.
                int dataLenght = tga.fh.Title.ColorMapLength + tga.fh.Title.ColorMapIndex 
                                 < 256 ? 
                                   (tga.fh.Title.ColorMapLength + tga.fh.Title.ColorMapIndex) : 
                                   256;
  
                tempPalette = new ImGearRGBQuad[dataLenght];
                int j=0;
                switch(tga.fh.Title.ColorMapEntrySize)
                {
                    case 8:
                        for(int i = tga.fh.Title.ColorMapIndex; i < dataLenght; i++)
                            tempPalette[i].Red = tempPalette[i].Green = tempPalette[i].Blue = 
                                (colorMapBuf[j++]);
                        break;

                    case 15:
                    case 16: //5 Bits per RGB channel, one unused
                        for(int i = tga.fh.Title.ColorMapIndex; i < dataLenght; i++)
                        {
                            // Red is the top 5 bits of the first byte, green joins its low 3 bits
                            // with the top 2 of the second, and blue is bits 1-5 of the second;
                            // each lands in the high bits of an 8-bit channel. Example: bytes
                            // 0xFF, 0xFE give 0xF8 for all three.
                            tempPalette[i].Blue = (byte)((colorMapBuf[j+1] & 0x3E) <<2);
                            tempPalette[i].Green = (byte)(((colorMapBuf[j] & 0x07) << 5) 
                                | ((colorMapBuf[j+1] & 0xC0) >>3));
                            tempPalette[i].Red = (byte)(colorMapBuf[j] & 0xF8);
                            j+=2;
                        }
                        break;
                    case 24:  //8 Bits per RGB channel
                        for(int i = tga.fh.Title.ColorMapIndex; i < dataLenght; i++)
                        {
                            tempPalette[i].Blue = (colorMapBuf[j++]);
                            tempPalette[i].Green = (colorMapBuf[j++]);
                            tempPalette[i].Red = (colorMapBuf[j++]);
                        }
                        break;

                    case 32: //8 Bits RGB+Alpha
                        for(int i = tga.fh.Title.ColorMapIndex; i < dataLenght; i++)
                        {
                            tempPalette[i].Blue = (colorMapBuf[j++]);
                            tempPalette[i].Green = (colorMapBuf[j++]);
                            tempPalette[i].Red = (colorMapBuf[j++]);
                            tempPalette[i].Reserved = (colorMapBuf[j++]);
                        }
                        break;
                    default:
                        break;
                }
            }

            //For the TGA without palette 
            if (tga.fh.Title.ColorMapType == 0 && tga.fh.Title.ImageType == 0x03 
                || tga.fh.Title.ImageType == 0x0b)
            {
                // Because && binds tighter than ||, an RLE grayscale image (type 11) gets the ramp
                // even if it declares a color map, while uncompressed grayscale (type 3) gets it
                // only without one. The ramp replaces any palette read above.
                tempPalette = new ImGearRGBQuad[256];
                for (int i = 0; i < 256; ++i)
                    tempPalette[i].Red = tempPalette[i].Green = tempPalette[i].Blue = (byte) i;
            }
            return tempPalette;
        }

        #endregion
        #region body
        
        /// <summary>
        /// Uses the stream's current byte order and leaves the stream at an arbitrary position;
        /// DecodePixels reseeks to TgaDataOffset. The 18-byte header is read as 3 bytes, two
        /// shorts, a byte, four shorts and two bytes.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream igStream, 
                                                                int PageNum, bool ReadMetaData, 
                                                                Codecs.FormatOptions frmtOptions)

		{
      
            TgaHeader tga = new TgaHeader();
			// FileEndPosition bounds the developer tag data checked in DecodeTgaDeveloperData.
			igStream.Seek(0, IGSeekOrigin.END);
			tga.FileEndPosition = igStream.Position;
			igStream.Seek(0, IGSeekOrigin.BEGIN);

			tga.fh.Title.IdLength           = (byte)igStream.ReadByte();  
			tga.fh.Title.ColorMapType       = (byte)igStream.ReadByte();
			tga.fh.Title.ImageType          = (byte)igStream.ReadByte();  
			tga.fh.Title.ColorMapIndex      = igStream.ReadInt16();
			tga.fh.Title.ColorMapLength     = igStream.ReadInt16();  
			tga.fh.Title.ColorMapEntrySize  = (byte)igStream.ReadByte();
			tga.fh.Title.X_Origin           = (ushort)igStream.ReadInt16();  
			tga.fh.Title.Y_Origin           = (ushort)igStream.ReadInt16();  
			tga.fh.Title.ImageWidth         = (ushort)igStream.ReadInt16();  
			tga.fh.Title.ImageHeight        = (ushort)igStream.ReadInt16();  
			tga.fh.Title.PixelDepth         = (byte)igStream.ReadByte();  
			tga.fh.Title.ImagDesc           = (byte)igStream.ReadByte();
            if(ReadMetaData)
            {
                tga.Metadata = new ImGearMetadataTree( ImGearMetadataFormats.ImGearTGA, 
                    19);
                tga.Metadata.Children.Add(this.GetMetadataTree(tga.fh.Title));
            }
			// The ID field lies between the header and the color map, so it must be consumed
			// before DecodePaletteData reads at the current position. ReadBytes replaces the
			// zero-filled array.
			if (tga.fh.Title.IdLength > 0)
			{
				byte[] idField = new byte[(int)tga.fh.Title.IdLength];
				for(int k = 0; k < idField.Length; ++k)
					idField[k] = 0;
				idField = igStream.ReadBytes(idField.Length);
				tga.fh.ColorMap.IdField = idField;
			}

			tga.Palette = DecodePaletteData(tga, igStream);
			tga.TgaDataOffset = igStream.Position;
			// The footer is the last 26 bytes: extension offset (4), developer offset (4) and the
			// 18-byte signature.
			igStream.Seek(-26, IGSeekOrigin.END);
			tga.fh.Foot.ExtensionOffset = (uint)igStream.ReadInt32();
			tga.fh.Foot.DeveloperOffset = (uint)igStream.ReadInt32();
			string t_sign = this.sSignature;
      string trimmedSignature = t_sign.TrimEnd('\0');
			// Only the 17 characters before the NUL are read and compared, so a footer whose last
			// byte differs still counts as TGA 2.0 here.
			byte[] sign = igStream.ReadBytes(trimmedSignature.Length); //signature size should be @ least 16 bytes
			string signature = TextCodec.GetDefaultString(sign.Length, sign, 0);
			if(string.CompareOrdinal(signature, trimmedSignature) == 0)
				tga.NewTgaFormat=true; 
			else 
				tga.NewTgaFormat=false;
		
            tga.fh.Foot.Signature = sign;
            if(ReadMetaData)
                tga.Metadata.Children.Add(this.GetMetadataTree(tga.fh.Foot));
            if(tga.NewTgaFormat)
			{
				if (tga.fh.Foot.DeveloperOffset > 0)
					DecodeTgaDeveloperData(tga, igStream);

				if ( tga.fh.Foot.ExtensionOffset > 0 )
					DecodeTgaExtension(tga, igStream, ReadMetaData);

				// The scan, stamp and color offsets come from the extension, so these three checks
				// rely on DecodeTgaExtension having run first. Each decoder seeks to an absolute
				// offset, so their own order does not matter.
				if ( tga.fh.Extension.ScanOffset > 0 )
					DecodeTgaNKLIDData(tga, igStream);

				if (tga.fh.Extension.StampOffset > 0)
					DecodeTgaStampData(tga, igStream);

				if (tga.fh.Extension.ColorOffset > 0)
					DecodeTgaColormapData(tga, igStream);
			} 
            return tga;
		}
		/// <summary>
		/// Needs the header from DecodeHeader and a page from CreatePage. Row orientation comes
		/// from bits 4 and 5 of the image descriptor.
		/// </summary>
		public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
		{
			TgaHeader tga= (TgaHeader)UniHdr;		
			igStream.Seek(tga.TgaDataOffset, IGSeekOrigin.BEGIN);
			ImGearDIB igBitmap = igPage.DIB;

            RowDecoder decoder = null;
			bool isCompressed = false;
			// Image types 9, 10 and 11 are the run-length encoded forms of types 1, 2 and 3.
			if (tga.fh.Title.ImageType > 8 && tga.fh.Title.ImageType < 12)
				isCompressed = true;

			// topBottom is true when bit 5 is clear, meaning rows are stored bottom first, so
			// stored row j goes to raster row Height-1-j. rightLeft is true when bit 4 is set, and
			// each row is then mirrored while copying.
			int rightBottom = tga.fh.Title.ImagDesc >> 4 & 0x3;
			bool topBottom = ((rightBottom & 0x2) > 0 ? false : true);
			bool rightLeft = ((rightBottom & 0x01) > 0 ? true : false);
			int bytesPerPixel = (tga.fh.Title.PixelDepth + 7)/8;

      // Example: width 10 gives 2 bytes per row at depth 1, and 30 bytes at depth 24, where
      // bytesPerPixel is 3. Depths 15 and 16 both round up to 2 bytes.
      int scanlineSz = tga.fh.Title.PixelDepth == 1 ? (igBitmap.Width + 7) / 8 : igBitmap.Width * bytesPerPixel;
      
      byte[] rowData8 = new byte[scanlineSz];
      // One decoder serves all rows and is handed exactly one row of scanlineSz bytes per call.
      decoder = new ComponentRunLengthDecoder(ImGearFormats.TGA, bytesPerPixel);
			for(int j = 0; j < igBitmap.Height; j++)
			{
                int rowNum;
                if(topBottom)
                    rowNum = (igBitmap.Height - 1 - j);
                else
                    rowNum = j;
				
				byte[] destRow8 = null;
                short[] destRow16 = null;
				ImGearArrayRef lineRef = igBitmap.GetRaster(rowNum);
                // Rasters deeper than 8 bits per channel, the 9 to 16-bit grayscale pages, are
                // addressed as shorts, all others as bytes.
                if(igBitmap.BitsPerChannel > 8)
                    destRow16 = (short[]) lineRef.Content;
                else
                    destRow8 =(byte[]) lineRef.Content;

				try
				{
          if(isCompressed)
					  decoder.ReadAndDecodeRow(igStream, rowData8, 0, scanlineSz);
          else
  	         rowData8 = igStream.ReadBytes(scanlineSz);
				}
				catch(EndOfStreamException)
				{
					// The loop goes on after a short read. This row is then built from whatever
					// the buffer still holds, and each later row warns again.
					ImGearWarning.Warning(ImGearErrorCodes.CANT_READ_PIXELS, "Can't read pixel data.");
				}

				switch (tga.fh.Title.PixelDepth)
                {
                    case 0x8: //8 bit data or STGA
                        for (int i = 0; i < igBitmap.Width; ++i)
                        {
                            if(rightLeft)
                                destRow8[lineRef.Offset + i] = rowData8[igBitmap.Width - i - 1];
                            else
                                destRow8[lineRef.Offset + i] = rowData8[i];
                        }
                        break;
                    case 0x9:   //unsupported compression types for 16 bits 
                    case 0xA:         
                    case 0xB: 
                    case 0xC: 
                    case 0xD: 
                    case 0xE: 
                    case 0xF: 
                    // Depths 9 to 16 share this branch: grayscale rows are copied as 16-bit
                    // values, color rows are split into 5-bit fields.
                    case 0x10:  //16 bit 5R5G5B1 format (B5G5R1)
                        {
                            short[] srcPxRow = ArrayResizer.a(rowData8.Length / 2, rowData8, 0, 
                                IGByteOrder.LITTLE_ENDIAN);
    
                            // since this is little endian image, I can read this as a 
                            //"native ushort" Since then An UINT 16 bit is just the same as a 
                            //"little endian unsigned short"
       
                            if(rightLeft)
                            {
                              // Mirroring swaps pixel i with pixel Width-1-i for the first Width/2
                              // pixels.
                              for (int i = 0; i < tga.fh.Title.ImageWidth / 2; ++i)
                              {
                              short temp = srcPxRow[tga.fh.Title.ImageWidth -i-1];
                              srcPxRow[tga.fh.Title.ImageWidth -i-1]= srcPxRow[i];
                              srcPxRow[i] = temp;
                              }
                            }
                            
                            int s=0;
                            
                            if(igBitmap.ColorSpace.Value == ImGearColorSpaceIDs.Grayscale)
                            {
                              Array.Copy(srcPxRow, 0, destRow16, lineRef.Offset, tga.fh.Title.ImageWidth);
                            }
                            else
                            {
                              for (int i=0; i < tga.fh.Title.ImageWidth;i++)
                              {
                                short temp = srcPxRow[i]; 
                                // Each 5-bit field is stored unscaled, 0 to 31, in its own byte.
                                // Example: 0x7FFF gives 31, 31, 31 and, when the space carries
                                // alpha, 0 for bit 15.
                                destRow8[lineRef.Offset + s++] = (byte)((temp & 0x7C00) >> 10); // 5 bits RED
                                destRow8[lineRef.Offset + s++] = (byte)((temp & 0x3E0) >> 5);  // 5 bits GREEN
                                destRow8[lineRef.Offset + s++] = (byte)(temp & 0x1f);// 5 bits BLUE
                                // For the 5,5,5 RGB layout the pixel takes 3 bytes, and the fourth
                                // byte is written only for spaces with alpha or an extra channel.
                                if(!igBitmap.ColorSpace.ContainsAlpha && !igBitmap.ColorSpace.ContainsExtra)
                                  continue;
                                destRow8[lineRef.Offset + s++] = (byte)((temp >> 15) & 0x1); //Alpha 1 bit
                              }                              
                            }
                        }
                        break;
                    case 0x18: //24 bit data
                        for (int s= igBitmap.Width*3, i = 0; i < s; )
                        {
                            // Reversing the whole row both mirrors the pixels and turns BGR into
                            // RGB. Example with two pixels: B0 G0 R0 B1 G1 R1 becomes R1 G1 B1 R0
                            // G0 B0.
                            if(rightLeft)
                            {
                                for(int k=0; k < 3; k++, i++)
                                    destRow8[lineRef.Offset + i] = rowData8[s-i-1];
                            }
                            else
                            {
                                // Unmirrored rows keep pixel order but swap each BGR triple to
                                // RGB.
                                destRow8[lineRef.Offset + i] = rowData8[i + 2];
                                destRow8[lineRef.Offset + i + 1] = rowData8[i + 1];
                                destRow8[lineRef.Offset + i + 2] = rowData8[i];
                                i += 3;
                            }
                        }
                        break;
                    case 0x20: //32 bit data
                        // rightLeftReadPos starts on the alpha byte of the last pixel, so -1, -2
                        // and -3 reach its red, green and blue. Example with width 1: destination
                        // gets source bytes 2, 1, 0 and then 3.
                        int rightLeftReadPos = tga.fh.Title.ImageWidth * 4 - 1, parsingPos = 0,
                            normalReadPos = 0;
                        for (int i = 0; i < tga.fh.Title.ImageWidth; ++i)
                        {
                            if (rightLeft)
                            {
                                destRow8[lineRef.Offset + parsingPos] = rowData8[rightLeftReadPos - 1];
                                destRow8[lineRef.Offset + parsingPos + 1] = rowData8[rightLeftReadPos - 2];
                                destRow8[lineRef.Offset + parsingPos + 2] = rowData8[rightLeftReadPos - 3];
                                destRow8[lineRef.Offset + parsingPos + 3] = rowData8[rightLeftReadPos];
                                rightLeftReadPos -= 4;
                            }
                            else
                            {
                                destRow8[lineRef.Offset + parsingPos] = rowData8[normalReadPos + 2];
                                destRow8[lineRef.Offset + parsingPos + 1] = rowData8[normalReadPos + 1];
                                destRow8[lineRef.Offset + parsingPos + 2] = rowData8[normalReadPos];
                                destRow8[lineRef.Offset + parsingPos + 3] = rowData8[normalReadPos + 3];
                                normalReadPos += 4;
                            }
                            parsingPos += 4;
                        }
                        break;
                    default:
                        // At depth 1 the packed bytes are copied whole; other depths reaching here
                        // copy one byte per pixel without mirroring.
                        for(int i=0; i < (tga.fh.Title.PixelDepth == 1 ? scanlineSz : igBitmap.Width); i++)
                            destRow8[lineRef.Offset + i] = rowData8[i];
                        break;
                }
            }
		}

    /// <summary>
    /// Decodes the main header without metadata, then, if a postage stamp exists, swaps in the
    /// stamp's one-byte width and height. TgaDataOffset is pointed just past those two bytes. Depth
    /// and descriptor stay as in the main image. Returns null when the header has no stamp offset.
    /// </summary>
    public override BasicFormatInfo DecodeThumbnailHeader(EndianStream stream, int pageNum, 
          bool readMetaData, Codecs.FormatOptions frmtOptions)
    {
      TgaThumbnailHeader tga = new TgaThumbnailHeader();
      tga.m_TGAHeader = (TgaHeader)DecodeHeader(stream, pageNum, false, frmtOptions);
      
      if(tga.m_TGAHeader.fh.Extension.StampOffset > 0)
      {
        stream.Seek(tga.m_TGAHeader.fh.Extension.StampOffset, IGSeekOrigin.BEGIN);
        tga.m_TGAHeader.fh.Title.ImageWidth = (byte)stream.ReadByte();
        tga.m_TGAHeader.fh.Title.ImageHeight = (byte)stream.ReadByte();
        tga.m_TGAHeader.TgaDataOffset = stream.Position;
        
        // The RLE types 9-11 become 1-3 because the stamp pixels are read uncompressed.
        if (tga.m_TGAHeader.fh.Title.ImageType > 8 && tga.m_TGAHeader.fh.Title.ImageType < 12)
          tga.m_TGAHeader.fh.Title.ImageType -= 8;

        tga.m_TGAHeader.Metadata = new ImGearMetadataTree( ImGearMetadataFormats.ImGearTGA, 
          19);
        tga.Metadata = tga.m_TGAHeader.Metadata;
      }
      else
        tga = null;
      return tga;
    }

    public override ImGearRasterPage CreateThumbnailPage(BasicFormatInfo UniHdr)
    {
      ImGearRasterPage page = null;
      if(UniHdr != null)
      { 
        TgaThumbnailHeader tga = (TgaThumbnailHeader) UniHdr;
        // The header's dimensions were replaced by the stamp's, so this page has the stamp's size.
        page = CreatePage(tga.m_TGAHeader);
      }
      return page;
    }

    public override void DecodeThumbnailPixels(ImGearRasterPage page, EndianStream stream,
                                               BasicFormatInfo UniHdr)
    {
      if(UniHdr != null)
      { 
        TgaThumbnailHeader tga = (TgaThumbnailHeader) UniHdr;
        // DecodePixels seeks to TgaDataOffset, which DecodeThumbnailHeader moved to the stamp
        // pixels.
        DecodePixels(page, stream, tga.m_TGAHeader);
      }
    }

    #endregion

    #region header class
    public partial class TgaHeader : FormatInfoBase
    {
        /// <summary>
        /// Types 9, 10 and 11 report RLE and every other type NONE; the AUTO starting value is
        /// always overwritten.
        /// </summary>
        public override ImGearCompressions CommonCompression
        {
          get
          {
            ImGearCompressions rlsCompr = ImGearCompressions.AUTO;
            switch(fh.Title.ImageType) 
            {
              case 9 :
              case 10:
              case 11:
                  rlsCompr = ImGearCompressions.RLE;
                  break;
              default:
                  rlsCompr = ImGearCompressions.NONE;
                  break;
            }
            return rlsCompr;
          }
        }
    }
    #endregion
    #region save options class
    public class TgaFormatOptions : Codecs.FormatOptions
    {
    }
    #endregion
    public partial class TgaThumbnailHeader : BasicFormatInfo
    {
      /// <summary>
      /// Reports the compression of the wrapped header, whose type was already mapped to
      /// uncompressed when a stamp was found.
      /// </summary>
      public override ImGearCompressions CommonCompression
      {
        get
        {
          return this.m_TGAHeader.CommonCompression;
        }
      }
    }
      #endregion
	}
}
