// Written from its callers (part 186): no file of the part holds this class. ONC.IsRecognizedMswDocument
// asks new DSC(stream).Recognize() whether a stream holds a Word document (the format's detection,
// HWC.CanBeDetected). It is read the way ONC.Read reads one: the stream's bytes are copied into the
// storage NOC and a WordprocessingDocument is opened over it; the failures ONC.Read takes for "not a
// document" (a package, file format or invalid operation error) answer false, and a package opened
// with a main document part answers true. Detection does not move the stream: its position is put back.
namespace A
{
    using System;
    using System.IO;
    using DocumentFormat.OpenXml.Packaging;

    internal class DSC
    {
        private readonly Stream stream;

        public DSC(Stream stream)
        {
            this.stream = stream;
        }

        public bool Recognize()
        {
            long position = stream.Position;
            try
            {
                using (NOC storage = new NOC(stream, false))
                using (WordprocessingDocument document = WordprocessingDocument.Open(storage.Stream, false))
                {
                    return document.MainDocumentPart != null;
                }
            }
            catch (OpenXmlPackageException)
            {
                return false;
            }
            catch (FileFormatException)
            {
                return false;
            }
            catch (InvalidOperationException)
            {
                return false;
            }
            finally
            {
                stream.Position = position;
            }
        }
    }
}
