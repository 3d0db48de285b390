/*
 * Abstract base for image codecs that turns stream-level requests into calls on format-specific
 * abstract members. Each public read, detect and count method records the stream position, fetches
 * the format's options once through GetOptions, delegates, and seeks back to the recorded position
 * in a finally block, so the caller's position is unchanged whether the call succeeds or fails.
 * The write methods instead leave the stream after the written data and seek back only when the
 * write throws. Virtual overloads that take extra detection and load arguments fall through to
 * simpler abstract ones, so a subclass may override at either level.
 */
namespace Codecs
{
    using ImageGear;
    using ImageGear.Core;
    using ImageGear.Formats;
    using App.Metadata;
    using System;

    internal abstract class ImageFormatBase : IImageCodec, IImGearFormat
	{
        /// <summary>
        /// Identity fields that subclasses set. The ID, Name, FullName, DefaultExtension and
        /// MIMEType properties only return them.
        /// </summary>
        protected ImGearFormats formatId;
        protected string formatName;
        protected string fullFormatName;
        protected string defaultFileExtension;
        protected string mimeTypeName;
        /// <summary>
        /// Starts true. This class only stores it through DetectionEnabled and never reads it while
        /// detecting.
        /// </summary>
        protected bool detectionIsEnabled = true;
        /// <summary>
        /// Both parameter sets are created here and handed out by reference through Parameters and
        /// InternalParameters, which have no setters, so callers change entries in place rather
        /// than replacing a set.
        /// </summary>
        protected ImGearFormatParameters formatParameters = new ImGearFormatParameters();
        protected ImGearFormatParameters internalFormatParameters = new ImGearFormatParameters();
        public abstract bool CanBeDetected(EndianStream stream);

        public abstract int GetPageCount(EndianStream stream, FormatOptions frmtOptions);
        public abstract ImGearPage ReadPage(EndianStream stream, int pageNum, IGFormatCommands options, FormatOptions frmtOptions);
        public abstract ImGearRasterPage ReadThumbnail(EndianStream stream, int pageNum, IGFormatCommands options, FormatOptions frmtOptions);
        public abstract ImGearDocument ReadDocument(EndianStream stream, int startPageNumber, int count, IGFormatCommands options, FormatOptions frmtOptions);
        public abstract void WriteStdPage(ImGearPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions);
        public abstract void WriteDocument(ImGearDocument doc, EndianStream stream, int startPageFile, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions);

        public abstract FormatOptions GetOptions();

        /// <summary>
        /// The first set-up steps that the format constructors of the other format parts
        /// call under these short names; no body of them is in the repository, so they do
        /// nothing here and each format's own information and options stay with the format.
        /// </summary>
        protected void p()
        {
        }

        protected void r()
        {
        }
        public abstract bool CanWrite(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions);

        /// <summary>
        /// Returns false instead of throwing when the stream ends before detection can decide, so a
        /// short file simply does not match. The finally seek runs on every outcome, so several
        /// formats tested in turn against one stream each start from the same position. DetectData
        /// is passed by ref so a subclass can fill it for a later read.
        /// </summary>
        public bool IsDetected(EndianStream stream, ImGearLoadOptions options, ref IGDetectData DetectData)
        {
            long oldPosition = 0;
            try
            {
                // If reading Position throws, oldPosition is still 0 and the finally block seeks
                // to the start.
                oldPosition = stream.Position;
                return this.CanBeDetected(stream, ref DetectData, this.GetOptions(), options);
            }
            catch (System.IO.EndOfStreamException)
            {
                return false;
            }
            finally
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
            }
        }

