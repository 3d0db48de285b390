/*
 * Row readers that fill a caller's buffer from a stream, starting at a given offset for a given
 * length. RowDecoder requires only the byte form; its short and int forms raise
 * NOT_IMPLEMENTED_YET unless they are overridden. StreamRowDecoder implements all three by reading
 * values straight from the stream, with no decoding step in between.
 */
namespace Codecs
{
    using ImageGear;
    using ImageGear.Core;
    using ImageGear.Formats;
    using App.Metadata;

    internal abstract class RowDecoder
	{
        public RowDecoder()
        {
            
        }

        /// <summary>
        /// The row is written into buffer starting at offset, and length is passed through to the
        /// stream read.
        /// </summary>
        public abstract void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int length);

        public virtual void ReadAndDecodeRow(EndianStream stream, short[] buffer, int offset, int length)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Use overrided method.");
        }

        public virtual void ReadAndDecodeRow(EndianStream stream, int[] buffer, int offset, int length)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Use overrided method.");
        }
    }

    internal class StreamRowDecoder : RowDecoder
	{
        public StreamRowDecoder()
        {
            
        }
        
        public override void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int length) 
        {
            stream.Read(buffer, offset, length);
        }

        public override void ReadAndDecodeRow(EndianStream stream, short[] buffer, int offset, int length)
        {
            stream.ReadInt16Array(buffer, offset, length);
        }

        public override void ReadAndDecodeRow(EndianStream stream, int[] buffer, int offset, int length)
        {
            stream.ReadInt32Array(buffer, offset, length);
        }
    }
}
