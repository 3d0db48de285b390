using System;
using System.Runtime.Serialization;
using Dravonix.Symphonia3.Definition;
using Dravonix.Utils;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Primitives;

namespace Dravonix.Symphonia3.MessageComponents
{
    /// <summary>
    /// Base for segments. A segment counts as a single item, so calls to count segments, groups or
    /// messages under it are errors.
    /// </summary>
    [Serializable]
    internal abstract class SegmentElement : InternalElement
    {
        /// <summary>The number of this segment in the input. Segment numbers start from 0.</summary>
        private int m_segNum;

        /// <summary>The separators used to delimit subelements in the segment.</summary>
        protected internal SeparatorList m_separators = null;

        internal override SeparatorList Separators { get { return m_separators; } }
        
        internal sealed override int GetSegmentCount(bool bInput)
        {
            throw new InvalidOperationException ("Internal error");
        }

        internal sealed override int GetGroupCount(bool bInput)
        {
            throw new InvalidOperationException ("Internal error");
        }

        internal sealed override int GetMessageCount(bool bInput)
        {
            throw new InvalidOperationException ("Internal error");
        }
        
        /// <summary>
        /// Returns the number of the segment (i.e., ordinal) in the message in which it's defined.
        /// </summary>
        public override int SegmentNumberInMessage
        {
            // The result is relative to the first segment of the enclosing message. For example,
            // if the message's first segment has number 4 and this one has 7, the result is 3. It
            // returns -1 when there is no enclosing message, or when the message's first child is
            // neither a segment nor a group.
            get
            {
                int nMessageIndex = 0;
                IMessageElement pParent = parentElement;
                while (pParent != null && !(pParent is IInternalMessage))
                    pParent = pParent.Parent;
                if (pParent != null)
                {
                    IMessageElement pMessageElem = pParent.GetElementAt(0);
                    if (pMessageElem is SegmentElement)
                    {
                        nMessageIndex = pMessageElem.SegmentNumber;
                        return (m_segNum - nMessageIndex);
                    }
                    else if (pMessageElem is SegmentGroupImpl)
                    {
                        SegmentGroupImpl pMessageGroup = (SegmentGroupImpl)pMessageElem;
                        // When a message starts with a group, the group's first segment supplies
                        // the base number.
                        IMessageElement pFirstSegment = (IMessageElement)pMessageGroup.FirstSegment;
                        nMessageIndex = pFirstSegment.SegmentNumber;
                        return (m_segNum - nMessageIndex);
                    }
                }
                return -1;
            }
        }

        /// <summary>
        /// Gets the number of the segment in the input. This is an ordinal field
        /// which counts up from 0 starting at the first segment in the input. The
        /// number of the first segment in the message definition may not be 0 if 
        /// any unknown segments appear before it. Although segments which are parsed
        /// out of order will possibly retain the original input segment number, they
        /// will also be renumbered to fit the input ordering being used for these 
        /// segments.
        /// This property returns -1 for segments which did not appear in the input 
        /// stream as part of the message; for example, the trailer segment for a
        /// message type which does not have one.
        /// </summary>
        public override int SegmentNumber
        {
            get { return m_segNum; }
        }

        internal void SetSegmentNumber(int segNum)
        {
            m_segNum = segNum;
        }

        internal SegmentElement(InternalElement parentElement, int index, SeparatorList separators, int segNum)
            : base(parentElement, index)
        {
            m_segNum = segNum;
            m_separators = separators;
        }

        #region ISerializable Members

        /// <summary>
        /// Rebuilt without a parent or separators. The caller must attach these after
        /// deserializing.
        /// </summary>
        protected SegmentElement(SerializationInfo info, StreamingContext context)
            : base(null, 0)
        {
            m_segNum = info.GetInt32("segnum");
        }

        protected void GetSegmentElementObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("segnum", m_segNum);
        }

        #endregion
        
        internal sealed override int GetSpecifiedElementCount(String spec, CountingTypes elemType, bool bInput)
        {
            // A segment can only count itself, and only for an empty spec with the Specific or
            // Segment counting type. Any other request is an invalid path.
            if ((spec == null || spec.Length == 0) &&
               (elemType == CountingTypes.Specific || elemType == CountingTypes.Segment))
            {
                // A segment counts as one occurrence by default
                return 1;
            }
            else
            {
                throw new ArgumentException("Bad path in count item");
            }
        }

        internal override bool OnlyUsedForReading
        {
            get
            {
                // A segment that was not in the input and still has no content counts only as a
                // reading placeholder.
                return (SegmentNumber == -1 && IsEmpty);
            }
        }
    }
}
