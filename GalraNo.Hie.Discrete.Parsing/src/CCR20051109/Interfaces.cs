using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces
{
    /// <summary>
    /// A record element that takes Source children.
    /// </summary>
    internal interface ISourceAddable
    {
        SourceType NewSource();
        void AddSource(SourceType newValue);
    }

    /// <summary>
    /// A record element that takes a Status child.
    /// </summary>
    internal interface IStatusAddable
    {
        CodedDescriptionType NewStatus();
        void AddStatus(CodedDescriptionType newValue);
    }

    /// <summary>
    /// A record element that takes a Type child (Type2 in the generated names).
    /// </summary>
    internal interface ITypeAddable
    {
        CodedDescriptionType NewType2();
        void AddType2(CodedDescriptionType newValue);
    }

    /// <summary>
    /// A record element whose Type child can be read.
    /// </summary>
    internal interface ITypeContainable
    {
        int Type2Count { get; }
        CodedDescriptionType Type2 { get; }
    }

    /// <summary>
    /// A record element that takes Description children.
    /// </summary>
    internal interface IDescrAddable
    {
        CodedDescriptionType NewDescription();
        void AddDescription(CodedDescriptionType newValue);
    }

    /// <summary>
    /// A contact element (address, communication) whose Priority and Status can be read.
    /// </summary>
    internal interface IPriorityStatusContainable
    {
        int PriorityCount { get; }
        SchemaString Priority { get; }
        int StatusCount { get; }
        CodedDescriptionType Status { get; }
    }
}
