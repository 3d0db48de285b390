// Written for the build from their callers (ArtPageCodec and the marks' record constructors and WriteRecord):
// the named blocks of the binary ART format that the marks keep their own data in. The fields are those that the
// callers read and write; the blocks' binary layout is not in the files, so reading one from a stream stops
// with an error.
using App.Metadata;

namespace ArtRendering
{
    internal sealed partial class CalloutPayload : RecordBase
    {
        public static CalloutPayload a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("CalloutPayload");
        }
    }

    internal sealed partial class TextPayload : RecordBase
    {
        public static TextPayload a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("TextPayload");
        }
    }

    internal sealed partial class FileNameRecord : RecordBase
    {
        public static FileNameRecord a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("FileNameRecord");
        }
    }

    internal sealed partial class RulerPointsData : RecordBase
    {
        public static RulerPointsData a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("RulerPointsData");
        }
    }

    internal sealed partial class ProtractorData : RecordBase
    {
        public static ProtractorData a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("ProtractorData");
        }
    }

    internal sealed partial class EncryptionPayload : RecordBase
    {
        public static EncryptionPayload a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("EncryptionPayload");
        }
    }

    internal sealed partial class ArrowRecord : RecordBase
    {
        public static ArrowRecord a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("ArrowRecord");
        }
    }

    internal sealed partial class PageRecord : RecordBase
    {
        public static PageRecord a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("PageRecord");
        }
    }

    internal sealed partial class OrientationRecord : RecordBase
    {
        public static OrientationRecord a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("OrientationRecord");
        }
    }

    internal sealed partial class OrientationBlock : RecordBase
    {
        public static OrientationBlock a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("OrientationBlock");
        }
    }

    internal sealed partial class GroupBlock : RecordBase
    {
        public static GroupBlock a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("GroupBlock");
        }
    }

    internal sealed partial class IndexBlock : RecordBase
    {
        public static IndexBlock a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("IndexBlock");
        }
    }

    internal sealed partial class AnnotationText : RecordBase
    {
        public static AnnotationText a(EndianStream stream, uint size)
        {
            throw BinaryLayout.NotInFiles("AnnotationText");
        }
    }

}
