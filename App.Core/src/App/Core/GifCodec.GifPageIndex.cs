/*
 * Walks a GIF stream block by block to list its frames without decoding any pixels. ReadStructure
 * must start at the signature. It parses the header and global color table, then ReadFrameOffsets
 * skips each image and extension until the trailer and stores one entry per complete frame in the
 * base class's page offsets.
 */
using System;
using App.Metadata;
using System.IO;
using ImageGear.Core;
using TiffCodecs;

namespace App.Core
{
    internal partial class GifCodec 
    {
        // This class encapsulates everything needed to parse the 
        // file to determine how many pictures are in it.
        private partial class GifPageIndex : Codecs.PageCollectionBase
        {
            public void ReadStructure(EndianStream stream)
            {
                // Reading the header first leaves the stream at the first block after the global
                // color table, which is where the frame loop expects to begin.
                fileHeader = ReadHeader(stream);
                base.pageOffsets = this.ReadFrameOffsets(stream);
            }

            private int[] ReadFrameOffsets(EndianStream stream)
            {
                System.Collections.ArrayList pages = new System.Collections.ArrayList();
                Int32 pageno = 0;
                Int32 frameOffset = 0;

                // Loop until we've determined how many pictures there are.
                for (; ; )
                {
                    byte imgBlockID = stream.ReadByte();
                    // End of block
                    if (imgBlockID == (byte)';') 
                       break;
                    // Another Image descriptor
                    if (imgBlockID == (byte)',') 
                    {
                        // After the descriptor and any local color table, one byte is skipped: the
                        // LZW minimum code size that comes before the data sub-blocks.
                        SkipImageDescriptor(stream);
                        stream.Seek(1, IGSeekOrigin.CURRENT);
                        try
                        {
                            SkipSubBlocks(stream);
                            // A frame is listed only after its data sub-blocks have been skipped
                            // completely. If the stream ends inside them, the loop stops and that
                            // frame is not counted.
                            pages.Add(frameOffset);
                            pageno++;
                        }
                        catch (EndOfStreamException)
                        {
                            break;
                        }
                        continue;
                    }
                    if (imgBlockID == (byte)'!')
                    {
                        // Labels outside the four GIF extension types are reported as errors
                        // before the extension is skipped by its label.
                        byte BlockLabel = stream.ReadByte();
                        switch (BlockLabel)
                        {
                            case 0x01:      // Plain text extension
                            case 0xF9:      // Graphic control extension
                            case 0xFE:      // Comment extension
                            case 0xFF:      // Application extension
                                break;
                            default:
                                ImGearException.ThrowError(ImGearErrorCodes.CANT_READ_PIXELS, "Invalid block label.", BlockLabel);
                                break;
                        }
                        SkipExtension(stream, BlockLabel);
                    }
                }
                // Unboxes the collected entries into the int array that the base class keeps.
                int[] returnVal = new int[pages.Count];
                for (int i = 0; i < pages.Count; i++)
                {
                    returnVal[i] = (int)pages[i];
                }
                return returnVal;
            }
        }
    }
}
