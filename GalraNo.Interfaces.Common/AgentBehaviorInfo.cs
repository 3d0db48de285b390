using System;

namespace GalraNo.Interfaces.Common
{
    /// <summary>How an agent behaves: the direction of its messages, their format and how it processes them.</summary>
    [Serializable]
    public class AgentBehaviorInfo
    {
        public enum DirectionEnum
        {
            Bi,
            Bidirectional,
            Both,
            COMING_IN,
            DTL2CLINICAL,
            Destination,
            EXP,
            Export,
            IMPORT,
            IN,
            INPUT,
            Import,
            In,
            Inbound,
            Input,
            NA,
            None,
            OUT,
            OUTBOUND,
            OUTPUT,
            Out,
            OutBound_Bidirectional,
            Outbound,
            Send,
            inbound,
            outbound
        }

        public enum DTLFormatEnum
        {
            ASTM,
            AlwaysDTL,
            BOTH,
            CDT,
            CSV,
            Ccd,
            Default,
            EDI834,
            EZDTL,
            FILE,
            File,
            GalraNo,
            HL7,
            HL7v2,
            IS_DEFAULT_DTL,
            NA,
            NGEMR,
            NONE,
            Native,
            None,
            Oplink,
            Other,
            STREAM,
            Standard,
            TextAlignment,
            TransformToSource,
            Unsupported,
            UseIREM,
            XML,
            XML_OUTPUT,
            Xml
        }

        public enum ProcessingTypeEnum
        {
            ASYNC,
            AlwaysSend,
            BLLOnly,
            Background,
            Batch,
            Batched,
            ByLine,
            ChartClinical,
            Clinical,
            ConversionOnly,
            DTL,
            Demographic,
            EVENT_DRIVEN,
            FIFO,
            FileCopy,
            Full,
            Generic,
            HL7V2XDataImport,
            HL7v25,
            HttpPost,
            Immediate,
            Incremental,
            LEGACY,
            MultipleResourceParsing,
            NA,
            NONE,
            ONE_MSG,
            Partition,
            Persistent,
            Poll,
            Polling,
            PreConfigDcf,
            REALTIME,
            Real,
            RealTime,
            Realtime,
            Regular,
            SCHEDULED_LOOPED,
            SaveToDatabase,
            Schedule,
            Scheduled,
            Scheduler,
            Sequential,
            ServiceQueue,
            Symphonia,
            Synchronous,
            TCP,
            TIMER,
            TX,
            Test,
            XMLProcessing
        }

        public AgentBehaviorInfo(DirectionEnum direction, DTLFormatEnum dtlFormat, ProcessingTypeEnum processingType)
        {
            Direction = direction;
            DTLFormat = dtlFormat;
            ProcessingType = processingType;
        }

        public DirectionEnum Direction { get; private set; }
        public DTLFormatEnum DTLFormat { get; private set; }
        public ProcessingTypeEnum ProcessingType { get; private set; }
    }
}
