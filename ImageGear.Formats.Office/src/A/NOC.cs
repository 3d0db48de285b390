// Written from its callers (part 186): no file of the part holds this class. The Word document (ONC) and
// the presentation document (PresentationDocClass, which names it BetterStreamClass) keep their package
// in it: the bytes of the input stream are copied into memory, the package is opened over Stream, a clone
// of the document gets its own copy, and the storage is disposed with the document. The constructor's
// second argument is passed as false by both callers; what it switched is not in the files, so it is
// kept and not read.
namespace A
{
    using System;
    using System.IO;

    internal class NOC : IDisposable
    {
        private MemoryStream stream;

        public NOC(Stream input, bool flag)
        {
            stream = new MemoryStream();
            input.CopyTo(stream);
            stream.Position = 0;
        }

        private NOC(byte[] data)
        {
            stream = new MemoryStream();
            stream.Write(data, 0, data.Length);
            stream.Position = 0;
        }

        public Stream Stream
        {
            get { return stream; }
        }

        public NOC Clone()
        {
            return new NOC(stream.ToArray());
        }

        public void Dispose()
        {
            if (stream != null)
            {
                stream.Dispose();
                stream = null;
            }
        }
    }
}