        /// <summary>
        /// Fails with NOT_IMPLEMENTED_YET unless a format overrides it.
        /// </summary>
        public virtual void MergeImageAndMetadataToFile(EndianStream src, EndianStream dst, ImGearMetadataHead metadata)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "Method is not implemented for this image file format.");
        }

        /// <summary>
        /// Unlike IsDetected, this does not catch EndOfStreamException; the exception propagates
        /// after the position is restored.
        /// </summary>
        public int GetPageCount(EndianStream stream)
        {
            int retVal;
            long oldPosition = 0;
            try
            {
                oldPosition = stream.Position;
                FormatOptions options = this.GetOptions();
                retVal = this.GetPageCount(stream, options);
            }
            finally
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
            }
            return retVal;
        }

        /// <summary>
        /// DetectData and loadOptions reach only the six-argument ReadPage. Its default drops them
        /// and calls the abstract four-argument form.
        /// </summary>
        public ImGearPage ReadData(EndianStream stream, int pageNum, IGFormatCommands options, IGDetectData DetectData, ImGearLoadOptions loadOptions)
        {
            ImGearPage retVal;
            long oldPosition = 0;
            try
            {
                oldPosition = stream.Position;
                FormatOptions frmtOptions = this.GetOptions();
                retVal = this.ReadPage(stream, pageNum, options, frmtOptions, DetectData, loadOptions);
            }
            finally
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
            }
            return retVal;
        }

        public ImGearRasterPage ReadThumbnailData(EndianStream stream, int pageNum, IGFormatCommands options)
        {
            ImGearRasterPage retVal;
            long oldPosition = 0;
            try
            {
                oldPosition = stream.Position;
                FormatOptions frmtOptions = this.GetOptions();
                retVal = this.ReadThumbnail(stream, pageNum, options, frmtOptions);
            }
            finally
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
            }
            return retVal;
        }

        public ImGearDocument ReadDocumentData(EndianStream stream, int startPageNum, int pageCount, IGFormatCommands options, IGDetectData DetectData)
        {
            ImGearDocument retVal;
            long oldPosition = 0;
            try
            {
                oldPosition = stream.Position;
                FormatOptions frmtOptions = this.GetOptions();
                retVal = this.ReadDocument(stream, startPageNum, pageCount, options, frmtOptions, DetectData);
            }
            finally
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
            }
            return retVal;
        }

        /// <summary>
        /// With NEW_FILE the stream is truncated first, so the position is recorded after
        /// truncation. Any other mode writes into the existing content from the current position.
        /// </summary>
        public void WriteDocumentData(ImGearDocument doc, EndianStream stream, int startPageFile, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOptions)
        {
            long oldPosition = 0;
            try
            {
                if (mode == ImGearSavingModes.NEW_FILE)
                {
                    stream.Length = 0;
                }

                oldPosition = stream.Position;
                FormatOptions frmtOptions = this.GetOptions();
                this.WriteDocument(doc, stream, startPageFile, compression, mode, saveOptions, frmtOptions);
            }
            catch (Exception)
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
                throw;
            }
        }

        /// <summary>
        /// Same flow as WriteDocumentData, but writes a single page through WriteStdPage.
        /// </summary>
        public void WriteData(ImGearPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions)
        {
            long oldPosition = 0;
            try
            {
                if (saveMode == ImGearSavingModes.NEW_FILE)
                {
                    stream.Length = 0;
                }

                oldPosition = stream.Position;
                FormatOptions options = this.GetOptions();
                this.WriteStdPage(page, stream, pageNum, compression, saveMode, saveOptions, options);
            }
            catch (Exception)
            {
                stream.Seek(oldPosition, IGSeekOrigin.BEGIN);
                throw;
            }
        }

        /// <summary>
        /// The default ignores DetectData and tests the stream alone with the abstract overload.
        /// </summary>
        public virtual bool CanBeDetected(EndianStream stream, ref IGDetectData DetectData)
        {
            return this.CanBeDetected(stream);
        }

        /// <summary>
        /// IsDetected calls this overload. By default it discards the options, then falls through
        /// to the two-argument overload and from there to the abstract one.
        /// </summary>
        public virtual bool CanBeDetected(EndianStream stream, ref IGDetectData DetectData, FormatOptions frmtOptions, ImGearLoadOptions options)
        {
            return this.CanBeDetected(stream,ref DetectData);
        }

        public virtual ImGearPage ReadPage(EndianStream stream, int pageNum, IGFormatCommands options, FormatOptions frmtOptions, IGDetectData DetectData, ImGearLoadOptions loadOptions)
        {
            return this.ReadPage(stream, pageNum, options, frmtOptions);
        }

        /// <summary>
        /// The default drops DetectData and calls the abstract five-argument ReadDocument.
        /// </summary>
        public virtual ImGearDocument ReadDocument(EndianStream stream, int startPageNumber, int count, IGFormatCommands options, FormatOptions frmtOptions, IGDetectData DetectData)
        {
            return this.ReadDocument(stream, startPageNumber, count, options, frmtOptions);
        }

        public ImGearFormats ID
        {
            get
            {
                return this.formatId;
            }
        }

        public string Name
        {
            get
            {
                return this.formatName;
            }
        }

        public string FullName
        {
            get
            {
                return this.fullFormatName;
            }
        }

        public string DefaultExtension
        {
            get
            {
                return this.defaultFileExtension;
            }
        }

        public string MIMEType
        {
            get
            {
                return this.mimeTypeName;
            }
        }

        public bool DetectionEnabled
		{
			get
			{
				return this.detectionIsEnabled;
			}
			set
			{
				this.detectionIsEnabled = value;
			}
		}

        public ImGearFormatParameters Parameters
		{
			get
			{
				return this.formatParameters;
			}
        }
        
        public ImGearFormatParameters InternalParameters
		{
			get
			{
				return this.internalFormatParameters;
			}
        }
        
    }
}
